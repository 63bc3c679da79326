' Stand-in for System.Data.OracleClient: the few connection, command and reader members the form uses, handed on to SQLite (Mono.Data.Sqlite)
Namespace System.Data.OracleClient

    ' Oracle の NVL を SQLite の関数として登録する
    <Mono.Data.Sqlite.SqliteFunction(Name:="NVL", Arguments:=2, FuncType:=Mono.Data.Sqlite.FunctionType.Scalar)>
    Friend Class clsNVL
        Inherits Mono.Data.Sqlite.SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return args(1)
            Return args(0)
        End Function
    End Class

    ''' <summary>
    ''' Unlike System.Data.OracleClient.OracleConnection, this class does not implement IDisposable,
    ''' so it cannot be used in a Using block or disposed.
    ''' </summary>
    Public Class OracleConnection
        Friend mcnnSqlite As Mono.Data.Sqlite.SqliteConnection

        Shared Sub New()
            Mono.Data.Sqlite.SqliteFunction.RegisterFunction(GetType(clsNVL))
        End Sub

        Public Sub New(ByVal strConnection As String)
            mcnnSqlite = New Mono.Data.Sqlite.SqliteConnection(strConnection)
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return mcnnSqlite.State
            End Get
        End Property

        Public Sub Open()
            mcnnSqlite.Open()
        End Sub

        Public Sub Close()
            mcnnSqlite.Close()
        End Sub
    End Class

    ''' <summary>
    ''' This collection only records name and value pairs for fncMakeCommand. Unlike the real
    ''' OracleParameterCollection, its AddWithValue returns nothing, and it has no indexer, Count or
    ''' Clear.
    ''' </summary>
    Public Class OracleParameterCollection
        Friend mlstName As New List(Of String)
        Friend mlstValue As New List(Of Object)

        ' 名前はコロン無し（SQL 側は :NAME）
        Public Sub AddWithValue(ByVal strName As String, ByVal objValue As Object)
            mlstName.Add(strName)
            mlstValue.Add(objValue)
        End Sub
    End Class

    Public Class OracleCommand
        Public CommandText As String
        Public Connection As OracleConnection
        Public ReadOnly Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub

        ' Oracle の書き方を SQLite 用に直して SqliteCommand を作る
        Private Function fncMakeCommand() As Mono.Data.Sqlite.SqliteCommand
            Dim strSQL As String = CommandText
            ' Only the exact form "and ROWNUM = 1" is rewritten, and LIMIT 1 is added at the end
            ' of the whole statement. Oracle applies ROWNUM before ORDER BY, while SQLite applies
            ' LIMIT after it, so a query that also sorts can return a different row here than on
            ' Oracle.
            Dim rgx As New System.Text.RegularExpressions.Regex("\s+and\s+ROWNUM\s*=\s*1\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If rgx.IsMatch(strSQL) Then
                strSQL = rgx.Replace(strSQL, "") & " LIMIT 1"
            End If
            Dim cmd As New Mono.Data.Sqlite.SqliteCommand(strSQL, Connection.mcnnSqlite)
            For i As Integer = 0 To Parameters.mlstName.Count - 1
                cmd.Parameters.AddWithValue(":" & Parameters.mlstName(i), Parameters.mlstValue(i))
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Dim cmd As Mono.Data.Sqlite.SqliteCommand = fncMakeCommand()
            Return New OracleDataReader(cmd, cmd.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As Mono.Data.Sqlite.SqliteCommand = fncMakeCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As Mono.Data.Sqlite.SqliteCommand = fncMakeCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

    ' 値は SQLite が返す型のまま（Int64 / Double / Decimal / String）
    Public Class OracleDataReader
        Implements IDataReader

        Private mcmd As Mono.Data.Sqlite.SqliteCommand
        Private mrdr As Mono.Data.Sqlite.SqliteDataReader

        Friend Sub New(ByVal cmd As Mono.Data.Sqlite.SqliteCommand, ByVal rdr As Mono.Data.Sqlite.SqliteDataReader)
            mcmd = cmd
            mrdr = rdr
        End Sub

        Public Function Read() As Boolean Implements IDataReader.Read
            Return mrdr.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal strName As String) As Object Implements IDataRecord.Item
            Get
                Return mrdr(strName)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object Implements IDataRecord.Item
            Get
                Return mrdr(i)
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean Implements IDataReader.IsClosed
            Get
                Return mrdr.IsClosed
            End Get
        End Property

        Public Sub Close() Implements IDataReader.Close
            mrdr.Close()
            mcmd.Dispose()
        End Sub

        ' DataTable.Load 用。Oracle と同じくキー情報は返さない
        Private Function GetSchemaTable() As DataTable Implements IDataReader.GetSchemaTable
            Dim dtb As DataTable = mrdr.GetSchemaTable()
            For Each dr As DataRow In dtb.Rows
                dr("IsKey") = False
                dr("IsUnique") = False
            Next
            Return dtb
        End Function

        ''' <summary>
        ''' Depth, RecordsAffected, FieldCount, NextResult, GetOrdinal, GetName and the typed
        ''' getters below are private explicit implementations, reachable only through IDataReader
        ''' or IDataRecord, whereas the real OracleDataReader exposes them as public members.
        ''' </summary>
        Private ReadOnly Property Depth As Integer Implements IDataReader.Depth
            Get
                Return mrdr.Depth
            End Get
        End Property

        Private ReadOnly Property RecordsAffected As Integer Implements IDataReader.RecordsAffected
            Get
                Return mrdr.RecordsAffected
            End Get
        End Property

        Private ReadOnly Property FieldCount As Integer Implements IDataRecord.FieldCount
            Get
                Return mrdr.FieldCount
            End Get
        End Property

        Private Function NextResult() As Boolean Implements IDataReader.NextResult
            Return mrdr.NextResult()
        End Function

        Private Sub Dispose() Implements IDisposable.Dispose
            If Not mrdr.IsClosed Then Close()
        End Sub

        Private Function GetName(ByVal i As Integer) As String Implements IDataRecord.GetName
            Return mrdr.GetName(i)
        End Function
        Private Function GetOrdinal(ByVal strName As String) As Integer Implements IDataRecord.GetOrdinal
            Return mrdr.GetOrdinal(strName)
        End Function
        Private Function GetDataTypeName(ByVal i As Integer) As String Implements IDataRecord.GetDataTypeName
            Return mrdr.GetDataTypeName(i)
        End Function
        Private Function GetFieldType(ByVal i As Integer) As Type Implements IDataRecord.GetFieldType
            Return mrdr.GetFieldType(i)
        End Function
        Private Function GetValue(ByVal i As Integer) As Object Implements IDataRecord.GetValue
            Return mrdr.GetValue(i)
        End Function
        Private Function GetValues(ByVal values() As Object) As Integer Implements IDataRecord.GetValues
            Return mrdr.GetValues(values)
        End Function
        Private Function IsDBNull(ByVal i As Integer) As Boolean Implements IDataRecord.IsDBNull
            Return mrdr.IsDBNull(i)
        End Function
        Private Function GetBoolean(ByVal i As Integer) As Boolean Implements IDataRecord.GetBoolean
            Return mrdr.GetBoolean(i)
        End Function
        Private Function GetByte(ByVal i As Integer) As Byte Implements IDataRecord.GetByte
            Return mrdr.GetByte(i)
        End Function
        Private Function GetBytes(ByVal i As Integer, ByVal lngOffset As Long, ByVal buffer() As Byte, ByVal intBufOffset As Integer, ByVal intLength As Integer) As Long Implements IDataRecord.GetBytes
            Return mrdr.GetBytes(i, lngOffset, buffer, intBufOffset, intLength)
        End Function
        Private Function GetChar(ByVal i As Integer) As Char Implements IDataRecord.GetChar
            Return mrdr.GetChar(i)
        End Function
        Private Function GetChars(ByVal i As Integer, ByVal lngOffset As Long, ByVal buffer() As Char, ByVal intBufOffset As Integer, ByVal intLength As Integer) As Long Implements IDataRecord.GetChars
            Return mrdr.GetChars(i, lngOffset, buffer, intBufOffset, intLength)
        End Function
        Private Function GetData(ByVal i As Integer) As IDataReader Implements IDataRecord.GetData
            Return mrdr.GetData(i)
        End Function
        Private Function GetDateTime(ByVal i As Integer) As DateTime Implements IDataRecord.GetDateTime
            Return mrdr.GetDateTime(i)
        End Function
        Private Function GetDecimal(ByVal i As Integer) As Decimal Implements IDataRecord.GetDecimal
            Return mrdr.GetDecimal(i)
        End Function
        Private Function GetDouble(ByVal i As Integer) As Double Implements IDataRecord.GetDouble
            Return mrdr.GetDouble(i)
        End Function
        Private Function GetFloat(ByVal i As Integer) As Single Implements IDataRecord.GetFloat
            Return mrdr.GetFloat(i)
        End Function
        Private Function GetGuid(ByVal i As Integer) As Guid Implements IDataRecord.GetGuid
            Return mrdr.GetGuid(i)
        End Function
        Private Function GetInt16(ByVal i As Integer) As Short Implements IDataRecord.GetInt16
            Return mrdr.GetInt16(i)
        End Function
        Private Function GetInt32(ByVal i As Integer) As Integer Implements IDataRecord.GetInt32
            Return mrdr.GetInt32(i)
        End Function
        Private Function GetInt64(ByVal i As Integer) As Long Implements IDataRecord.GetInt64
            Return mrdr.GetInt64(i)
        End Function
        Private Function GetString(ByVal i As Integer) As String Implements IDataRecord.GetString
            Return mrdr.GetString(i)
        End Function
    End Class

End Namespace

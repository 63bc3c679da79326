' Stand-in for the common DB class clsCommDB.mclsCommDB: terminal settings file, SQLite connection, slip-number sequences, error log
Namespace clsCommDB

    Public Class mclsCommDB

        ' 端末初期設定（INI\初期設定.xml）
        Public Class XmlIni
            Public Xml会社 As String = "1"
            Public Xml店舗 As String = "1"
            Public Xml処理店舗 As String = "99999"
            Public Xml端末 As String = "1"
            Public Xml担当者 As String = "1"
            Public Xml担当Level As String = "9"
            Public Xml伝票変更Pass As String = "0"
            Public Xml伝票削除Pass As String = "1"
            Public Xml実行chk As String = "1"
            Public XmlCSV_WRITE_PATHLast As String = ""
            Public XmlDB As String = "DB\MT0239.db"
            Public XmlSYS_TYPE As String = "0"
        End Class

        Public Xml初期設定 As XmlIni
        Public gintSYS_TYPE As Integer
        Public mcnnMate As OracleConnection
        Public mintHacyuSEQ_999 As Integer
        Public mintHacyuSEQ_888 As Integer

        Private mstrIniFile As String

        Public Sub New()
            Dim strDB As String

            mstrIniFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "初期設定.xml")
            If File.Exists(mstrIniFile) Then
                Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(XmlIni))
                Using sr As New StreamReader(mstrIniFile, Encoding.UTF8)
                    Xml初期設定 = CType(xs.Deserialize(sr), XmlIni)
                End Using
            Else
                Xml初期設定 = New XmlIni
            End If
            gintSYS_TYPE = CInt(Xml初期設定.XmlSYS_TYPE)

            'DBファイルのパス（相対パスは exe フォルダ基準）
            strDB = Xml初期設定.XmlDB.Replace("\"c, Path.DirectorySeparatorChar)
            strDB = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strDB))
            mcnnMate = New OracleConnection("Data Source=" & strDB)

            'DBが無ければ作成してサンプルを入れる
            If Not File.Exists(strDB) Then
                Try
                    Directory.CreateDirectory(Path.GetDirectoryName(strDB))
                    mcnnMate.Open()
                    psbRunScript("BEGIN")
                    psbRunScript(fncResource("schema.sql"))
                    psbRunScript(fncResource("sample.sql"))
                    psbRunScript("COMMIT")
                Catch ex As Exception
                End Try
                mcnnMate.Close()
            End If
        End Sub

        Private Function fncResource(ByVal strName As String) As String
            Using sr As New StreamReader(Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(strName), Encoding.UTF8)
                Return sr.ReadToEnd()
            End Using
        End Function

        Private Sub psbRunScript(ByVal strSQL As String)
            Dim cmd As New OracleCommand(strSQL, mcnnMate)
            cmd.ExecuteNonQuery()
        End Sub

        ' 共通終了：端末初期設定を書き戻す
        Public Sub psb共通終了()
            Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(XmlIni))
            Directory.CreateDirectory(Path.GetDirectoryName(mstrIniFile))
            Using sw As New StreamWriter(mstrIniFile, False, New UTF8Encoding(False))
                xs.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ' 新規伝票番号
        Public Sub pfcGetHacyuSEQ_999()
            mintHacyuSEQ_999 = fncNextSEQ(mcnnMate, "HACYU_999")
        End Sub

        ' 伝票移動用SEQ
        Public Sub pfcGetHacyuSEQ_888()
            mintHacyuSEQ_888 = fncNextSEQ(mcnnMate, "HACYU_888")
        End Sub

        ' エラーログ（exe フォルダ\LOG\error.log）
        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strText As String, ByVal ex As Exception)
            Dim strDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LOG")
            Dim strLine As String

            strLine = Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & strPGMID & " " & strText
            If ex IsNot Nothing Then strLine = strLine & " " & ex.Message
            Directory.CreateDirectory(strDir)
            File.AppendAllText(Path.Combine(strDir, "error.log"), strLine & vbCrLf, Encoding.UTF8)
        End Sub

    End Class

End Namespace

' データクラス共通の小道具（このDLLの中だけ）
Friend Module modDB

    ' 接続が閉じていれば開く
    Friend Sub psbOpen(ByVal cnn As OracleConnection)
        If cnn.State = ConnectionState.Closed Then cnn.Open()
    End Sub

    ' :NAME バインドの SQL を作る（objP は 名前, 値, 名前, 値 ...）
    Friend Function fncCmd(ByVal cnn As OracleConnection, ByVal strSQL As String, ByVal ParamArray objP() As Object) As OracleCommand
        Dim cmd As New OracleCommand(strSQL, cnn)
        For i As Integer = 0 To objP.Length - 2 Step 2
            cmd.Parameters.AddWithValue(CStr(objP(i)), objP(i + 1))
        Next
        Return cmd
    End Function

    ' 採番（SEQ表の VAL を 1 進めて返す）
    Friend Function fncNextSEQ(ByVal cnn As OracleConnection, ByVal strName As String) As Integer
        psbOpen(cnn)
        fncCmd(cnn, "update SEQ set VAL = VAL + 1 where NAME = :NAME", "NAME", strName).ExecuteNonQuery()
        Return CInt(fncCmd(cnn, "select VAL from SEQ where NAME = :NAME", "NAME", strName).ExecuteScalar())
    End Function

    ' Nothing / DBNull を "" にする
    Friend Function fncStr(ByVal obj As Object) As String
        If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
        Return CStr(obj)
    End Function

End Module

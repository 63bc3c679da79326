Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the real window as the program does (settings file in INI, a fresh copy of the sample
''' database in a temporary folder), presses keys on controls, and answers the dialogs it opens.
''' </summary>
Public Module UI
    Public ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Messages As New List(Of String)
    Public DbPath As String
    Private mstrScreenXml As String
    Private ReadOnly mHandlers As New Queue(Of Action(Of Form))
    Private WithEvents mTimer As Timer

    Public ReadOnly Property IniPath As String
        Get
            Return Path.Combine(BinDir, "INI", "初期設定.xml")
        End Get
    End Property

    Public ReadOnly Property ScreenXmlPath As String
        Get
            Return Path.Combine(BinDir, "INI", "MT0239_発注入力.xml")
        End Get
    End Property

    ''' <summary>Writes the terminal settings, restores the screen definition and opens frmMT0239.</summary>
    Public Function StartForm(Optional ByVal intChangePass As Integer = 0, Optional ByVal intDeletePass As Integer = 0,
                              Optional ByVal lngStaff As Long = 1, Optional ByVal strDb As String = Nothing,
                              Optional ByVal intProcTenpo As Integer = 99999) As frmMT0239
        If strDb Is Nothing Then
            Dim strDir As String = Path.Combine(Path.GetTempPath(), "mt0239_" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(strDir)
            strDb = Path.Combine(strDir, "MT0239.db")
        End If
        DbPath = strDb
        WriteSettings(lngStaff, intChangePass, intDeletePass, strDb, intProcTenpo)
        If mstrScreenXml Is Nothing Then mstrScreenXml = File.ReadAllText(ScreenXmlPath)
        File.WriteAllText(ScreenXmlPath, mstrScreenXml)

        Messages.Clear()
        mHandlers.Clear()
        gobjCommDB = Nothing
        Dim frm As New frmMT0239
        frm.Show()
        Pump(300)
        Return frm
    End Function

    Public Sub WriteSettings(ByVal lngStaff As Long, ByVal intChangePass As Integer, ByVal intDeletePass As Integer, ByVal strDb As String,
                             Optional ByVal intProcTenpo As Integer = 99999)
        File.WriteAllText(IniPath,
            "<?xml version=""1.0"" encoding=""utf-8""?><XmlIni><Xml会社>1</Xml会社><Xml店舗>1</Xml店舗>" &
            "<Xml処理店舗>" & intProcTenpo & "</Xml処理店舗><Xml端末>7</Xml端末><Xml担当者>" & lngStaff & "</Xml担当者><Xml担当Level>9</Xml担当Level>" &
            "<Xml伝票変更Pass>" & intChangePass & "</Xml伝票変更Pass><Xml伝票削除Pass>" & intDeletePass & "</Xml伝票削除Pass>" &
            "<Xml実行chk>1</Xml実行chk><XmlCSV_WRITE_PATHLast>/tmp/csv</XmlCSV_WRITE_PATHLast><XmlDB>" & strDb & "</XmlDB><XmlSYS_TYPE>0</XmlSYS_TYPE></XmlIni>")
    End Sub

    ''' <summary>Runs the message loop for a while.</summary>
    Public Sub Pump(Optional ByVal intMs As Integer = 100)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < intMs
    End Sub

    ''' <summary>A key press as the window gets it: the form first (KeyPreview), then the control.</summary>
    Public Sub Press(ByVal ctl As Control, ByVal key As Keys)
        Dim e As New KeyEventArgs(key)
        Dim frm As Form = ctl.FindForm()
        If frm IsNot Nothing AndAlso frm IsNot ctl AndAlso frm.KeyPreview Then CallProtected(frm, "OnKeyDown", e)
        If Not e.Handled Then CallProtected(ctl, "OnKeyDown", e)
        Pump(50)
    End Sub

    Public Sub CallProtected(ByVal obj As Object, ByVal strName As String, ByVal ParamArray args() As Object)
        Dim t As Type = obj.GetType()
        Dim mi As MethodInfo = Nothing
        Do While mi Is Nothing AndAlso t IsNot Nothing
            mi = t.GetMethod(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            t = t.BaseType
        Loop
        mi.Invoke(obj, args)
    End Sub

    ''' <summary>Queues an action for the next modal window (dialog or message box) that opens.</summary>
    Public Sub OnDialog(ByVal act As Action(Of Form))
        mHandlers.Enqueue(act)
        If mTimer Is Nothing Then
            mTimer = New Timer With {.Interval = 50}
            mTimer.Start()
        End If
    End Sub

    ''' <summary>Closes the next message box with the given answer and keeps its text in Messages.</summary>
    Public Sub Answer(Optional ByVal result As DialogResult = DialogResult.OK)
        OnDialog(Sub(f As Form)
                     Messages.Add(MessageText(f))
                     f.DialogResult = result
                 End Sub)
    End Sub

    ''' <summary>Picks the row of the next list dialog whose column intCol shows strValue, then OK.</summary>
    Public Sub PickRow(ByVal intCol As Integer, ByVal strValue As String)
        OnDialog(Sub(f As Form)
                     Dim dlg As Object = f
                     Dim dgv As DataGridView = dlg.dgvList
                     For Each dgr As DataGridViewRow In dgv.Rows
                         If CStr(dgr.Cells(intCol).Value) = strValue Then dgv.CurrentCell = dgr.Cells(0)
                     Next
                     dlg.btnOK.PerformClick()
                 End Sub)
    End Sub

    ''' <summary>Closes the next dialog with its back button.</summary>
    Public Sub CloseDialog()
        OnDialog(Sub(f As Form)
                     Dim dlg As Object = f
                     dlg.btnBack.PerformClick()
                 End Sub)
    End Sub

    ''' <summary>Types a password into the next password dialog and presses OK.</summary>
    Public Sub TypePassword(ByVal strPass As String)
        OnDialog(Sub(f As Form)
                     Dim dlg As FrmPassWard.frmPassW = DirectCast(f, FrmPassWard.frmPassW)
                     dlg.txtPass.Text = strPass
                     dlg.btnOK.PerformClick()
                 End Sub)
    End Sub

    ''' <summary>Moves the focus to ctl and types text into it; the next move validates it.</summary>
    Public Sub TypeInto(ByVal ctl As Control, ByVal strText As String)
        ctl.Focus()
        Pump(20)
        ctl.Text = strText
    End Sub

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible Then
                If mHandlers.Count > 0 Then
                    mHandlers.Dequeue()(f)
                Else
                    ' nothing expected it: note it and close it so the test cannot hang
                    Messages.Add("UNEXPECTED: " & MessageText(f))
                    f.Close()
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>The text a message box shows (its caption for other windows).</summary>
    Public Function MessageText(ByVal f As Form) As String
        For Each fi As FieldInfo In f.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic)
            If fi.FieldType Is GetType(String) AndAlso fi.Name.ToLower().Contains("text") Then Return CStr(fi.GetValue(f))
        Next
        Return f.Text
    End Function

    ''' <summary>One value from the test database.</summary>
    Public Function DbScalar(ByVal strSQL As String) As Object
        Using cnn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DbPath)
            cnn.Open()
            Using cmd As New Mono.Data.Sqlite.SqliteCommand(strSQL, cnn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

End Module

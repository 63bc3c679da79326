Imports System.Data.OracleClient

''' <summary>
''' fncStartMain must run first: it reads the terminal settings and opens gobjCommDB.mcnnMate.
''' fncInitDB then loads the company switches, and the master loaders below use the same open
''' connection and company code.
''' </summary>
Module modMT0239

#Region "型定義"
    ''' <summary>処理区分</summary>
    Public Enum 処理Mode
        新規
        変更
        削除
    End Enum

    ''' <summary>キー入力コントロール（gudt項目・mctrlKey の添字）</summary>
    Public Enum KeyCtrl
        区分 = 2
        委託仕入 = 3
        店舗 = 4
        仕入先 = 5
        備考 = 6
        担当者 = 7
        処理日付 = 8
        伝票日付 = 9
        伝票番号 = 10
    End Enum

    ''' <summary>ファンクションパネルの表示種別</summary>
    Public Enum cFT
        削除 = 5
    End Enum

    ''' <summary>ファンクションキー番号</summary>
    Public Enum cFN
        F12 = 12
    End Enum

    ''' <summary>画面定義の１項目（名称,レベル,初期化,タブ順,タブ停止,フォーカス,初期値,メモ1,メモ2）</summary>
    Public Structure 項目
        ''' <summary>
        ''' The nine fields are in the column order of the grid in frmMT0239_設定, which copies them
        ''' one to one; the Integer fields take only what passes its numeric check.
        ''' </summary>
        Public strName As String
        Public intLevel As Integer
        Public intInit As Integer
        Public intIndex As Integer
        Public intTabStop As Integer
        Public intFocus As Integer
        Public strNewSet As String
        Public strMemo1 As String
        Public strMemo2 As String
    End Structure
#End Region

#Region "定数"
    Public ReadOnly gcolB新規 As Color = Color.FromArgb(192, 255, 192)
    Public ReadOnly gcolF新規 As Color = Color.DarkGreen
    Public ReadOnly gcolB変更 As Color = Color.FromArgb(255, 255, 192)
    Public ReadOnly gcolF変更 As Color = Color.Blue
    Public ReadOnly gcolB削除 As Color = Color.FromArgb(255, 192, 192)
    Public ReadOnly gcolF削除 As Color = Color.Red
    Public ReadOnly gcolB印字 As Color = Color.LightGray
    Public ReadOnly gcolF印字 As Color = Color.Black
    Public ReadOnly gcolBフリー As Color = Color.LightGray
    Public ReadOnly gcolFフリー As Color = Color.Black

    Public Const gstr新規処理 As String = "新規入力"
    Public Const gstr変更処理 As String = "変更入力"
    Public Const gstr削除処理 As String = "削除入力"

    Public Const gstrMsg仕入先不一致 As String = "商品マスターの仕入先と入力した仕入先が違います。 登録しますか？"
    Public Const gstrMsg部門未登録 As String = "部門コードの登録がありません。"
    Public Const gstrMsg商品未登録 As String = "この商品コードは登録がないか、削除されています。"
    Public Const gstrMsg税区分不正 As String = "税区分データが不正です。"
#End Region

#Region "共通変数"
    Public genmMode As 処理Mode
    ''' <summary>
    ''' An upper bound of 10 gives 11 elements. The settings form reads and writes only 2 to 10, the
    ''' KeyCtrl values, and leaves 0 and 1 alone.
    ''' </summary>
    Public gudt項目(10) As 項目

    ''' <summary>
    ''' Must already be assigned when fncStartMain runs, since it reads Xml初期設定 and mcnnMate from
    ''' this object without creating it.
    ''' </summary>
    Public gobjCommDB As clsCommDB.mclsCommDB
    Public gobjHACY As clsHACY.ClsHACY
    Public gobjSiire As clsSIIRE.mclsSIIRE
    Public gobjBumon As clsBUMON.mclsBUMON
    Public gobjSYOHN As clsSYOHN.mclsSYOHN
    Public gobjTanto As clsTANTO.mclsTANTO
    Public gobjTag As clsTAGTR.mclsTAGTR
    Public gobjPassWord As FrmPassWard.frmPassW
    Public gFrmMs_Get As frmMS_GET.mFrmMS_GET
    Public gFrmSyohn_Get As frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET

    Public gudtMeisai() As clsHACY.ClsHACY.Data_M
    Public gudtIniValue() As clsHACY.ClsHACY.Data_M

    Public gdtbTENPO As DataTable
    Public gdtbTANTO As DataTable
    Public gdtbSIIRE As DataTable
    Public gdtbMAKER As DataTable
    Public gdtbBUMON As DataTable
    Public gdtbColor As DataTable
    Public gdtbSIZE As DataTable
    Public gdtb季節 As DataTable
    Public gdtbCM As DataTable
    Public glstLayOut As New List(Of String)

    '端末初期設定（clsCommDB.Xml初期設定）
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gintIni処理店舗 As Integer
    Public gintIni端末 As Integer
    Public glngIni担当者 As Long
    Public gintIni担当Level As Integer
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gblnIni実行chk As Boolean
    Public gstrIniCSV_WRITE_PATHLast As String

    Public gstrName As String
    Public gstrVER As String
    Public gstrAPL_PATH As String
    Public gstrPGMID As String

    '会社設定（SYSTM）
    Public gblnColorNameType As Boolean
    Public gblnSizeNameType As Boolean
    Public gblnJanEnable As Boolean
    Public gbln数量小数桁 As Boolean
    Public gblnUpdateHedda As Boolean
    Public gblnSyohnFlag As Boolean
    Public gblnDiffSiire As Boolean
    Public gblnMultiSelect As Boolean
    Public gintMAX発注伝票行 As Integer
    Public gint端数処理 As Integer
    Public gint小数端数計算 As Integer
    Public gintCheck差額 As Integer
    Public gintSyohnTenpoLock As Integer
    Public gintS_DateMode As Integer

    Public gblnFlgGuidMsg残す As Boolean
    Public gintTAXKUBN As Integer
    Public gintTAXCOMP As Integer
    Public gint発注区分 As Integer
    Public gint発注方法 As Integer
    Public gintReadMax As Integer
#End Region

#Region "起動・初期情報"
    '------------------------------------------
    '機能：起動処理（端末設定の取込み、DB接続、オブジェクト生成）
    '戻値：True:OK  False:終了
    '------------------------------------------
    Public Function fncStartMain() As Boolean
        ' The trailing separator is removed, so any path built from gstrAPL_PATH has to add its
        ' own.
        gstrAPL_PATH = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        gstrPGMID = "MT0239"

        ' Each setting goes through fncCheck_CInt or fncCheck_CLng, so a missing or non-numeric
        ' value becomes 0 instead of throwing.
        With gobjCommDB.Xml初期設定
            gintIni会社 = fncCheck_CInt(.Xml会社)
            gintIni店舗 = fncCheck_CInt(.Xml店舗)
            gintIni処理店舗 = fncCheck_CInt(.Xml処理店舗)
            gintIni端末 = fncCheck_CInt(.Xml端末)
            glngIni担当者 = fncCheck_CLng(.Xml担当者)
            gintIni担当Level = fncCheck_CInt(.Xml担当Level)
            gintIni伝票変更Pass = fncCheck_CInt(.Xml伝票変更Pass)
            gintIni伝票削除Pass = fncCheck_CInt(.Xml伝票削除Pass)
            ' Any non-zero number turns the check on.
            gblnIni実行chk = (fncCheck_CInt(.Xml実行chk) <> 0)
            gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
        End With

        Try
            ' Opens the connection only when it is Closed. It is then left open and shared by
            ' every object created below and by the master queries.
            If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
            ' Reading the company name also proves the connection works. Any exception while
            ' opening or querying ends start-up with False before any object below is created.
            Dim cmd As New OracleCommand("select NM from SYSTM where KAISYA = :KAISYA", gobjCommDB.mcnnMate)
            cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
            ' Convert.ToString gives an empty string when no SYSTM row matches or NM is null, so a
            ' missing company does not fail here; fncInitDB reports that case.
            gstrName = Convert.ToString(cmd.ExecuteScalar())
        Catch ex As Exception
            MessageBox.Show("データベースに接続できません。" & vbCrLf & "プログラムを終了します", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        ' All business objects are given the one connection opened above.
        gobjHACY = New clsHACY.ClsHACY(gobjCommDB.mcnnMate)
        gobjSiire = New clsSIIRE.mclsSIIRE(gobjCommDB.mcnnMate)
        gobjBumon = New clsBUMON.mclsBUMON(gobjCommDB.mcnnMate)
        gobjSYOHN = New clsSYOHN.mclsSYOHN(gobjCommDB.mcnnMate)
        gobjTanto = New clsTANTO.mclsTANTO(gobjCommDB.mcnnMate)
        gobjTag = New clsTAGTR.mclsTAGTR(gobjCommDB.mcnnMate)
        gobjPassWord = New FrmPassWard.frmPassW
        gFrmMs_Get = New frmMS_GET.mFrmMS_GET
        gFrmSyohn_Get = New frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET

        Return True
    End Function

    '------------------------------------------
    '機能：会社設定（SYSTM）の取得
    '戻値："":OK  それ以外:エラーメッセージ
    '------------------------------------------
    Public Function fncInitDB() As String
        Try
            ' Kind 0 binds only :KAISYA.
            Dim dtb As DataTable = fncGetMasterTable("select * from SYSTM where KAISYA = :KAISYA", 0)
            ' Errors come back as message text rather than exceptions; an empty string means
            ' success.
            If dtb.Rows.Count = 0 Then Return "会社情報の登録がありません。" & vbCrLf & "プログラムを終了します"

            With dtb.Rows(0)
                ' Any non-zero column value gives True. A null column makes CInt throw, which
                ' lands in the Catch; switches assigned before that point keep their new values.
                gblnColorNameType = CInt(.Item("COLORNAMETYPE")) <> 0
                gblnSizeNameType = CInt(.Item("SIZENAMETYPE")) <> 0
                gblnJanEnable = CInt(.Item("JANENABLE")) <> 0
                gbln数量小数桁 = CInt(.Item("SUURYOU_DEC")) <> 0
                gintMAX発注伝票行 = CInt(.Item("MAXGYO"))
                gint端数処理 = CInt(.Item("HASU"))
                gint小数端数計算 = CInt(.Item("SHOSU_HASU"))
                gintCheck差額 = CInt(.Item("CHECKSAGAKU"))
                gintSyohnTenpoLock = CInt(.Item("SYOHNTENPOLOCK"))
                gintS_DateMode = CInt(.Item("S_DATEMODE"))
                gblnUpdateHedda = CInt(.Item("UPDATEHEDDA")) <> 0
                gblnSyohnFlag = CInt(.Item("SYOHNFLAG")) <> 0
                gblnDiffSiire = CInt(.Item("DIFFSIIRE")) <> 0
                gblnMultiSelect = CInt(.Item("MULTISELECT")) <> 0
            End With
        Catch ex As Exception
            Return "初期情報の取得に失敗しました。" & vbCrLf & "プログラムを終了します"
        End Try

        Return ""
    End Function
#End Region

#Region "マスタ index通り読込"
    Public Sub subMF_Index_Get_Tenpo(ByVal cbo As ComboBox)
        ' The table stays in gdtbTENPO for later lookups such as fncGetNM_MyTable. The combo items
        ' follow its rows in CD order, so a combo index is also a row index; the other loaders
        ' work the same way.
        gdtbTENPO = fncGetMasterTable("select CD, NM from TENPO where KAISYA = :KAISYA order by CD", 0)
        subSetComboItems(gdtbTENPO, cbo)
    End Sub

    Public Sub subMF_Index_Get_Siire(ByVal cbo As ComboBox)
        gdtbSIIRE = fncGetMasterTable("select CD, NM from SIIRE where KAISYA = :KAISYA order by CD", 0)
        subSetComboItems(gdtbSIIRE, cbo)
    End Sub

    Public Sub subMF_Index_Get_Tanto(ByVal cbo As ComboBox)
        gdtbTANTO = fncGetMasterTable("select CD, NM from TANTO where KAISYA = :KAISYA order by CD", 0)
        subSetComboItems(gdtbTANTO, cbo)
    End Sub

    Public Sub subMF_Index_Get_Bumon(ByVal cbo As ComboBox)
        gdtbBUMON = fncGetMasterTable("select CD, NM from BUMON where KAISYA = :KAISYA order by CD", 0)
        subSetComboItems(gdtbBUMON, cbo)
    End Sub

    Public Sub subMF_Index_Get_Maker(ByVal cbo As ComboBox)
        gdtbMAKER = fncGetMasterTable("select CD, NM from MAKER where KAISYA = :KAISYA order by CD", 0)
        subSetComboItems(gdtbMAKER, cbo)
    End Sub

    ''' <summary>その他名称マスタ（3:季節 6:サイズ 8:カラー 98:タグコメント）</summary>
    Public Sub subMF_Index_Get_その他名(ByRef dtb As DataTable, ByVal intI As Integer, ByVal cbo As ComboBox)
        ' dtb is ByRef, so the caller's table variable, for example gdtb季節, receives the new
        ' table; intI is bound as :KIND.
        dtb = fncGetMasterTable("select CD, NM from SNAME where KAISYA = :KAISYA and KIND = :KIND order by CD", intI)
        subSetComboItems(dtb, cbo)
    End Sub

    ''' <summary>
    ''' Needs mcnnMate open, as fncStartMain leaves it. :KAISYA is always bound, :KIND only for a
    ''' non-zero intKind. Nothing is caught here: fncInitDB catches errors itself, while the loaders
    ''' pass them on to their callers.
    ''' </summary>
    Private Function fncGetMasterTable(ByVal strSQL As String, ByVal intKind As Integer) As DataTable
        Dim dtb As New DataTable
        Dim cmd As New OracleCommand(strSQL, gobjCommDB.mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        If intKind <> 0 Then cmd.Parameters.AddWithValue("KIND", intKind)
        Dim dr As OracleDataReader = cmd.ExecuteReader()
        dtb.Load(dr)
        dr.Close()
        Return dtb
    End Function

    Private Sub subSetComboItems(ByVal dtb As DataTable, ByVal cbo As ComboBox)
        ' Passing Nothing loads the table without filling any combo.
        If cbo Is Nothing Then Exit Sub
        cbo.Items.Clear()
        For Each dtr As DataRow In dtb.Rows
            ' Example: CD 12 and NM ABC give "    12 ABC", with the code right-aligned in six
            ' characters; a code longer than six is kept whole.
            cbo.Items.Add(dtr.Item("CD").ToString.PadLeft(6) & " " & dtr.Item("NM").ToString)
        Next
    End Sub
#End Region

End Module

' Runs the order-entry form's lifecycle and function keys. It loads startup data, switches between
' new, change and delete modes, and saves, updates or deletes one slip. Load prepares the shared
' objects and the screen definition. Shown turns on the keys and then runs subInitDB, which fills
' the lookup lists, resolves the staff member and adjusts the detail grid template. The
' mblnFkeyUse array is shared state: each routine that changes mode edits its entries and then
' calls subFkey_Function to push them to the key panel. Key presses from keyboard or mouse reach
' CntFP_cntFkey_Down, which dispatches by key number; F12 runs fnc実行処理 and, on success, resets the
' screen through sub画面初期化.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"
    ''' <summary>
    ''' Relative to gstrAPL_PATH; subSaveMyXML joins the two to get the file it overwrites with the
    ''' screen-item settings.
    ''' </summary>
    Private Const C_FILE_MyXML As String = "\INI\MT0239_発注入力.xml"

#End Region


#Region "フォーム関連"
#Region "フォームロード"
    ''' <summary>
    ''' Order matters here: the shared DB object and the saved connection state must exist before
    ''' startup runs, and the XML screen definition is read before the panels and the screen are
    ''' initialised. A startup failure ends the whole application through End instead of only
    ''' closing the form.
    ''' </summary>
    Private Sub frmMT0239_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        'オブジェクト生成
        If gobjCommDB Is Nothing Then gobjCommDB = New clsCommDB.mclsCommDB
        'コネクション開放のためにオープン状態を退避
        mIniCnnState = gobjCommDB.mcnnMate.State
        'キー情報初期化
        genmMode = 処理Mode.新規

        '起動処理
        If Not fncStartMain() Then
            End
        End If

        ' XML 画面定義読込み
        subXml_画面定義_Read()

        subInit_HeadPanel()

        subInit_FuncPanel(mblnFkeyUse)

        'サンプル行セット
        subSet_MrsPropaty()

        '画面の初期化
        sub画面初期化(True)

        ' Defaults to False and becomes True only when both checks below pass; subInitDB reads it
        ' to choose the label folder.
        mblnModeASP = False
        '-------------------------------------------
        'クライアント・無料版をチェックしリードオンリーにする
        'ver2.05
        Dim cntVersion As FileVersionInfo
        cntVersion = FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If (Val(cntVersion.ProductVersion.Replace(".", "")) >= 2050) Then
            ' The mode switches on only when gintSYS_TYPE on the shared DB object is 1.
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
            End If
        End If
        '-------------------------------------------

    End Sub
#End Region

    '画面上の準備ができたとき
    Private Sub frmMT0239_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        'ファンクション キーの使用可否
        subFkey_Function()
        'ヘッダーパネル初期化
        CntHP.mcntHP_Disp()
        ' The shown form is painted before the database work in subInitDB starts.
        Me.Refresh()
        subInitDB()
    End Sub

    '画面が閉じるときの処理
    Private Sub frmMT0239_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Xml_初期設定の更新
        '終了のタイミングで記録の必要があるもの
        gobjCommDB.Xml初期設定.Xml担当者 = glngIni担当者.ToString
        ' Values remembered at close are copied into the shared settings object before psb共通終了
        ' runs. The level is written as a plain integer string, e.g. 3 becomes "3". The connection
        ' is then closed only if it was closed when the form loaded, so a connection that was
        ' already open stays open.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '終了処理
        gobjCommDB.psb共通終了()

        'コネクション
        If mIniCnnState = ConnectionState.Closed Then gobjCommDB.mcnnMate.Close()
    End Sub
#End Region

#Region "初期処理"
    'DB 初期処理
    Private Sub subInitDB()
        ' Runs once from Shown. Any non-empty message from fncInitDB ends it by closing the form.
        ' Otherwise it loads the lookup lists, label layouts and staff member, adjusts the grid
        ' template and puts focus on the category combo.
        Dim intI As Integer
        Dim strPath As String = Application.StartupPath & "\Label"
        Dim strMsg As String
        Dim numEDT As NumberEditor
        Dim tmpltMRS As Template


        '　初期情報取得処理
        CntFP.mcntFPstrMsg = " 初期情報を取得中・・・  しばらくお待ち下さい"
        ' Panel mode 5 shows the text in mcntFPstrMsg; the explicit Refresh makes it visible while
        ' the loading below keeps the UI thread busy.
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        '　初期情報取得処理
        strMsg = fncInitDB()
        ' An empty string means success; any other text is shown to the user and nothing further
        ' is loaded.
        If strMsg <> "" Then
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
            Exit Sub
        End If


        '　マスタ　index通り読込
        Call subMF_Index_Get_Tenpo(cboTenpo)
        Call subMF_Index_Get_Siire(cboSiire)
        Call subMF_Index_Get_Tanto(cboTanto)
        Call subMF_Index_Get_Bumon(Nothing)
        Call subMF_Index_Get_Maker(Nothing)

        ' The second argument selects which group of names fills the given table. The colour and
        ' size groups load only when their name-type flag is False, and the gdtbCM group loads
        ' only when JAN handling is on.
        intI = 3
        Call subMF_Index_Get_その他名(gdtb季節, intI, Nothing)

        If gblnColorNameType = False Then
            intI = 8
            Call subMF_Index_Get_その他名(gdtbColor, intI, Nothing)
        End If

        If gblnSizeNameType = False Then
            intI = 6
            Call subMF_Index_Get_その他名(gdtbSIZE, intI, Nothing)
        End If

        'JANコードを行っているかの判断
        If gblnJanEnable = True Then

            intI = 98
            Call subMF_Index_Get_その他名(gdtbCM, intI, Nothing)

        End If

        'ASP版
        If mblnModeASP And gblnJanEnable Then
            ' With ASP mode and JAN both on, layouts are read from a fixed client-side share
            ' instead of the Label folder under the start-up path, after CheckClientDir runs with
            ' a prompt text.
            strPath = "\\tsclient\c\MATE\Label"
            Call CheckClientDir("ご確認下さい")
        End If

        'LayOutファイルの読込
        glstLayOut.Clear()
        ' glstLayOut is cleared first, so a missing folder leaves it empty instead of holding old
        ' names.
        Call SetLayoutFiles(strPath, glstLayOut)

        '　画面初期情報取得
        Call subTANTO_Get(False)

        ' Header slot 8 holds the staff code and slot 9 the name. The loop repeats the lookup
        ' until slot 8 reads as a code above zero, which subTANTO_OK writes after a successful
        ' lookup.
        CntHP.mcntHP_NAME(8) = glngIni担当者.ToString
        Do While CLng(CntHP.mcntHP_NAME(8)) <= 0
            Call subTANTO_Get(False)
        Loop

        CntHP.mcntHP_Disp()

        ' Called with False, so the key inputs, function keys and grid are reset to the current
        ' mode before the key panel is enabled.
        Call sub画面初期化(False)
        Me.pnlKey.Enabled = True

        '店舗は数は？
        If gintIni処理店舗 <> 99999 Then
            Me.txtTenpo.Text = gintIni処理店舗.ToString
            Me.txtTenpo.Enabled = False
            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
            Me.cboTenpo.Enabled = False
            Me.lblTenpoCD.Enabled = False
        Else
            Me.txtTenpo.Text = gintIni店舗.ToString
            Me.lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
        End If

        '数量小数桁対応

        If gbln数量小数桁 Or gblnJanEnable Then

            ' The editor and cell changes are made on the template, which is then assigned back to
            ' mrsMEISAI below.
            tmpltMRS = mrsMEISAI.Template

            ' The editor uses two decimals for both editing and display, e.g. 1234.5 appears as
            ' 1,234.50, and SpinOnKeys is off so keys do not spin the value.
            numEDT = New NumberEditor
            With numEDT
                If gbln数量小数桁 Then
                    .SpinOnKeys = False
                    .Format = New NumberFormat("###,###,##0.00", "", "", "-", "", "", "")
                    .DisplayFormat = New NumberFormat("###,###,##0.00", "", "", "-", "", "", "")
                    tmpltMRS.Cells(6, 0).Editor = numEDT
                End If
                ' With JAN on, template cells (0, 1), (10, 1) and (11, 1) are enabled for input.
                If gblnJanEnable Then
                    tmpltMRS.Cells(0, 1).Enabled = True
                    tmpltMRS.Cells(10, 1).Enabled = True
                    tmpltMRS.Cells(11, 1).Enabled = True
                End If
            End With

            mrsMEISAI.Template = tmpltMRS

        End If
        '　初期フォーカス移動
        cboKUBUN.Focus()

        ' Cleared last, so subTANTO_Get performs its lookup again from here on.
        mblnChk_Cancel = False

        Me.Refresh()

    End Sub

#End Region

#Region "ケーファンクションキー処理"

#Region "Key:Fkey 設定処理"
    ''' <summary>
    ''' Copies entries 1 to 24 of mblnFkeyUse to the panel one for one, so index n controls Fn, then
    ''' redraws the panel in mode 1.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim intI As Integer
        'Fkey の使用可否をパネルへ反映

        For intI = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next
        'Fkeyコントロール
        CntFP.cntsubFP_Disp(1)

    End Sub
#End Region

#Region "画面の初期化"
    ''' <summary>
    ''' With blnKeyInit True, only the totals and mode colours are reset, the key fields go to
    ''' subInit_KeyControl, and the focus target is cleared. With False it also re-enables the key
    ''' inputs, resets the function keys for the current mode, empties the grid and reallocates the
    ''' detail arrays.
    ''' </summary>
    Private Sub sub画面初期化(ByVal blnKeyInit As Boolean)

        ' While this flag is True, subTANTO_Get skips the staff lookup. It is cleared again at
        ' the end of this method.
        mblnChk_Cancel = True
        subInit_KeyControl(blnKeyInit)

        With Me
            .lblTkosu.Text = "0"
            .lblTDkei.Text = "0"
            .lblTUkei.Text = "0"
        End With

        Call sub処理区分画面設定(genmMode)

        If blnKeyInit = False Then 'キー情報をクリアしないとき

            With Me

                'キーコントロールの使用可否
                If .pnlKey.Enabled = False Then .pnlKey.Enabled = True

                ' Store inputs are re-enabled only when no fixed processing store is set, matching
                ' the lock applied in subInitDB.
                If gintIni処理店舗 = 99999 Then
                    If .txtTenpo.Enabled = False Then .txtTenpo.Enabled = True
                    If .cboTenpo.Enabled = False Then .cboTenpo.Enabled = True
                End If

                If .cboKUBUN.Enabled = False Then .cboKUBUN.Enabled = True
                If .txtSiire.Enabled = False Then .txtSiire.Enabled = True
                If .cboSiire.Enabled = False Then .cboSiire.Enabled = True
                If .chkItaku.Enabled = False Then .chkItaku.Enabled = True
                If .txtSDate.Enabled = False Then .txtSDate.Enabled = True
                If .txtDDate.Enabled = False Then .txtDDate.Enabled = True
                If .txtDenp.Enabled = False Then .txtDenp.Enabled = True

                Me.lblTenpoNM.BackColor = Color.FromArgb(192, 255, 255)
                Me.lblSiireNM.BackColor = Color.FromArgb(192, 255, 255)
                Me.lblTantoNM.BackColor = Color.FromArgb(192, 255, 255)

            End With


            'ファンクションキーの使用可否
            mblnFkeyUse(1) = True
            mblnFkeyUse(3) = True
            mblnFkeyUse(6) = True
            mblnFkeyUse(7) = True
            mblnFkeyUse(8) = True
            mblnFkeyUse(9) = False
            ' F11 search is off in new mode and on in change or delete mode, the only modes in
            ' which the F11 handler loads a slip.
            If genmMode = 処理Mode.新規 Then
                mblnFkeyUse(11) = False
            Else
                mblnFkeyUse(11) = True
            End If
            mblnFkeyUse(12) = False
            mblnFkeyUse(13) = True
            mblnFkeyUse(17) = False
            mblnFkeyUse(5) = False

            subFkey_Function()


            ' The grid is cleared only if it has rows; subSet_MrsTemplate is called in either
            ' case.
            If mrsMEISAI.MaxMRows > 0 Then
                mrsMEISAI.Clear()
                mrsMEISAI.MaxMRows = 0
            End If
            subSet_MrsTemplate()

            'テーブル変数初期化
            ReDim gudtMeisai(5) : ReDim gudtIniValue(5)

        End If

        ' Ending here clears the pending focus target and lifts the lookup suppression set at the
        ' top.
        mstrNextFocus = ""
        mblnChk_Cancel = False

    End Sub
#End Region

#Region "Key:Fkey Key コントロール"
    ''' <summary>
    ''' Shift shows panel mode 2 while held, and KeyUp restores mode 1. F1 to F24 map to key numbers
    ''' 1 to 24, e.g. F12 gives (F12 - F1) + 1 = 12.
    ''' </summary>
    Private Sub frmMT0239_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case System.Windows.Forms.Keys.ShiftKey
                CntFP.cntsubFP_Disp(2)

            Case System.Windows.Forms.Keys.F1 To System.Windows.Forms.Keys.F24
                CntFP.cntFkey_Down_Chk((e.KeyCode - System.Windows.Forms.Keys.F1) + 1)

            Case System.Windows.Forms.Keys.Up
                ' Up moves focus backwards except in the grid and the category combo. mblnFlgUpKey
                ' is True only during that move, so focus handlers reached during it can tell it
                ' came from Up.
                If Me.ActiveControl IsNot mrsMEISAI AndAlso Me.ActiveControl IsNot cboKUBUN Then
                    mblnFlgUpKey = True
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
                mblnFlgUpKey = False

            Case System.Windows.Forms.Keys.Down
                ' Down moves focus forwards except in the grid, the category combo and the
                ' slip-number box, where those controls keep the key.
                If Me.ActiveControl IsNot mrsMEISAI AndAlso Me.ActiveControl IsNot cboKUBUN AndAlso Me.ActiveControl IsNot txtDenp Then
                    Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End If

            Case System.Windows.Forms.Keys.PageUp
            Case System.Windows.Forms.Keys.PageDown

        End Select

    End Sub

    Private Sub frmMT0239_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Windows.Forms.Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If

    End Sub
#End Region

#Region "Key:Fkey Click イベント"

    ''' <summary>
    ''' Raised by mouse use of the key panel. With e False, the NnsTextBox exit check and the staff
    ''' lookup are re-armed. For F1, F3 and F13 the exit check is turned off and mblnChk_Cancel is
    ''' set, so leaving the current field skips validation and the staff lookup.
    ''' </summary>
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        If e = False Then
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
            mblnAction実行 = False
        ElseIf intI = 1 Or intI = 3 Or intI = 13 Then
            NnsTextBox.NnsTextBox.NnsExitCheckSh = False
            mblnChk_Cancel = True
            If intI = 12 Then
                mblnAction実行 = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dispatches by key number; keys without a Case branch, such as 5 and 9, do nothing.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Dim frmPass As FrmPassWard.frmPassW

        Select Case e
            Case 1 : Me.Close()   '終了
            ' 0 converts to False, so this is the full reset that also empties the grid; the panel
            ' message is then wiped and focus returns to the key fields.
            Case 3 : Call sub画面初期化(0) : CntFP.mcntFPstrMsg = "" : CntFP.cntsubFP_Disp(5) : Call subSetFocus_KeyControl()

            Case 5 '明細設定／見出し設定
                '-- 無
            Case 6 '新規
                ' New mode clears the key fields and slip number and turns F11 off, matching what
                ' sub画面初期化 does for new mode.
                Call subInit_KeyControl(True)       'キー情報初期化
                genmMode = 処理Mode.新規                     '処理区分

                Call sub処理区分画面設定(genmMode)          '処理区分画面設定

                txtDenp.Text = ""

                mblnFkeyUse(11) = False        'T/Fkey 使用不可
                Call subFkey_Function()                     'ファンクションキーの使用
                Call subSetFocus_KeyControl()               'キーコントロールにフォーカス


            Case 7 '変更
                'パスワードチェック
                frmPass = Nothing
                ' The password dialog appears only when gintIni伝票変更Pass is above zero, and only a
                ' Yes result from it lets the mode change.
                If gintIni伝票変更Pass > 0 Then
                    frmPass = New FrmPassWard.frmPassW
                    frmPass.ShowDialog()
                End If

                ' Because of OrElse, frmPass is read only when a password is configured, which is
                ' the only case where it was created. The same applies to the delete case below.
                If gintIni伝票変更Pass = 0 OrElse frmPass.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.変更                     '処理区分
                    Call sub処理区分画面設定(genmMode)          '処理区分画面設定

                    mblnFkeyUse(11) = True        'T/Fkey 使用可
                    Call subFkey_Function()                     'ファンクションキーの使用
                    Call subSetFocus_KeyControl()               'キーコントロールにフォーカス
                End If
                ' The dialog is disposed whether or not the mode changed.
                If frmPass IsNot Nothing Then frmPass.Dispose()

            Case 8 '削除
                'パスワードチェック
                frmPass = Nothing
                ' Same rule for delete, using gintIni伝票削除Pass; a pass switches to delete mode and
                ' turns F11 on.
                If gintIni伝票削除Pass > 0 Then
                    frmPass = New FrmPassWard.frmPassW
                    frmPass.ShowDialog()
                End If

                If gintIni伝票削除Pass = 0 OrElse frmPass.DialogResult = Windows.Forms.DialogResult.Yes Then
                    genmMode = 処理Mode.削除                     '処理区分

                    Call sub処理区分画面設定(genmMode)          '処理区分画面設定

                    mblnFkeyUse(11) = True        'T/Fkey 使用可
                    Call subFkey_Function()                     'ファンクションキーの使用
                    Call subSetFocus_KeyControl()               'キーコントロールにフォーカス
                End If
                If frmPass IsNot Nothing Then frmPass.Dispose()

            Case 9

            Case 11 '検索
                ' Outside change or delete mode F11 does nothing; each step runs only if the
                ' previous one returned True.
                If genmMode = 処理Mode.変更 Or genmMode = 処理Mode.削除 Then
                    If fnc検索_FrmDENP_GET() = True Then
                        If fncGet_1伝票() = True Then
                            Call sub表示_1伝票()
                        End If
                    End If
                End If

            Case 12 '実行
                ' While a run is in progress, a second F12 returns at once.
                If mblnDoubleAction = True Then Exit Sub

                mblnAction実行 = True
                ' Moving focus to the key panel takes it away from the field being edited before
                ' the checks run.
                CntFP.Focus()

                ' On success, a new-mode slip number is cleared, the screen is reset keeping the
                ' current mode, and gblnFlgGuidMsg残す is set. On failure the input stays on screen.
                If fnc実行処理(genmMode) = True Then

                    If genmMode = 処理Mode.新規 Then
                        txtDenp.Text = ""
                        txtDenp.Refresh()
                    End If
                    Call sub画面初期化(False)
                    gblnFlgGuidMsg残す = True

                    Call subSetFocus_KeyControl()               'キーコントロールにフォーカス
                End If

                ' Both flags are cleared on success and failure alike.
                mblnDoubleAction = False
                mblnAction実行 = False

            Case 13 '検索
                mblnChk_Cancel = False
                Call fnc検索ByMasterGet(-14, Nothing)                'マスタ検索

                CntFP.cntsubFP_Disp(1)                      'Fkeyコントロール

                Call subSetFocus_KeyControl()

            Case 17
                ' Only a Yes from the settings dialog saves and reloads the screen definition. The
                ' XML is written first so the reread picks up the new values; then the items are
                ' applied and the screen is reset with blnKeyInit True.
                Dim frm設定 As New frmMT0239_設定
                frm設定.ShowDialog()
                If frm設定.DialogResult = Windows.Forms.DialogResult.Yes Then
                    ' XML 画面定義書込み
                    subSaveMyXML()
                    ' XML 画面定義読込み
                    subXml_画面定義_Read()
                    subXml_to_項目Data()
                    sub画面項目セット処理()
                    Call sub画面初期化(True)
                End If
                frm設定.Dispose()
                frm設定 = Nothing
                CntFP.cntsubFP_Disp(1)
                Call subSetFocus_KeyControl()
        End Select

        Exit Sub

    End Sub
    ''' <summary>
    ''' Overwrites gstrAPL_PATH plus C_FILE_MyXML in the system default encoding. Each of the nine
    ''' key items in gudt項目 is flattened by fncMake1Line into one string property of mXml画面定義 before
    ''' the whole object is serialised.
    ''' </summary>
    Private Sub subSaveMyXML()
        '----  XML 画面定義書込み
        Dim sw As StreamWriter
        Dim xs As XmlSerializer    '' シリアライズ！
        Dim InStr As String
        InStr = gstrAPL_PATH & C_FILE_MyXML
        sw = New StreamWriter(InStr, False, System.Text.Encoding.Default)         '書込みのはじまり
        xs = New XmlSerializer(GetType(XmlData))
        mXml画面定義.Xml区分 = fncMake1Line(gudt項目(KeyCtrl.区分))
        mXml画面定義.Xml委託仕入 = fncMake1Line(gudt項目(KeyCtrl.委託仕入))
        mXml画面定義.Xml店舗 = fncMake1Line(gudt項目(KeyCtrl.店舗))
        mXml画面定義.Xml仕入先 = fncMake1Line(gudt項目(KeyCtrl.仕入先))
        mXml画面定義.Xml備考 = fncMake1Line(gudt項目(KeyCtrl.備考))
        mXml画面定義.Xml担当者 = fncMake1Line(gudt項目(KeyCtrl.担当者))
        mXml画面定義.Xml処理日付 = fncMake1Line(gudt項目(KeyCtrl.処理日付))
        mXml画面定義.Xml伝票日付 = fncMake1Line(gudt項目(KeyCtrl.伝票日付))
        mXml画面定義.Xml伝票番号 = fncMake1Line(gudt項目(KeyCtrl.伝票番号))
        xs.Serialize(sw, mXml画面定義)
        sw.Close()                                                 '書込み終わり
    End Sub
#End Region
#End Region

#Region "画面処理関連"

#Region "処理区分による画面制御"
    ''' <summary>
    ''' Sets the form and panel colours and the mode caption. The grid accepts added rows in new and
    ''' change mode but only deletions in delete mode.
    ''' </summary>
    Private Sub sub処理区分画面設定(ByVal enmMode As 処理Mode)

        Select Case enmMode
            Case 処理Mode.新規
                Me.BackColor = gcolB新規
                pnlKey.BackColor = gcolB新規
                pnlTAIL.BackColor = gcolB新規

                lbl処理区分.Text = gstr新規処理
                lbl処理区分.ForeColor = gcolF新規
                lbl処理区分.Text = gstr新規処理

                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.AddRow
            Case 処理Mode.変更
                Me.BackColor = gcolB変更
                pnlKey.BackColor = gcolB変更
                pnlTAIL.BackColor = gcolB変更

                lbl処理区分.Text = gstr新規処理
                lbl処理区分.ForeColor = gcolF変更
                lbl処理区分.Text = gstr変更処理

                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.AddRow
            Case 処理Mode.削除
                Me.BackColor = gcolB削除
                pnlKey.BackColor = gcolB削除
                pnlTAIL.BackColor = gcolB削除

                lbl処理区分.Text = gstr新規処理
                lbl処理区分.ForeColor = gcolF削除
                lbl処理区分.Text = gstr削除処理

                mrsMEISAI.EditType = GrapeCity.Win.ElTabelle.EditType.DeleteOnly
        End Select

    End Sub

    ''' <summary>
    ''' F3 and F12 stay on in every mode and F11 only in change or delete mode; every other key
    ''' listed is off. The result is pushed to the panel at the end.
    ''' </summary>
    Private Sub sub処理区分Fkey設定(ByVal enmMode As 処理Mode)

        Select Case enmMode
            Case 処理Mode.新規
                'ファンクションキーの使用可否
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                mblnFkeyUse(5) = False
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(9) = False
                mblnFkeyUse(11) = False
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(17) = False

            Case 処理Mode.変更, 処理Mode.削除

                'ファンクションキーの使用可否
                mblnFkeyUse(1) = False
                mblnFkeyUse(3) = True
                mblnFkeyUse(5) = False
                mblnFkeyUse(6) = False
                mblnFkeyUse(7) = False
                mblnFkeyUse(8) = False
                mblnFkeyUse(9) = False
                mblnFkeyUse(11) = True
                mblnFkeyUse(12) = True
                mblnFkeyUse(13) = False
                mblnFkeyUse(17) = False
        End Select

        subFkey_Function()

    End Sub
#End Region

#Region "担当者処理"
    '担当者取得

    Private Sub subTANTO_Get(ByVal blnCheck As Boolean)

        Dim blnFound As Boolean
        Dim lngTANTO_cd As Long

        ' mblnERR_On starts True and only subTANTO_OK clears it, so a failed or skipped lookup
        ' leaves it set.
        mblnERR_On = True
        ' When mblnChk_Cancel is True the lookup is skipped, but the header is still redrawn and
        ' the flag cleared below.
        If mblnChk_Cancel = False Then

            ' The code comes from header slot 8 and is checked within the company in gintIni会社.
            lngTANTO_cd = CntHP.mcntHP_NAME(8)
            gobjTanto.mintKAISYA = gintIni会社
            gobjTanto.mlngCD = lngTANTO_cd

            blnFound = gobjTanto.fncTANTO_Check()

            If blnFound = True Then
                ' With blnCheck False a found member is accepted directly. With True, a member
                ' whose password is non-zero must match the value entered through gobjPassWord.
                If blnCheck = False Then
                    subTANTO_OK(lngTANTO_cd)
                Else
                    If gobjTanto.mintPassWord = 0 Then
                        subTANTO_OK(lngTANTO_cd)
                    Else
                        gobjPassWord.ShowDialog()
                        If gobjTanto.mintPassWord = gobjPassWord.mintPassWord Then
                            subTANTO_OK(lngTANTO_cd)
                        Else
                            Dim strMsg As String : strMsg = "パスワードが違います。担当者入力できません"
                            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            mblnERR_On = True
                            ' After a wrong password, or a code that is not found, the master
                            ' search opens with argument 0.
                            fnc検索ByMasterGet(0, Nothing)

                        End If
                    End If
                End If
            Else
                Me.CntHP.mcntHP_NAME(9) = "担当者未登録"
                mblnERR_On = True
                fnc検索ByMasterGet(0, Nothing)
            End If
        End If

        Me.CntHP.mcntHP_Disp()
        mblnChk_Cancel = False

    End Sub


    ''' <summary>
    ''' Records an accepted member: slot 8 gets the code padded to five digits (e.g. 42 becomes
    ''' "00042") and slot 9 the name, and the code and level go to the globals that FormClosed
    ''' saves.
    ''' </summary>
    Private Sub subTANTO_OK(ByVal lngTANTO As Long)

        CntHP.mcntHP_NAME(8) = Format(lngTANTO, "00000")
        CntHP.mcntHP_NAME(9) = gobjTanto.mstrTANTO_Name
        glngIni担当者 = lngTANTO
        gintIni担当Level = gobjTanto.mintLevel
        mblnERR_On = False

    End Sub
#End Region

#Region "発行処理の実行処理（一括処理-1）"

    ''' <summary>
    ''' Checks run in a fixed order, and each failure returns False with a message. The order is:
    ''' grid errors, an incomplete grid, header keys and bad characters (skipped for delete), then
    ''' in new mode an existing slip with the same key. Next come the optional confirmation and
    ''' building the data, and finally the insert, update or delete on gobjHACY.
    ''' </summary>
    Private Function fnc実行処理(ByVal enmMode As 処理Mode) As Boolean

        Dim strMsg As String = ""
        Dim strProsessMsg As String = ""
        ' This flag blocks a second F12 while this run is in progress. The F12 handler clears it
        ' after this function returns, whatever the result.
        mblnDoubleAction = True

        'データエラーのチェック
        If mblnFlgMrsNG = True Then
            strMsg = "正しくない入力値があります。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        '　ヘッダー・行の入力チェック
        If mrsMEISAI.MaxMRows = 1 Then
            strMsg = "データが完全に入力されていません。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If enmMode <> 処理Mode.削除 Then
            'キー情報のチェック
            If fncCheck_HeddaKeyValue() = False Then Return False

            Dim intERRChar As Integer = CheckErrChar()
            If intERRChar > 0 Then
                Return False
            End If

        End If

        'データの存在チェック
        If enmMode = 処理Mode.新規 Then
            ' A count above zero means a slip with this key already exists, so new mode stops.
            If fncGetDenpCount() > 0 Then
                strMsg = "既にこの伝票は在ります。 新規登録処理を中止します。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        ' The Yes/No question is asked only when gblnIni実行chk is on; otherwise strProsessMsg stays
        ' empty and the panel shows only the running suffix.
        If gblnIni実行chk Then
            Select Case enmMode
                Case 処理Mode.新規
                    strProsessMsg = "　新規登録処理　"
                Case 処理Mode.変更
                    strProsessMsg = "　変更登録処理　"
                Case 処理Mode.削除
                    strProsessMsg = "　削除処理　"
            End Select

            strMsg = strProsessMsg & "を実行してもいよろしいですか？　"

            '　実行指示
            Dim intAnsw As System.Windows.Forms.DialogResult
            intAnsw = MessageBox.Show(strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If intAnsw = System.Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If

        CntFP.mcntFPstrMsg = strProsessMsg & " 実行中・・・"
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' A negative result from fncMake発注Data stops the run before anything is written.
        If fncMake発注Data(genmMode) < 0 Then
            strMsg = "実行時のデータチェックで失敗しました。 処理を中止します。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
            Return False
        End If


        Dim blnRtn As Boolean

        Dim intJANBumonReault As Integer

        Dim udtTEMP As clsHACY.ClsHACY.Data_Key
        Dim intSEQ_TRAN As Integer

        With gobjHACY
            .mintTNMTNO = gintIni端末
            .mlngTANTO = fncCheck_CLng(txtTanto.Text)
            .mintKaisya = gintIni会社
            .mstrPGMID = gstrPGMID
            ' The count leaves out one grid row, e.g. 4 grid rows give 3.
            .mintM_udt_Max = mrsMEISAI.MaxMRows - 1 'Rows
            .mintM_Raed_Max = gintReadMax

        End With

        Select Case enmMode
            Case 処理Mode.新規
                blnRtn = gobjHACY.FncHACYU_Insert_Syori()
                strProsessMsg = "伝票番号 :    " & Me.txtDenp.Text & " を新規登録しました。"
            Case 処理Mode.変更
                ' When header updates are allowed and the key values changed, the slip is moved.
                ' The new key must be free and the JAN and department codes must pass. The old
                ' slip is then deleted under mudtReadKey with gintReadMax rows, and the new one
                ' inserted under the current key. Otherwise a plain update runs.
                If gblnUpdateHedda AndAlso ChangeKeyValue() Then
                    '主要項目が変更されていた場合

                    '新しいキーは既にあるか？
                    If fncGetDenpCount() > 0 Then
                        strMsg = "主要項目(画面上部の内容）が変更されていますが、既にこの伝票は在ります。" & vbCrLf & _
                        "                         処理を中止します。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        CntFP.mcntFPstrMsg = ""
                        CntFP.cntsubFP_Disp(5)
                        Return False
                    End If

                    '画面上のJANコード、部門コードの完全性チェック
                    intJANBumonReault = Check_JanBumon()

                    ' The current key is kept so it can be restored after the delete, which runs
                    ' under the key held in mudtReadKey.
                    udtTEMP = gobjHACY.mudtKey
                    ' A positive result is the row number that failed, e.g. 3 reports row 3.
                    If intJANBumonReault > 0 Then
                        blnRtn = False
                        strMsg = intJANBumonReault.ToString & " 行目の 商品コード 又は 部門コードが マスターに在りません。"
                        MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        '旧伝票の削除内でもSEQナンバーが振り直されているので
                        '新キー取得前に削除実行
                        Call gobjCommDB.pfcGetHacyuSEQ_888()
                        ' The sequence number taken here is handed to the insert below, so the
                        ' new slip uses the number fetched before the delete ran.
                        intSEQ_TRAN = gobjCommDB.mintHacyuSEQ_888

                        gobjHACY.mudtKey = mudtReadKey
                        gobjHACY.mintM_udt_Max = gintReadMax


                        '削除処理（一括削除）のみ 前項目AND前明細
                        blnRtn = gobjHACY.FncHACYU_Delete_Syori(False)
                        ' The insert runs only if the delete succeeded; a failed delete leaves
                        ' blnRtn False.
                        If blnRtn = True Then
                            gobjHACY.mudtKey = udtTEMP
                            gobjHACY.mintM_udt_Max = mrsMEISAI.MaxMRows - 1 'Rows

                            '新SEQナンバーの利用
                            blnRtn = gobjHACY.FncHACYU_Insert_Syori(intSEQ_TRAN)
                        End If
                    End If
                Else
                    '標準項目が変わらず決定した場合
                    '通常の更新処理
                    blnRtn = gobjHACY.FncHACYU_Update_Syori()
                End If
                strProsessMsg = "伝票番号 :    " & Me.txtDenp.Text & " を変更登録しました。"
            Case 処理Mode.削除
                blnRtn = gobjHACY.FncHACYU_Delete_Syori()
                strProsessMsg = "伝票番号 :    " & Me.txtDenp.Text & " を削除しました。"
        End Select

        ' On success the panel shows the slip number; on failure a dialog names the slip and the
        ' panel text is cleared.
        If blnRtn = True Then
            CntFP.mcntFPstrMsg = strProsessMsg
            Call CntFP.cntsubFP_Disp(5)
        Else
            strMsg = "伝票番号 :    " & Me.txtDenp.Text & " の登録(削除)に失敗しました。"
            MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CntFP.mcntFPstrMsg = ""
            Call CntFP.cntsubFP_Disp(5)
        End If

        Return blnRtn

    End Function
#End Region

#Region "ヘッダー部・明細部のデータの取得処理"
    ''' <summary>
    ''' Joins the fields with commas: the name, then Level, Init, Index and TabStop as four digits,
    ''' Focus as five digits, NewSet right-aligned to eight characters, and both memos. For example,
    ''' name A, level 3 and NewSet "X" give "A,0003,…" with NewSet written as seven spaces then X.
    ''' </summary>
    Private Function fncMake1Line(ByVal udt項目Data As 項目) As String

        Dim strWork As String

        'ヘッダー部の取得
        strWork = udt項目Data.strName
        strWork = strWork & "," & Format(udt項目Data.intLevel, "0000")
        strWork = strWork & "," & Format(udt項目Data.intInit, "0000")
        strWork = strWork & "," & Format(udt項目Data.intIndex, "0000")
        strWork = strWork & "," & Format(udt項目Data.intTabStop, "0000")
        strWork = strWork & "," & Format(udt項目Data.intFocus, "00000")
        strWork = strWork & "," & udt項目Data.strNewSet.PadLeft(8)
        strWork = strWork & "," & udt項目Data.strMemo1
        strWork = strWork & "," & udt項目Data.strMemo2
        fncMake1Line = strWork

    End Function

#End Region


#Region "Layoutファイルリスト設定"

    ''' <summary>
    ''' Adds to lst each *.mllay file directly inside strDirLabel, with two leading spaces.
    ''' Subfolders are not searched, and a missing folder adds nothing.
    ''' </summary>
    Private Sub SetLayoutFiles(ByVal strDirLabel As String, _
                               ByVal lst As List(Of String))

        Dim strFile As String
        Dim fi As System.IO.FileInfo

        'Labelフォルダがない場合
        If My.Computer.FileSystem.DirectoryExists(strDirLabel) = False Then
            Exit Sub
        End If

        For Each strFile In My.Computer.FileSystem.GetFiles(strDirLabel, _
                                            FileIO.SearchOption.SearchTopLevelOnly, "*.mllay")
            fi = My.Computer.FileSystem.GetFileInfo(strFile)

            ' Only the file name is kept, not its folder path.
            lst.Add("  " & fi.Name)

        Next

    End Sub

#End Region

#End Region

#Region "部品定義"

#End Region

End Class

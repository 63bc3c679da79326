' Sets up the entry screen and moves the user from the header fields to the detail grid.
' subXml_画面定義_Read loads field definitions from an XML settings file into gudt項目 and mXml画面定義, and
' the header and grid setup then read them, so the XML must be read first. subInit_HeadPanel fills
' mctrlKey, and subInit_KeyControl and subSetFocus_KeyControl reach the header inputs by index
' through it. Pressing Enter in the slip number field checks the header, then either locks the key
' fields for a new slip or loads an existing one, and hands focus to mrsMEISAI. mblnChk_Cancel is
' set around programmatic text and focus changes so that fncGetNM skips its lookup, and fncGetNM
' clears it after each call.
Imports System.Data.OracleClient
Imports System.Xml.Serialization
Imports clsCommDB.clsComm
Imports clsSIIRE.mclsSIIRE
Imports clsSYOHN.mclsSYOHN
Imports MT0239.modMyTool
Imports NnsTextBox.NnsTextBox
Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form


#Region " 変数宣言 "


#Region " コモン関連 "

    ''' <summary>
    ''' Chooses the editors for the colour (column 4) and size (column 5) cells of the detail grid.
    ''' Each is either free text or a pick list, depending on gblnColorNameType and
    ''' gblnSizeNameType.
    ''' </summary>
    Private Sub subSet_MrsTemplate()

        Dim objTemplate As GrapeCity.Win.ElTabelle.Template = mrsMEISAI.Template

        With objTemplate

            Dim objComboBoxEditor_SIZE As New GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor
            ' This one text editor is shared by the colour and size cells when both are in
            ' free-text mode. LengthAsByte makes the limit of 20 count bytes rather than
            ' characters.
            Dim objTextBoxEditor As New GrapeCity.Win.ElTabelle.Editors.TextEditor
            objTextBoxEditor.LengthAsByte = True
            objTextBoxEditor.MaxLength = 20

            'カラーは選択リストor文字列入力
            If gblnColorNameType Then
                .Cells(4, 0).Editor = objTextBoxEditor
            Else
                Dim strSetVal As String
                Dim dtr As DataRow
                'リストにデータをセットする
                mobjComboBoxEditor_ALLCOLOR.Items.Clear()
                For Each dtr In gdtbColor.Rows
                    ' Each entry is the code padded on the left to 4 characters, then " : ", then
                    ' the name. For example, CD 7 with NM "RED" gives "   7 : RED".
                    strSetVal = dtr.Item("CD").ToString.PadLeft(4) & " : "
                    mobjComboBoxEditor_ALLCOLOR.Items.Add(strSetVal & dtr.Item("NM").ToString)
                Next

                .Cells(4, 0).Editor = mobjComboBoxEditor_ALLCOLOR
                ' The header gets a trailing "*" only in list mode. The free-text branch leaves
                ' the caption as it is.
                .ColumnHeaders(4, 0).Value = "カラー*"

            End If

            'サイズは選択リストor文字列入力
            If gblnSizeNameType Then
                .Cells(5, 0).Editor = objTextBoxEditor
            Else
                Dim dtr As DataRow
                For Each dtr In gdtbSIZE.Rows
                    Dim strSetVal As String
                    strSetVal = dtr.Item("CD").ToString.PadLeft(4) & " : "
                    objComboBoxEditor_SIZE.Items.Add(strSetVal & dtr.Item("NM").ToString)
                Next
                .Cells(5, 0).Editor = objComboBoxEditor_SIZE
                .ColumnHeaders(5, 0).Value = "サイズ*"
            End If

            mrsMEISAI.Template = objTemplate
        End With


    End Sub

#End Region

#Region " 画面初期化関連  "


    ''' <summary>
    ''' Returns whether the fixed label folder path exists. When it does not, it warns the user
    ''' first, adding the caller's text on a second line of the message.
    ''' </summary>
    Private Function CheckClientDir(ByVal strAddMsg As String) As Boolean
        Dim blnRet As Boolean
        Dim strMSG As String = ""
        Dim strDir As String

        strDir = "\\tsclient\c\MATE\Label"
        blnRet = My.Computer.FileSystem.DirectoryExists(strDir)

        If blnRet = False Then
            strMSG = "ご使用のＰＣに、必要なフォルダー(C:\MATE\LABEL)が見つかりません。" & vbNewLine & "                " & strAddMsg
            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Return blnRet

    End Function

#End Region

#End Region

#Region " メソッド "


#Region " 画面初期化処理 "


    ''' <summary>
    ''' Fills the header panel captions, locks the form's window chrome, and registers each header
    ''' input by its KeyCtrl index. mXml画面定義 must already be loaded, because its title is read here.
    ''' </summary>
    Private Sub subInit_HeadPanel()

        With CntHP

            'ヘッダー見出し初期化
            .mcntHP_Init()

            'ヘッダー見出し項目


            .mcntHP_NAME(0) = mXml画面定義.XmlTitle


            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER

            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = gintIni店舗.ToString

            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = gintIni端末.ToString

            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = glngIni担当者.ToString

        End With

        With Me

            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            .KeyPreview = True

            ' The window title is "MT0239" followed by the XML title with every space removed.
            .Text = "MT0239" & Replace(.CntHP.mcntHP_NAME(0), " ", "")
            .lbl処理区分.BorderStyle = BorderStyle.None
        End With

        'キー入力コントロール
        With Me
            ' Each header input's Tag holds its KeyCtrl index, and mctrlKey maps the index back to
            ' the control. subInit_KeyControl and subSetFocus_KeyControl depend on this mapping.
            .cboKUBUN.Tag = KeyCtrl.区分
            .chkItaku.Tag = KeyCtrl.委託仕入
            .txtTenpo.Tag = KeyCtrl.店舗
            .txtSiire.Tag = KeyCtrl.仕入先
            .txtBiko.Tag = KeyCtrl.備考
            .txtTanto.Tag = KeyCtrl.担当者
            .txtSDate.Tag = KeyCtrl.処理日付
            .txtDDate.Tag = KeyCtrl.伝票日付
            .txtDenp.Tag = KeyCtrl.伝票番号

            mctrlKey(KeyCtrl.区分) = .cboKUBUN
            mctrlKey(KeyCtrl.委託仕入) = .chkItaku
            mctrlKey(KeyCtrl.店舗) = .txtTenpo
            mctrlKey(KeyCtrl.仕入先) = .txtSiire
            mctrlKey(KeyCtrl.備考) = .txtBiko
            mctrlKey(KeyCtrl.担当者) = .txtTanto
            mctrlKey(KeyCtrl.処理日付) = .txtSDate
            mctrlKey(KeyCtrl.伝票日付) = .txtDDate
            mctrlKey(KeyCtrl.伝票番号) = .txtDenp
        End With

    End Sub


    ''' <summary>
    ''' Defines the caption, label and colours for each function-key slot. Only slots 0, 1, 13 and
    ''' 17 start enabled; F3 to F12 start disabled.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse As Boolean())

        With CntFP

            '初期化
            .mcntFP_Init()

            ' ファンクションキーセットデータ

            .mcntFPintF_FUNC(0) = True

            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = System.Drawing.Color.LightCoral
            .mcntFPcolFColor(1) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = System.Drawing.Color.LightPink
            .mcntFPcolFColor(3) = System.Drawing.Color.Red

            .mcntFPintF_FUNC(5) = False
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = mcstrフリー_BTN
            .mcntFPcolBColor(5) = gcolBフリー
            .mcntFPcolFColor(5) = gcolFフリー

            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "新規"
            .mcntFPcolBColor(6) = gcolB新規
            .mcntFPcolFColor(6) = gcolF新規

            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "変更"
            .mcntFPcolBColor(7) = gcolB変更
            .mcntFPcolFColor(7) = gcolF変更

            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "削除"
            .mcntFPcolBColor(8) = gcolB削除
            .mcntFPcolFColor(8) = gcolF削除

            .mcntFPintF_FUNC(9) = False
            .mcntFPstrL_NAME(9) = "F9"
            .mcntFPstrB_NAME(9) = "印刷"
            .mcntFPcolBColor(9) = gcolB印字
            .mcntFPcolFColor(9) = gcolF印字

            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(11) = System.Drawing.Color.Black

            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = System.Drawing.Color.WhiteSmoke
            .mcntFPcolFColor(12) = System.Drawing.Color.DarkGreen


            ' Slots 13 and 17 reuse the labels "F1 " and "F5 " with a trailing space, next to the
            ' plain "F1" and "F5" of slots 1 and 5.
            .mcntFPintF_FUNC(13) = True
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(13) = System.Drawing.Color.Black

            'ファンクション初期化
            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = System.Drawing.Color.LightGray
            .mcntFPcolFColor(17) = System.Drawing.Color.Black


            ' Copies the enabled flags for slots 1 to 24 into the caller's array. The array must
            ' therefore have an upper bound of at least 24, and slot 0 is not copied.
            For i As Integer = 1 To 24
                blnFkeyUse(i) = .mcntFPintF_FUNC(i)
            Next

        End With


    End Sub


    ''' <summary>
    ''' Sets the detail grid's row colours, Enter and F4 shortcuts and editing behaviour. It then
    ''' records the left (X1) and right (X2) pixel edges of several columns in fields for use
    ''' elsewhere.
    ''' </summary>
    Private Sub subSet_MrsPropaty()
        With mrsMEISAI

            ' Rows alternate between white and a light cyan, RGB(192, 255, 255).
            Dim colorPattern As Color() = New Color() {Color.White, Color.FromArgb(&HC0, &HFF, &HFF)}
            .AlternateMRowColor = True
            .MRowColorPattern = colorPattern

            'エンターの動作設定
            Dim actions(0) As GrapeCity.Win.ElTabelle.MKeyAction
            actions(0) = GrapeCity.Win.ElTabelle.MKeyAction.NextCell
            .Shortcuts.Add(Keys.Enter, actions)

            'チェック中のキャンセル
            'フォーカスの移動を一時無効にするため、ここを参照のこと
            Dim callbacks(0) As Integer
            ' F4 is bound to a callback value of -1 instead of a built-in key action.
            callbacks(0) = -1
            .Shortcuts.Add(Keys.F4, callbacks)

            .KeepHighlighted = False

            .EditType = GrapeCity.Win.ElTabelle.EditType.AddRow
            .HighlightEditText = True
            .ExitOnArrows = True
            ' The user cannot add rows directly; rows are created by code, for example the first
            ' row that txtDenp_KeyDown adds for a new slip.
            .AllowUserToAddMRows = False

            Dim w As Integer
            w = .RowHeaders.GetColumnWidth(0)
            ' Edges build up from the left, starting after the row header width. For example, a
            ' row header of 40 and a column (0,1) of 60 give MAKER X1 = 100, and X2 = 100 plus the
            ' width of column (1,1).
            mintPosX1_mrsMAKER = w + .ColumnHeaders(0, 1).Size.Width
            '品名を見てね
            mintPosX2_mrsMAKER = mintPosX1_mrsMAKER + .ColumnHeaders(1, 1).Size.Width


            ' HINBAN (header row 0, columns 2 and 3) and BUMON (header row 1, column 2) both start
            ' at the MAKER right edge. They are stacked in the two header rows, so they share a
            ' left edge but have different widths.
            mintPosX1_mrsHINBAN = mintPosX2_mrsMAKER
            mintPosX2_mrsHINBAN = mintPosX1_mrsHINBAN + .ColumnHeaders(2, 0).Size.Width + .ColumnHeaders(3, 0).Size.Width


            mintPosX1_mrsBUMON = mintPosX2_mrsMAKER
            mintPosX2_mrsBUMON = mintPosX1_mrsBUMON + .ColumnHeaders(2, 1).Size.Width


            mintPosX1_mrsCOLOR = mintPosX2_mrsHINBAN
            mintPosX2_mrsCOLOR = mintPosX1_mrsCOLOR + .ColumnHeaders(4, 0).Size.Width

            mintPosX1_mrsSIZE = mintPosX2_mrsCOLOR
            mintPosX2_mrsSIZE = mintPosX1_mrsSIZE + .ColumnHeaders(5, 0).Size.Width


            ' The KISETU left edge skips over the row 1 columns 6, 7 and 8 that follow the SIZE
            ' right edge. Its right edge adds column 9.
            mintPosX1_mrsKISETU = mintPosX2_mrsSIZE + .ColumnHeaders(6, 1).Size.Width
            mintPosX1_mrsKISETU += .ColumnHeaders(7, 1).Size.Width
            mintPosX1_mrsKISETU += .ColumnHeaders(8, 1).Size.Width
            mintPosX2_mrsKISETU = mintPosX1_mrsKISETU + .ColumnHeaders(9, 1).Size.Width


            mintPosX1_mrsTAG = mintPosX2_mrsKISETU
            mintPosX2_mrsTAG = mintPosX1_mrsTAG + .ColumnHeaders(10, 1).Size.Width


            ' When the XML gives a maker caption, it replaces the header of column (1,1) with a
            ' "*" appended.
            If mXml画面定義.XmlMAKER IsNot Nothing Then
                Dim objTemplate As GrapeCity.Win.ElTabelle.Template
                objTemplate = .Template
                objTemplate.ColumnHeaders(1, 1).Value = mXml画面定義.XmlMAKER & "*"
                .Template = objTemplate
            End If

        End With
    End Sub

#Region "XMl管理が優先される。"

#Region "XML読み込み"


    'XMLファイル読み込み
    Private Sub subXml_画面定義_Read()
        ' The folder and file name are joined directly with no separator added, so the separator
        ' must already be part of one of them.
        Dim strFileName As String = gstrAPL_PATH & C_FILE_MyXML

        Dim mySerializer As New XmlSerializer(GetType(XmlData))
        Dim sr As IO.StreamReader = Nothing

        Try
            ' Any exception while opening or parsing the file, converting the field settings or
            ' applying them to the screen ends up in the Catch below, which closes the program with End.
            sr = New IO.StreamReader(strFileName, System.Text.Encoding.Default)
            ' The file is read with the system's default ANSI code page, so the XML must be saved
            ' in that encoding unless its declaration says otherwise.
            mXml画面定義 = CType(mySerializer.Deserialize(sr), XmlData)
            sr.Close()

            '項目Dataチェック
            Call subXml_to_項目Data()

            '画面項目初期表示セッティング
            Call sub画面項目セット処理()
        Catch ex As Exception

            If sr IsNot Nothing Then sr.Close()

            Dim strERR As String = "運用設定情報の取得エラー" & vbCrLf & "プログラムを終了します"

            MessageBox.Show(strERR, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End

        End Try

    End Sub


    'XML情報を項目Dataへ
    Private Sub subXml_to_項目Data()
        ' Slots 0 and 1 hold only the title and printer name; the other fields of those slots are
        ' not set from the XML here.
        gudt項目(0).strName = mXml画面定義.XmlTitle
        gudt項目(1).strName = mXml画面定義.XmlMyPrinter

        Dim strData() As String


        ' Each XML field is a comma-separated definition, and it is stored in gudt項目 at the slot
        ' for its KeyCtrl index.
        strData = Split(mXml画面定義.Xml区分, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.区分)

        strData = Split(mXml画面定義.Xml委託仕入, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.委託仕入)

        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.店舗)

        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.仕入先)

        strData = Split(mXml画面定義.Xml備考, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.備考)

        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.担当者)

        strData = Split(mXml画面定義.Xml処理日付, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.処理日付)

        strData = Split(mXml画面定義.Xml伝票日付, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.伝票日付)

        strData = Split(mXml画面定義.Xml伝票番号, ",")
        Call sub各項目定義変換処理(strData, KeyCtrl.伝票番号)

    End Sub

    ''' <summary>
    ''' Copies one definition into gudt項目(intI) by position. Fewer than nine fields, or a
    ''' non-numeric value in fields 1 to 5, throws, and the Catch in subXml_画面定義_Read then ends the
    ''' program. For example, "店舗,1,1,3,1,0,,," gives level 1, init 1, tab index 3, tab stop 1,
    ''' focus 0, and empty NewSet and memos.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        With gudt項目(intI)
            .strName = strData(0)
            .intLevel = CInt(strData(1))
            .intInit = CInt(strData(2))
            .intIndex = CInt(strData(3))
            .intTabStop = CInt(strData(4))
            .intFocus = CInt(strData(5))
            .strNewSet = strData(6).Trim()
            .strMemo1 = strData(7).Trim().TrimEnd()
            .strMemo2 = strData(8).TrimEnd()
        End With
    End Sub


    '画面に項目定義をセット
    Private Sub sub画面項目セット処理()
        With Me
            subSet画面項目属性(KeyCtrl.区分, .lbl区分, .cboKUBUN)
            subSet画面項目属性(KeyCtrl.委託仕入, Nothing, .chkItaku)
            subSet画面項目属性(KeyCtrl.店舗, .lblTenpoCD, .txtTenpo, .lblTenpoNM)
            subSet画面項目属性(KeyCtrl.仕入先, .lblSiireCD, .txtSiire, .lblSiireNM)
            subSet画面項目属性(KeyCtrl.備考, .lblBiko, .txtBiko)
            subSet画面項目属性(KeyCtrl.担当者, .lblTantoCD, .txtTanto, .lblTantoNM)
            subSet画面項目属性(KeyCtrl.処理日付, .lblSDate, .txtSDate)
            subSet画面項目属性(KeyCtrl.伝票日付, .lblDDate, .txtDDate)
            subSet画面項目属性(KeyCtrl.伝票番号, .lblDenp, .txtDenp)
        End With

    End Sub

    ''' <summary>
    ''' Hides the label, input and comment label, and shows them again only when the field's level
    ''' is above 0. So a level of 0 or below leaves the field hidden and keeps its tab settings
    ''' unchanged.
    ''' </summary>
    Private Sub subSet画面項目属性(ByVal intI As Integer, ByVal lbl項目名 As Label, ByVal NnsTxt As Control, Optional ByVal lblコメント As Label = Nothing)
        'とりあえず非表示
        If lbl項目名 IsNot Nothing Then lbl項目名.Visible = False
        NnsTxt.Visible = False
        If lblコメント IsNot Nothing Then lblコメント.Visible = False

        With gudt項目(intI)
            If 0 < .intLevel Then
                If lbl項目名 IsNot Nothing Then lbl項目名.Visible = True
                NnsTxt.Visible = True

                If lbl項目名 IsNot Nothing Then lbl項目名.Text = Trim(.strName)

                NnsTxt.TabIndex = .intIndex
                ' The integer becomes a Boolean: any non-zero value turns the tab stop on.
                NnsTxt.TabStop = .intTabStop
                If lblコメント IsNot Nothing Then lblコメント.Visible = True
                ' The tax label lblSOUGAKU is shown only alongside the supplier field.
                If intI = KeyCtrl.仕入先 Then lblSOUGAKU.Visible = True
            End If
        End With
    End Sub


#End Region

#End Region

#End Region

#End Region

#Region " イベント処理 "


#Region " 画面項目変換処理 "

    Private Sub cboKUBUN_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKUBUN.SelectedIndexChanged
        ' Index 0 shows black on white. Any other index, including -1 when nothing is selected,
        ' shows white on red.
        If cboKUBUN.SelectedIndex = 0 Then
            cboKUBUN.ForeColor = Color.Black
            cboKUBUN.BackColor = Color.White
        Else
            cboKUBUN.ForeColor = Color.White
            cboKUBUN.BackColor = Color.Red
        End If
    End Sub

    'エンター押下で、tab_indexの順にカーソルを移動する．
    Private Sub subNextCtrl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkItaku.KeyDown, cboKUBUN.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Moves forward through controls with TabStop set, including nested ones, and wraps
            ' from the last control to the first.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If

    End Sub
    Private Sub txtDenp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenp.KeyDown
        Dim strMSG As String = ""


        If e.KeyCode = Keys.Enter Then

            ' A blank slip number is filled with the next number that gobjCommDB issues, before
            ' the header is checked.
            If txtDenp.Text = "" Then
                Call gobjCommDB.pfcGetHacyuSEQ_999()
                txtDenp.Text = gobjCommDB.mintHacyuSEQ_999.ToString
                Call txtDenp.Refresh()
            End If
            If Not fncCheck_HeddaKeyValue() Then
                Exit Sub
            End If


            '新規で既に存在すればアウト
            If genmMode = 処理Mode.新規 Then
                ' A new slip may not reuse a number that fncGetDenpCount already finds.
                If 0 < fncGetDenpCount() Then
                    strMSG = "既にこの伝票はあります。 処理を中止します。"
                    MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            Select Case genmMode
                Case 処理Mode.新規
                    Call sub処理区分Fkey設定(genmMode)

                    With Me
                        ' Once a new slip is started, the kind, store, supplier and consignment
                        ' inputs are locked so that the header cannot change under the details.
                        .cboKUBUN.Enabled = False
                        .txtTenpo.Enabled = False
                        .cboTenpo.Enabled = False
                        .txtSiire.Enabled = False
                        .cboSiire.Enabled = False
                        .chkItaku.Enabled = False
                    End With

                    'ここで明細作る
                    If mrsMEISAI.MaxMRows = 0 Then
                        mrsMEISAI.MaxMRows = 1
                        mrsMEISAI.RowHeaders(0, 0, 0).Caption = "*"
                    End If

                    mrsMEISAI.Focus()
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.First)
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.FirstCell)

                Case 処理Mode.変更, 処理Mode.削除
                    ' In change or delete mode, an empty grid means the slip has not been loaded
                    ' yet. It is loaded and shown, and nothing happens if loading fails. If rows
                    ' already exist, the grid just takes focus.
                    If mrsMEISAI.MaxMRows = 0 Then
                        If Not fncGet_1伝票() Then Exit Sub
                        Call sub表示_1伝票()
                    Else
                        mrsMEISAI.Focus()
                    End If
            End Select

        End If
    End Sub

    Private Sub txtTenpo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTenpo.Validated
        With Me
            .lblTenpoNM.Text = _
                fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(.txtTenpo.Text))
            .lblTenpoNM.Refresh()

        End With
    End Sub

    Private Sub txtSiire_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSiire.Validated
        ' On success fncGetSiireInfo has already filled the name and tax labels. Only the failure
        ' case is handled here.
        If Not fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) Then
            lblSiireNM.Text = "未登録"
            lblSOUGAKU.Text = ""
        End If
    End Sub

    Private Sub txtTanto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTanto.Validated
        With Me
            .lblTantoNM.Text = _
                fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(.txtTanto.Text))
            .lblTantoNM.Refresh()
        End With
    End Sub

    Private Sub txtDDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDDate.Validated
    End Sub

#Region "画面コントロール共通処理"

    ''' <summary>
    ''' Looks up a single supplier for the current company through gobjSiire. On success it fills
    ''' the name and tax labels and copies the tax and ordering settings into globals. On failure
    ''' those globals keep their earlier values.
    ''' </summary>
    Private Function fncGetSiireInfo(ByVal intSiire As Integer) As Boolean
        Dim blnRet As Boolean = False

        Dim strSiirenNM As String = ""
        Dim strZei As String = ""

        ' The request is a one-element array holding company and code, and fnc仕入先_get returns its
        ' result in the same element.
        ReDim gobjSiire.mudtSIIRE(0)
        gobjSiire.mudtSIIRE(0).mintKAISYA = gintIni会社
        gobjSiire.mudtSIIRE(0).mintCD = intSiire

        blnRet = gobjSiire.fnc仕入先_get()

        If blnRet Then
            Me.lblSiireNM.Text = gobjSiire.mudtSIIRE(0).mstrNM.TrimEnd()

            Me.lblSOUGAKU.Text = ""
            ' Only mintSOUGAKU = 1 shows "内税"; any other value leaves the label blank.
            If 1 = gobjSiire.mudtSIIRE(0).mintSOUGAKU Then
                Me.lblSOUGAKU.Text = "内税"
            End If

            gintTAXKUBN = gobjSiire.mudtSIIRE(0).mintTAXKUBN
            gintTAXCOMP = gobjSiire.mudtSIIRE(0).mintTAXCOMP

            gint発注区分 = gobjSiire.mudtSIIRE(0).mintHAKUBN
            gint発注方法 = gobjSiire.mudtSIIRE(0).mintHAHOU

        End If

        lblSiireNM.Refresh()
        lblSOUGAKU.Refresh()

        Return blnRet

    End Function


    '1:既存コード
    '0:新規コード
    '-1:エラー（Esc押下時）
    Private Function fncGetNM(ByVal bln未登録_許可 As Boolean, ByVal sender As Object, ByRef strNM As String, ByVal dtb As DataTable) As Integer
        ' Returns 1 with strNM set when the code is found, and -1 when the code is not registered.
        ' It returns 0 without a lookup when the cancel flag or the box's error flag is set, or
        ' when the box is empty.
        Dim retGetNM As Integer = 0

        Dim vrCD As Object
        Dim strCD_NM As String = ""

        Dim objTxt As NnsTextBox.NnsTextBox = DirectCast(sender, NnsTextBox.NnsTextBox)

        mblnERR_On = True
        ' In the skipped case mblnERR_On stays True and strNM is left unchanged.
        If mblnChk_Cancel Or objTxt.NnsErrValue Then
        Else

            If objTxt.Text = "" Then
                objTxt.Focus()
                mblnERR_On = True
            Else
                vrCD = objTxt.Text

                strCD_NM = fncGetNM_MyTable(dtb, vrCD)

                If strCD_NM <> "未登録" Then
                    objTxt.Text = vrCD.ToString
                    mblnERR_On = False
                    strNM = strCD_NM
                    retGetNM = 1
                Else
                    retGetNM = -1
                    ' An unregistered code still returns -1 even when allowed. Allowing it only
                    ' clears mblnERR_On, instead of selecting the text and keeping focus in the
                    ' box.
                    If bln未登録_許可 Then
                        mblnERR_On = False
                    Else
                        'エラーメッセージ未登録
                        objTxt.SelectAll()
                        objTxt.Focus()
                        mblnERR_On = True
                    End If
                End If
            End If
        End If

        ' The cancel flag is one-shot: each call clears it, so callers that suppress several
        ' lookups must set it again each time.
        mblnChk_Cancel = False

        Return retGetNM
    End Function

    ''' <summary>
    ''' Resets the header inputs from their XML definitions. A field is reset when its init value is
    ''' above 0, or for every field when bln初期化 is True. The loop relies on KeyCtrl.区分 to
    ''' KeyCtrl.伝票番号 being a contiguous range.
    ''' </summary>
    Private Sub subInit_KeyControl(ByVal bln初期化 As Boolean)
        For intI As Integer = KeyCtrl.区分 To KeyCtrl.伝票番号
            If (0 < gudt項目(intI).intInit) Or bln初期化 Then
                ' The flag is set again on each pass because fncGetNM clears it after every call,
                ' and these text changes must not trigger its lookup.
                mblnChk_Cancel = True

                Select Case intI
                    Case KeyCtrl.区分
                        ' NewSet is read as the list index for the kind box and as a Boolean for
                        ' the consignment box, so it must convert cleanly, for example "0" or
                        ' "True".
                        cboKUBUN.SelectedIndex = CInt(gudt項目(intI).strNewSet)
                    Case KeyCtrl.委託仕入
                        chkItaku.Checked = CBool(gudt項目(intI).strNewSet)
                    Case KeyCtrl.店舗
                        ' A processing store of 99999 means no fixed store, and the terminal's own
                        ' store number is used instead.
                        If gintIni処理店舗 <> 99999 Then
                            mctrlKey(intI).Text = gintIni処理店舗.ToString
                            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni処理店舗)
                        Else
                            mctrlKey(intI).Text = ""
                            lblTenpoNM.Text = ""
                            mctrlKey(intI).Text = gintIni店舗.ToString
                            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, gintIni店舗)
                        End If
                    Case KeyCtrl.仕入先
                        mctrlKey(intI).Text = gudt項目(intI).strNewSet
                        lblSiireNM.Text = ""
                        lblSOUGAKU.Text = ""
                    Case KeyCtrl.担当者
                        mctrlKey(intI).Text = glngIni担当者.ToString
                        lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, glngIni担当者)
                    Case KeyCtrl.処理日付, KeyCtrl.伝票日付
                        ' For the date fields, NewSet acts as a switch. When fncCheck_CInt of it
                        ' gives 0 the field is cleared; otherwise it gets today's date, for
                        ' example "1" gives today as yyyy/MM/dd.
                        If fncCheck_CInt(gudt項目(intI).strNewSet) = 0 Then
                            mctrlKey(intI).Text = ""
                        Else
                            mctrlKey(intI).Text = Format(Today, "yyyy/MM/dd")
                        End If
                    Case Else
                        mctrlKey(intI).Text = gudt項目(intI).strNewSet
                End Select
            End If
        Next
        mblnChk_Cancel = False
    End Sub

    ''' <summary>
    ''' Gives focus to the first header field, in KeyCtrl order, whose focus value is above 0. If
    ''' that control is disabled, the supplier field gets focus instead. If no field asks for focus,
    ''' the kind box gets it.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()
        ' The cancel flag stays set during the focus change so that any fncGetNM call it triggers
        ' skips its lookup.
        mblnChk_Cancel = True
        For intI As Integer = KeyCtrl.区分 To KeyCtrl.伝票番号
            If 0 < gudt項目(intI).intFocus Then

                If mctrlKey(intI).Enabled Then
                    mctrlKey(intI).Focus()
                Else
                    mctrlKey(KeyCtrl.仕入先).Focus()
                End If

                mblnChk_Cancel = False
                Exit Sub
            End If
        Next
        mctrlKey(KeyCtrl.区分).Focus()
        mblnChk_Cancel = False

    End Sub

#End Region
#End Region
#End Region

End Class

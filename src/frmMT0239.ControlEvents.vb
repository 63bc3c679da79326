' Handles the form's header fields and its ElTabelle detail grid. Store, supplier and staff codes
' can be typed, picked from a combo box, or chosen from a master search opened with the Home key,
' a double-click or a label click, and fncCheck_HeddaKeyValue then checks them against the
' gdtbTENPO, gdtbSIIRE and gdtbTANTO tables. The two date boxes are filled from the shared
' mFrmMCalender dialog. In the grid, lookups write into the active cell and store the next column
' key in mstrNextFocus, which EnterEdit reads once and clears. Every accepted cell is copied into
' the 1-based gudtMeisai array, whose index is the grid row plus one, and the totals are then
' recomputed.
Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form

#Region "定数・管理テーブル"

#End Region

#Region "ヘッダー Function"
    '------------------------------------------
    '機能：ヘッダー項目の入力チェック
    '引数：void
    '戻値：True:NG  False:OK
    '備考：
    '   作成[2007.12.06]
    '------------------------------------------
    Private Function fncCheck_HeddaKeyValue() As Boolean
        ' Stays empty unless a check fails, so the later blocks run only while no earlier error
        ' has been found.
        Dim strledMsg As String = ""
        ' Declared outside the loop so that, after Exit For, it still holds the index of the first
        ' empty control, which is then focused.
        Dim i As Integer
        'ヘッダー項目の入力チェック
        For i = KeyCtrl.店舗 To KeyCtrl.伝票番号
            ' 備考 is the one key field that is not checked.
            If i = KeyCtrl.備考 Then Continue For
            ' Only the first empty field in the range is reported, because Exit For stops the loop
            ' at it.
            If mctrlKey(i).Text = "" Then
                Select Case i
                    Case KeyCtrl.店舗 : strledMsg = "店舗番号の入力がありません"
                    Case KeyCtrl.仕入先 : strledMsg = "仕入先の入力がありません"
                    Case KeyCtrl.担当者 : strledMsg = "担当者の入力がありません"
                    Case KeyCtrl.処理日付 : strledMsg = "処理日の入力がありません"
                    Case KeyCtrl.伝票日付 : strledMsg = "伝票日付の入力がありません"
                    Case KeyCtrl.伝票番号 : strledMsg = "伝票番号の入力がありません"
                End Select
                Exit For
            End If
        Next i
        ' When no field is empty, the loop has run past 伝票番号 and i is not used, because strledMsg
        ' is still empty.
        If strledMsg <> "" Then
            MessageBox.Show(strledMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        End If

        'マスターに登録されているか確認
        If "未登録" = fncGetNM_MyTable(gdtbTENPO, CInt(txtTenpo.Text)) Then
            ' i is set to the failing field so that the shared message block below can focus it.
            strledMsg = "店舗番号の登録がありません"
            i = KeyCtrl.店舗
        End If
        If strledMsg = "" Then
            If "未登録" = fncGetNM_MyTable(gdtbSIIRE, CInt(txtSiire.Text)) Then
                strledMsg = "仕入先の登録がありません"
                i = KeyCtrl.仕入先
            End If
        End If
        If strledMsg = "" Then
            If "未登録" = fncGetNM_MyTable(gdtbTANTO, CInt(txtTanto.Text)) Then
                strledMsg = "担当者番号の登録がありません"
                i = KeyCtrl.担当者
            End If
        End If

        '画面に入力を促すエラーメッセージを表示
        If strledMsg <> "" Then
            ' One message box serves all three master checks, and focus goes back to the field
            ' that failed.
            MessageBox.Show(strledMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mctrlKey(i).Focus()
            Return False
        Else
            '伝票番号項目が０であればリターン(明細チェックしない)***
            If CInt(mctrlKey(KeyCtrl.伝票番号).Text.Trim) = 0 Then
                Return False
            End If
        End If

        Return True

    End Function

    '------------------------------------------
    '機能：表題部項目のチェック後の背景色を戻す
    '引数：void
    '戻値：なし
    '備考：
    '   作成[2007.12.06]
    '------------------------------------------
    Private Function fncCheckHeddaRed(ByVal lbl As Label) As Boolean
        ' Returns False when either name label other than the one passed in is still red. For
        ' example, passing lblTenpoNM while lblSiireNM is red gives False.
        If lbl.Name <> "lblTenpoNM" And lblTenpoNM.BackColor = Color.Red Then Return False
        If lbl.Name <> "lblSiireNM" And lblSiireNM.BackColor = Color.Red Then Return False
        Return True

    End Function

    '------------------------------------------
    '機能：項目にフォーカスが来た時に解説を表示する
    '引数：
    '   sender,e
    '戻値：void
    '備考：
    '   作成[2007.12.27]
    '------------------------------------------
    Private Sub HeddaControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                                Handles txtBiko.GotFocus, txtSDate.GotFocus, _
                                                                txtDenp.GotFocus, txtDDate.GotFocus, txtTenpo.GotFocus, _
                                                                txtTanto.GotFocus, chkItaku.GotFocus, cboKUBUN.GotFocus, _
                                                                txtSiire.GotFocus
        ' The flag skips exactly one guide update and then resets itself, so the focus event after
        ' that one shows its guide again.
        If gblnFlgGuidMsg残す = True Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        Dim intIX As Integer = 0
        ' Each header control's Tag must hold a numeric index into gudt項目. A non-numeric Tag makes
        ' CInt throw.
        intIX = CInt(CType(sender, Control).Tag)
        ' The item's memo text becomes the guide message, shown with the same display call that
        ' the grid's EnterEdit uses.
        Me.CntFP.mcntFPstrMsg = gudt項目(intIX).strMemo1
        CntFP.cntsubFP_Disp(5)
    End Sub
#End Region

#Region "ヘッダー Control"
#Region "店舗番号"
    Private Sub txtTenpo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTenpo.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Home Then
            ' Master search mode 3 for stores, with lblTenpoNM passed in. A result of 0 or more is
            ' taken as the chosen code.
            Dim lngCD As Long = fnc検索ByMasterGet(3, lblTenpoNM)
            If -1 < lngCD Then
                txtTenpo.Text = lngCD.ToString
            Else
                ' When nothing is chosen, the name label is rebuilt from whatever code is typed,
                ' so it matches the text box.
                lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            End If
        End If
        ' Runs on every key, not only Home, unlike the staff field, which refreshes its label only
        ' after Home.
        lblTenpoNM.Refresh()
    End Sub

    Private Sub txtTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTenpoCD.Click, txtTenpo.DoubleClick
        ' Also fired by clicking lblTenpoCD, so this check stops a label click from changing a
        ' disabled store field.
        If txtTenpo.Enabled = False Then Exit Sub
        Dim lngCD As Long = fnc検索ByMasterGet(3, lblTenpoNM)
        If -1 < lngCD Then
            txtTenpo.Text = lngCD.ToString
            ' A successful pick moves on to the supplier field. A cancelled search leaves focus on
            ' the store field.
            txtSiire.Focus()
        Else
            lblTenpoNM.Text = fncGetNM_MyTable(gdtbTENPO, fncCheck_CInt(txtTenpo.Text))
            txtTenpo.Focus()
        End If
        lblTenpoNM.Refresh()
    End Sub

#End Region

#Region "仕入先"
    Private Sub txtSiire_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSiire.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Home Then
            ' Master search mode 8 for suppliers. The supplier info is refreshed below whether or
            ' not a code was picked.
            Dim lngCD As Long = fnc検索ByMasterGet(8, lblSiireNM)
            If -1 < lngCD Then
                txtSiire.Text = lngCD.ToString
            End If
            '仕入先情報表示-------------------------------------
            If fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then
                lblSiireNM.Text = "未登録"
                lblSOUGAKU.Text = ""
            End If
            '--------------------------------------------------------
        End If
    End Sub

    Private Sub txtSiire_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSiireCD.Click, txtSiire.DoubleClick
        ' Also fired by clicking lblSiireCD. A disabled supplier field ignores both the click and
        ' the double-click.
        If txtSiire.Enabled = False Then Exit Sub

        Dim lngCD As Long = fnc検索ByMasterGet(8, lblSiireNM)

        If -1 < lngCD Then
            txtSiire.Text = lngCD.ToString
        End If
        '仕入先情報表示-------------------------------------
        If fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then
            lblSiireNM.Text = "未登録"
            lblSOUGAKU.Text = ""
            txtSiire.Focus()
        Else
            txtTanto.Focus()
        End If
        '--------------------------------------------------------
    End Sub
#End Region

#Region "担当者"
    Private Sub txtTanto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanto.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Home Then
            ' Master search mode 14 for staff, following the same pattern as the store field.
            Dim lngCD As Long = fnc検索ByMasterGet(14, lblTantoNM)
            If -1 < lngCD Then
                txtTanto.Text = lngCD.ToString
            Else
                lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            End If
            lblTantoNM.Refresh()
        End If
    End Sub

    Private Sub txtTanto_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTantoCD.Click, txtTanto.DoubleClick
        If txtTanto.Enabled = False Then Exit Sub
        Dim lngCD As Long = fnc検索ByMasterGet(14, lblTantoNM)
        If -1 < lngCD Then
            txtTanto.Text = lngCD.ToString
            ' A successful pick moves on to the remarks field.
            txtBiko.Focus()
        Else
            lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, fncCheck_CInt(txtTanto.Text))
            txtTanto.Focus()
        End If
        lblTantoNM.Refresh()
    End Sub

#End Region

#Region "ComboBox Tenpo"
    Private Sub cboTenpo_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDown
        ' Widens the combo box by the name label's width while the list is open. DropDownClosed
        ' subtracts the same width, so the pair must stay matched.
        cboTenpo.Width += lblTenpoNM.Width
    End Sub
    Private Sub cboTenpo_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.DropDownClosed
        cboTenpo.Width -= lblTenpoNM.Width
        txtSiire.Focus()
    End Sub
    Private Sub cboTenpo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTenpo.SelectionChangeCommitted
        ' SelectedIndex is used as a row index into gdtbTENPO, so the combo items must be in the
        ' same order as the table rows.
        txtTenpo.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("CD").ToString
        lblTenpoNM.Text = gdtbTENPO.Rows(cboTenpo.SelectedIndex).Item("NM").ToString
    End Sub
#End Region

#Region "ComboBox Siire"
    Private Sub cboSiire_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.DropDown
        ' Same widen-and-restore pairing as the store combo box.
        cboSiire.Width += lblSiireNM.Width
    End Sub
    Private Sub cboSiire_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.DropDownClosed
        cboSiire.Width -= lblSiireNM.Width
        ' Closing the supplier list moves focus to the staff field, even when nothing new was
        ' committed.
        txtTanto.Focus()
    End Sub
    Private Sub cboSiire_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSiire.SelectionChangeCommitted
        ' Depends on the combo items being in the same order as the gdtbSIIRE rows.
        txtSiire.Text = gdtbSIIRE.Rows(cboSiire.SelectedIndex).Item("CD").ToString
        lblSiireNM.Text = gdtbSIIRE.Rows(cboSiire.SelectedIndex).Item("NM").ToString
        '仕入先情報表示-------------------------------------
        If fncGetSiireInfo(fncCheck_CInt(txtSiire.Text)) = False Then
            lblSiireNM.Text = "未登録"
            lblSOUGAKU.Text = ""
        End If
        '--------------------------------------------------------
    End Sub
#End Region

#Region "ComboBox Tanto"
    Private Sub cboTanto_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDown
        cboTanto.Width += lblTantoNM.Width
    End Sub
    Private Sub cboTanto_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.DropDownClosed
        cboTanto.Width -= lblTantoNM.Width
        txtBiko.Focus()
    End Sub
    Private Sub cboTanto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTanto.SelectionChangeCommitted
        ' Depends on the combo items being in the same order as the gdtbTANTO rows.
        txtTanto.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("CD").ToString
        lblTantoNM.Text = gdtbTANTO.Rows(cboTanto.SelectedIndex).Item("NM").ToString
    End Sub
#End Region

#Region "伝票日付"
    ''' <summary>カレンダーを表示し、選択された日付を yyyy/MM/dd で日付ボックスへセットする</summary>
    Private Sub subShowCalendar(ByVal ctl As Object)
        ' ctl must be an NnsTextBox. The callers pass either the event sender or txtSDate or
        ' txtDDate directly.
        Dim txtDate As NnsTextBox.NnsTextBox = DirectCast(ctl, NnsTextBox.NnsTextBox)

        '日付でない時は Date.MinValue になり、カレンダーは今日を表示する
        Date.TryParse(txtDate.Text, mFrmMCalender.mdtmInDate)
        ' mFrmMCalender is one shared dialog instance. Callers read mblnOutFlag right after this
        ' returns to decide whether to move focus.
        mFrmMCalender.ShowDialog()
        If mFrmMCalender.mblnOutFlag = True Then
            ' The date box is changed only when a date was confirmed. A cancel leaves the typed
            ' text as it is.
            txtDate.Text = Format(mFrmMCalender.mdtmOutDate, "yyyy/MM/dd")
        End If
    End Sub

    Private Sub txtSDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSDate.DoubleClick
        'カレンダーフォーム呼出し********
        Call subShowCalendar(sender)
        ' Focus moves on only after a date was chosen. After a cancel it stays in the date box.
        If mFrmMCalender.mblnOutFlag = True Then txtDDate.Focus()
        '********************************
    End Sub
    Private Sub lblSDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSDate.Click
        'カレンダーフォーム呼出し********
        Call subShowCalendar(txtSDate)
        If mFrmMCalender.mblnOutFlag = True Then txtDDate.Focus()
        '********************************
    End Sub
    Private Sub txtSDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSDate.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Home Then
            'カレンダーフォーム呼出し********
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag = True Then txtDDate.Focus()
            '********************************
        End If
    End Sub

#End Region

#Region "処理日付"
    Private Sub txtDDate_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDDate.DoubleClick
        'カレンダーフォーム呼出し********
        Call subShowCalendar(sender)
        ' The same confirm-then-advance pattern, moving on to the slip number field.
        If mFrmMCalender.mblnOutFlag = True Then txtDenp.Focus()
        '********************************
    End Sub
    Private Sub lblDDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDDate.Click
        'カレンダーフォーム呼出し********
        Call subShowCalendar(txtDDate)
        If mFrmMCalender.mblnOutFlag = True Then txtDenp.Focus()
        '********************************
    End Sub
    Private Sub txtDDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDDate.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Home Then
            'カレンダーフォーム呼出し********
            Call subShowCalendar(sender)
            If mFrmMCalender.mblnOutFlag = True Then txtDenp.Focus()
            '********************************
        End If
    End Sub

#End Region
#End Region

#Region "グリッド Control"
    Private Sub mrsMEISAI_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) _
                            Handles mrsMEISAI.CellNotify
        ' Grid rows are 0-based, while gudtMeisai is indexed from 1, hence the intRow + 1 below.
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex

        Select Case e.Name
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.ButtonClick
                ' Only cells whose editor is a ButtonEditor open the comment dialog, so button
                ' clicks in other cells are ignored.
                If TypeOf (mrsMEISAI.ActiveCell.Editor) Is GrapeCity.Win.ElTabelle.Editors.ButtonEditor Then
                    Dim objfrmCM As New frmCM(gdtbCM)
                    ' The dialog is preloaded with the row's current CM1 and CM2 values.
                    objfrmCM.txtCM1.Text = gudtMeisai(intRow + 1).intCM1.ToString
                    objfrmCM.txtCM2.Text = gudtMeisai(intRow + 1).intCM2.ToString
                    objfrmCM.ShowDialog()

                    ' The values are written back only when the dialog returns Yes. Any other
                    ' result discards the edits.
                    If objfrmCM.DialogResult = System.Windows.Forms.DialogResult.Yes Then
                        gudtMeisai(intRow + 1).intCM1 = fncCheck_CInt(objfrmCM.txtCM1.Text)
                        gudtMeisai(intRow + 1).intCM2 = fncCheck_CInt(objfrmCM.txtCM2.Text)

                    End If
                    objfrmCM.Dispose()
                End If
            Case GrapeCity.Win.ElTabelle.CellNotifyEvents.CheckBoxClick
                '削除チェック
                If CInt(mrsMEISAI.Item(intRow, "chkDelete").Value) = 0 Then
                    mrsMEISAI.Item(intRow, "chkDelete").Value = 1
                    gudtMeisai(intRow + 1).intchkDelete = 1
                Else
                    mrsMEISAI.Item(intRow, "chkDelete").Value = 0
                    gudtMeisai(intRow + 1).intchkDelete = 0
                End If
                ' Totals are recomputed straight away, because a row's delete check changes what
                ' is counted.
                subTotal_Mrs()

        End Select
    End Sub

    Private Sub mrsMEISAI_EnterEdit(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MEnterEditEventArgs) Handles mrsMEISAI.EnterEdit
        ' Entering a cell clears the error flag that Validated sets.
        mblnFlgMrsNG = False

        ' A lookup leaves the target column in mstrNextFocus. It is applied here once and then
        ' cleared, so later edits are not redirected.
        If mstrNextFocus <> "" Then
            mrsMEISAI.ActiveCellKey = mstrNextFocus
            mstrNextFocus = ""
        End If

        ' Sets a guide message for each column key. An unlisted key keeps the previous message,
        ' which is still displayed below.
        Select Case mrsMEISAI.ActiveCellKey
            Case "CM"
                Me.CntFP.mcntFPstrMsg = "タグのコメント文を登録します。"
            Case "JAN"
                If gblnJanEnable = True Then
                    Me.CntFP.mcntFPstrMsg = "商品コードを入力して下さい。入力しない場合は自動付番されます。"
                Else
                    Me.CntFP.mcntFPstrMsg = "商品コードを入力して下さい。"
                End If
            Case "MAKER"
                Me.CntFP.mcntFPstrMsg = "ブランドコードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ でブランド一覧"
            Case "HINBAN"
                Me.CntFP.mcntFPstrMsg = "品番コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で同一品番の一覧"
            Case "BUMON"
                Me.CntFP.mcntFPstrMsg = "部門コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で部門一覧"
            Case "JAN_NM"
                Me.CntFP.mcntFPstrMsg = "商品名を入力して下さい。"
            Case "COLOR"
                If gblnColorNameType = True Then
                    Me.CntFP.mcntFPstrMsg = "カラー名称を入力して下さい。"
                Else
                    Me.CntFP.mcntFPstrMsg = "カラー番号を入力するか、shift ＋ ↑ ↓で 選択"
                End If
            Case "SIZE"
                If gblnSizeNameType = True Then
                    Me.CntFP.mcntFPstrMsg = "サイズ名称を入力して下さい。"
                Else
                    Me.CntFP.mcntFPstrMsg = "サイズ番号を入力するか、shift ＋ ↑ ↓で 選択"
                End If
            Case "TEIKA"
                Me.CntFP.mcntFPstrMsg = "定価を入力して下さい。"
            Case "KOSU"
                Me.CntFP.mcntFPstrMsg = "数量を入力して下さい。"
            Case "DKIN"
                Me.CntFP.mcntFPstrMsg = "税抜の原単価を確認、入力して下さい。"
            Case "UKIN"
                Me.CntFP.mcntFPstrMsg = "税抜の売単価を確認、入力して下さい。"
            Case "UKINS"
                Me.CntFP.mcntFPstrMsg = "税込の売単価を確認、入力して下さい。"
            Case "KISETU"
                Me.CntFP.mcntFPstrMsg = "季節コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で一覧"
            Case "TAG"
                Me.CntFP.mcntFPstrMsg = "タグ種別コードを入力して下さい。 Homeｷｰ 又は ﾀﾞﾌﾞﾙｸﾘｯｸ で一覧"
            Case "MAISU"
                Me.CntFP.mcntFPstrMsg = "タグの印刷枚数を確認、入力して下さい。"
            Case "chkDelete"
                ' The wording depends on genmMode. In new-slip mode the check means the row will
                ' not be registered, and otherwise it deletes the row.
                If genmMode = 処理Mode.新規 Then
                    Me.CntFP.mcntFPstrMsg = "この行を取り消す（登録しない）場合、チェックして下さい"
                Else
                    Me.CntFP.mcntFPstrMsg = "この行を削除する場合、チェックして下さい"
                End If
        End Select
        CntFP.cntsubFP_Disp(5)
    End Sub

    Private Sub mrsMEISAI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mrsMEISAI.KeyDown
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        ' ActiveMRowIndex is below zero after Shift+Tab out of the first row.
        If intRow < 0 Then Exit Sub  '先頭行で"Shift + Tab"ｷｰでのエラー回避***
        Select Case e.KeyCode
            ' The arrow keys have empty cases, so they pass through to the grid unchanged.
            Case Windows.Forms.Keys.Left
            Case Windows.Forms.Keys.Right
            Case Windows.Forms.Keys.Up
            Case Windows.Forms.Keys.Down

            Case Windows.Forms.Keys.Home
                ' A result of 0 or more marks Home as handled, so the grid does not act on it.
                ' Case Else returns -1, which lets the grid process Home itself.
                If -1 < fncShowMaster(False) Then
                    e.Handled = True
                End If
        End Select
    End Sub

    Private Sub mrsMEISAI_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.DoubleClick
        ' The result is ignored. Passing True turns on the mouse-position checks, so a
        ' double-click counts only over the lookup part of the column.
        fncShowMaster(True)
    End Sub

    ''' <summary>
    ''' Opens the lookup for the active column. Exit Function without a value returns 0, so a
    ''' skipped lookup still counts as handled for Home. Most columns set intMode and mstrNextFocus
    ''' and then share the search after the Select.
    ''' </summary>
    Private Function fncShowMaster(ByVal blnDoubleClick As Boolean) As Integer
        Dim rtn As Integer = -1
        Dim objCtrl As Object = Nothing
        Dim intMode As Integer
        Dim lngVal As Long

        ' An empty grid returns 0 before any column is looked at.
        If mrsMEISAI.MaxMRows <= 0 Then Return 0

        Select Case mrsMEISAI.ActiveCellKey
            Case "JAN"   '商品マスタ・・・マルチセレクトも可能**
                If blnDoubleClick = True Then
                    ' JAN double-clicks are accepted only within a range built from the MAKER
                    ' column bounds.
                    If mintMouseX < mintPosX1_mrsMAKER - 38 Or mintPosX2_mrsMAKER < mintMouseX Then Exit Function
                End If   '****

                ' frmG refers to the shared gFrmSyohn_Get dialog. Its input fields must be set
                ' before ShowDialog, because they keep values from earlier calls.
                Dim frmG As frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET = gFrmSyohn_Get
                frmG.mintInKaisya = gintIni会社
                ' When gintSyohnTenpoLock is 1, store 0 is passed instead of the header store
                ' code.
                If gintSyohnTenpoLock = 1 Then
                    '特定店舗にロックする
                    frmG.mintInTenpo = 0
                Else
                    frmG.mintInTenpo = fncCheck_CInt(txtTenpo.Text)
                End If
                frmG.mblnInColorNameType = gblnColorNameType
                frmG.mblnInSizeNameType = gblnSizeNameType
                frmG.mbln初期表示 = False

                ' Multi-select is offered only when gblnMultiSelect is on and the active row is
                ' the last one, so the picked items can be added as new rows.
                If gblnMultiSelect And mrsMEISAI.ActiveMRowIndex = mrsMEISAI.MaxMRows - 1 Then
                    frmG.mblnMultiSelect = True
                Else
                    frmG.mblnMultiSelect = False
                End If

                frmG.ShowDialog()
                Me.Refresh()

                If frmG.mblnOutFlag = True Then
                    If frmG.mblnMultiSelect = True Then  '※ 残り行数に達する場合はこの処理を行わない***
                        ' The selected codes come from gFrmSyohn_Get.mlstOutCD, which is the same
                        ' instance as frmG.
                        Call subAdd_MrsGrid(gFrmSyohn_Get.mlstOutCD)
                    Else
                        ' A single pick fills the JAN cell, and the next edit is sent to MAKER.
                        mrsMEISAI.ActiveCell.Text = frmG.mlngOutCD.ToString
                        mstrNextFocus = "MAKER"
                        mrsMEISAI.Focus()
                        mrsMEISAI.ActiveCellKey = mstrNextFocus
                    End If
                End If
                ' This clears only the local reference. The shared dialog stays in gFrmSyohn_Get.
                frmG = Nothing
                Return 0

            ' MAKER uses master search mode 9 and then moves to HINBAN through the shared search
            ' after the Select.
            Case "MAKER" : intMode = 9
                If blnDoubleClick = True Then
                    If mintPosX1_mrsMAKER > mintMouseX Or mintMouseX > mintPosX2_mrsMAKER Then Exit Function
                End If
                mstrNextFocus = "HINBAN"

            Case "HINBAN" '品番マスタ
                If blnDoubleClick = True Then
                    If mintPosX1_mrsHINBAN > mintMouseX Or mintMouseX > mintPosX2_mrsHINBAN Then Exit Function
                End If

                Dim strHINBAN As String = Trim(mrsMEISAI.ActiveCell.Text)
                ' The maker code is read from gudtMeisai rather than the grid, so it reflects the
                ' last accepted value for the row.
                Dim intMAKER As Integer = gudtMeisai(mrsMEISAI.ActiveMRowIndex + 1).intMAKER
                Dim intActiveRow As Integer = mrsMEISAI.ActiveMRowIndex
                Dim strSql As String    'SQL文
                Dim dtb品番マスタ As New DataTable     '品番マスタのデータテーブル
                Dim lngJan As Long = 0
                '-----[品番一覧検索]-----

                strSql = MakeSQLJanList(strHINBAN, intMAKER)
                ' FncSQL_DataTable_EXEC fills dtb品番マスタ, and its return value is treated as the
                ' number of rows.
                lngVal = gobjHACY.FncSQL_DataTable_EXEC(strSql, dtb品番マスタ)

                ' lngVal is treated as the hit count. Exactly one row takes its JAN directly, and
                ' more than one opens frmJanList. 0 or less leaves lngJan at 0, so focus moves on
                ' to BUMON with nothing filled.
                If lngVal = 1 Then
                    lngJan = CLng(dtb品番マスタ.Rows(0)("JAN"))
                ElseIf 1 < lngVal Then
                    Dim frmJanList As New frmJanList(strHINBAN, dtb品番マスタ)
                    frmJanList.ShowDialog()
                    Me.Refresh()

                    ' A zero or negative selection from the list leaves lngJan at 0, so nothing is
                    ' filled.
                    If 0 < frmJanList.glngSelectedJan Then
                        lngJan = frmJanList.glngSelectedJan
                    End If
                    frmJanList.Dispose()
                End If

                ' Without a product, focus goes on to BUMON. A found product overrides this with
                ' KOSU below.
                mstrNextFocus = "BUMON"

                If 0 < lngJan Then
                    mrsMEISAI.Item(intActiveRow, "JAN").Value = lngJan
                    Dim strErrMSG As String
                    ' fncCell_JAN returns an empty string on success. The supplier-mismatch
                    ' message returns -1 without a second message box.
                    strErrMSG = fncCell_JAN(intActiveRow, lngJan)
                    If strErrMSG = gstrMsg仕入先不一致 Then Return -1
                    If strErrMSG <> "" Then
                        ' When mblnChk_Cancel is set, the error is not shown, but the lookup still
                        ' fails with -1.
                        If mblnChk_Cancel = False Then
                            MessageBox.Show(strErrMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                        Return -1
                    End If

                    Call subDisp_MeisaiArray(intActiveRow)    'データを明細クラスにセット
                    Call subTotal_Mrs()
                    ' A row coloured Orange is recoloured GreenYellow once a product is found.
                    ' Rows of any other colour keep theirs.
                    If mrsMEISAI.MRows(intActiveRow).BackColor = Color.Orange Then
                        mrsMEISAI.MRows(intActiveRow).BackColor = Color.GreenYellow
                    End If
                    mstrNextFocus = "KOSU"
                End If
                mrsMEISAI.Focus()
                mrsMEISAI.ActiveCellKey = mstrNextFocus
                Return 0

            ' BUMON uses master search mode 5 and then moves to COLOR.
            Case "BUMON"
                If blnDoubleClick = True Then
                    If mintPosX1_mrsBUMON > mintMouseX Or mintMouseX > mintPosX2_mrsBUMON Then Exit Function
                End If
                intMode = 5
                mstrNextFocus = "COLOR"

            Case "COLOR"
                ' When colours are entered as names there is no code lookup, and the function
                ' exits returning 0.
                If gblnColorNameType = True Then
                    Exit Function
                End If
                If blnDoubleClick = True Then
                    If mintPosX1_mrsCOLOR > mintMouseX Or mintMouseX > mintPosX2_mrsCOLOR Then Exit Function
                End If
                ' COLOR uses mode 138 and SIZE uses mode 136, both only when values are entered as
                ' codes.
                intMode = 138
                mstrNextFocus = "SIZE"

            Case "SIZE"
                If gblnSizeNameType = True Then
                    Exit Function
                End If
                If blnDoubleClick = True Then
                    If mintPosX1_mrsSIZE > mintMouseX Or mintMouseX > mintPosX2_mrsSIZE Then Exit Function
                End If
                intMode = 136
                mstrNextFocus = "TEIKA"

            Case "KISETU"
                If blnDoubleClick = True Then
                    If mintPosX1_mrsKISETU > mintMouseX Or mintMouseX > mintPosX2_mrsKISETU Then Exit Function
                End If
                ' KISETU uses mode 133 and then moves to TAG.
                intMode = 133
                mstrNextFocus = "TAG"

            Case "TAG"
                If blnDoubleClick = True Then
                    If mintPosX1_mrsTAG > mintMouseX Or mintMouseX > mintPosX2_mrsTAG Then Exit Function
                End If
                ' The tag label list opens only when gblnJanEnable is set.
                If gblnJanEnable = False Then Exit Function
                frmLabelList.ShowDialog()
                Me.Refresh()
                ' A positive label number is written into the cell and the edit is ended. The raw
                ' gintOutLabel is returned even when it is zero or negative.
                If 0 < frmLabelList.gintOutLabel Then
                    mrsMEISAI.ActiveCell.Text = frmLabelList.gintOutLabel.ToString
                    mrsMEISAI.KeyAction(GrapeCity.Win.ElTabelle.MKeyAction.EndEdit)
                End If
                Return frmLabelList.gintOutLabel
            Case Else
                Return rtn
        End Select

        ' objCtrl is Nothing, so no name label is passed to the search, unlike the header lookups.
        rtn = fnc検索ByMasterGet(intMode, objCtrl)

        ' A result of 0 or more is written as the cell text, and focus moves to the column held in
        ' mstrNextFocus.
        If -1 < rtn Then
            mrsMEISAI.ActiveCell.Text = rtn.ToString
            mrsMEISAI.Focus()
            mrsMEISAI.ActiveCellKey = mstrNextFocus
        End If
        Return rtn
    End Function

    Private Sub mrsMEISAI_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) _
                                               Handles mrsMEISAI.LeaveCell
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        Dim blnMoveNow As Boolean = False
        Dim rtn As Integer

        ' Only an arrow-key move passes True (bln矢印key). Enter, Tab and mouse moves pass False, so
        ' a quantity entered on the last row adds a row.
        If e.MoveStatus = GrapeCity.Win.ElTabelle.MoveStatus.ArrowKey Then
            blnMoveNow = True
        End If

        '入力チェック
        rtn = fncCheckSet_MrsValue(sender, blnMoveNow)
        If rtn = 0 Then
            ' The accepted grid row is copied into gudtMeisai before the totals are recomputed,
            ' because subTotal_Mrs runs after it.
            Call subDisp_MeisaiArray(intRow)
            Call subTotal_Mrs()
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub mrsMEISAI_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrsMEISAI.Validated
        ' Always passes True, so leaving the grid is checked the same way as an arrow-key move.
        Dim blnMoveNow As Boolean = True
        Dim intRow As Integer = mrsMEISAI.ActiveMRowIndex
        If intRow < 0 Then Exit Sub

        '入力チェック
        If fncCheckSet_MrsValue(sender, blnMoveNow) >= 0 Then
            Call subDisp_MeisaiArray(intRow)
            Call subTotal_Mrs()
        Else
            ' With 5 rows, a failure on row index 3 (3 + 1 < 5) pulls focus back and sets
            ' mblnFlgMrsNG, while a failure on row index 4 does not. EnterEdit clears the flag
            ' again.
            If intRow + 1 < mrsMEISAI.MaxMRows Then
                mrsMEISAI.Focus()
                mblnFlgMrsNG = True
            End If
        End If

    End Sub
#End Region

End Class

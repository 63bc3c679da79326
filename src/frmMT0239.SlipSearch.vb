' Loads one order slip into the form and keeps the detail grid mrsMEISAI in step with the shared
' arrays gudtMeisai and gudtIniValue, whose element n+1 holds grid row n. fncGet_1伝票 and
' fncGetDenpCount both read the slip key from the header controls into gobjHACY.mudtKey before
' calling gobjHACY. After a successful fncGet_1伝票, sub表示_1伝票 copies the fetched lines into the
' grid and saves the shown key in mudtReadKey, which ChangeKeyValue later compares against. Search
' dialogs write their picks back into the header controls. subAdd_MrsGrid appends rows for a list
' of JAN codes and always leaves one blank row marked "*" at the bottom.
Imports GrapeCity.Win.ElTabelle
Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form

    Private Sub subAdd_MrsGrid(ByVal lstJan As List(Of Long))
        ' Column where the cursor lands after the add, on the first newly added row.
        Const cCOL数量 = 6
        Dim intR As Integer
        Dim intMaxRow As Integer

        ' The blank bottom row before any add; it becomes the first filled row. For example,
        ' MaxMRows 3 gives row 2.
        intMaxRow = mrsMEISAI.MaxMRows - 1
        Dim strMsg As String = ""
        ' Both arrays grow by the number of codes plus slack and keep existing lines; their index
        ' runs one above the grid row.
        ReDim Preserve gudtMeisai(mrsMEISAI.MaxMRows + lstJan.Count + 5)
        ReDim Preserve gudtIniValue(mrsMEISAI.MaxMRows + lstJan.Count + 5)

        For Each lngJan As Long In lstJan
            ' Each pass fills the current blank bottom row, which moves down one after each
            ' successful add.
            intR = mrsMEISAI.MaxMRows - 1
            ' Once the row limit is reached, the remaining codes are dropped and the cursor moves
            ' down one row.
            If gintMAX発注伝票行 <= intR Then
                strMsg = "登録は最大 " & gintMAX発注伝票行 & "行までです。  追加出来ません。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                mrsMEISAI.KeyAction(MKeyAction.Down)
                Exit For
            End If
            'JANｺｰﾄﾞの再設定
            mrsMEISAI.RowHeaders(intR, 0, 0).Caption = (intR + 1).ToString

            '初期値の再設定
            gudtMeisai(intR + 1).decKOSU = 1
            ' fncCell_JAN returns an error text for a code it cannot place. Any non-empty text
            ' stops this code and all later ones, and rows added earlier stay.
            strMsg = fncCell_JAN(intR, lngJan)
            If strMsg <> "" Then
                strMsg = strMsg & " 商品ｺｰﾄﾞ：" & lngJan.ToString & ControlChars.CrLf _
                    & "   　　　　登録を中止します。"
                MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit For
            End If

            '商品マスター表示
            subDisp_MeisaiArray(intR)
            ' Growing the grid creates the next blank row. This is skipped on an error, so the
            ' failed row stays the blank one.
            mrsMEISAI.MaxMRows += 1
        Next lngJan 'JANｺｰﾄﾞ繰り返し

        '空き行を追加
        mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
        mrsMEISAI.ActivePosition = New MPosition(intMaxRow, cCOL数量, 0)
    End Sub
    ''' <summary>
    ''' Returns True when the shop, supplier, processing date, division or slip number in
    ''' gobjHACY.mudtKey differs from the key last shown by sub表示_1伝票. The company field is not
    ''' compared.
    ''' </summary>
    Private Function ChangeKeyValue() As Boolean
        If gobjHACY.mudtKey.intTENPO = mudtReadKey.intTENPO _
         AndAlso gobjHACY.mudtKey.intSIIRE = mudtReadKey.intSIIRE _
         AndAlso gobjHACY.mudtKey.intS_DATE = mudtReadKey.intS_DATE _
         AndAlso gobjHACY.mudtKey.intKUBN = mudtReadKey.intKUBN _
         AndAlso gobjHACY.mudtKey.intDENP = mudtReadKey.intDENP Then

            Return False
        End If
        Return True
    End Function
    '   機能      ： すべてのJANｺｰﾄﾞから相当する部門コードが取得できるかを検査し、
    '               取得できない行がある場合は、その行番号を表示
    '   戻り値    ： エラーの時のその行番号
    '
    Private Function Check_JanBumon() As Integer
        Dim blnFlag As Boolean
        Dim intLine As Integer
        Dim intTENPO As Integer

        intTENPO = fncCheck_CInt(txtTenpo.Text)
        ' Each lookup array shrinks to a single slot, which serves as input and output for every
        ' lookup in the loop.
        ReDim gobjSYOHN.mudtSYOHN(0)
        ReDim gobjBumon.mudtBUMON(0)

        With gobjSYOHN
            ' Index 1 is grid row 0, so the loop covers the filled rows and stops short of the
            ' blank bottom row's slot. Lines marked deleted are skipped.
            For intLine = 1 To mrsMEISAI.MaxMRows - 1
                If gudtMeisai(intLine).intchkDelete = 0 Then
                    If 0 < gudtMeisai(intLine).lngJAN Then
                        .mudtSYOHN(0).mintKAISYA = gintIni会社
                        .mudtSYOHN(0).mintTENPO = intTENPO
                        .mudtSYOHN(0).mlngCD = gudtMeisai(intLine).lngJAN
                        blnFlag = .fnc商品_get()
                        If blnFlag Then
                            ' A product with a nonzero deletion date fails the same way as a
                            ' product that is not found.
                            If .mudtSYOHN(0).mintDELDATE <> 0 Then
                                'ﾃﾞｰﾀなしと見なす
                                blnFlag = False
                            End If
                        End If
                    Else
                        ' A line without a positive JAN skips the product lookup but still needs a
                        ' valid department.
                        blnFlag = True
                    End If
                    If blnFlag Then
                        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                        gobjBumon.mudtBUMON(0).mintCD = gudtMeisai(intLine).intBUMON
                        blnFlag = gobjBumon.fnc部門_get()
                    End If
                    If blnFlag = False Then
                        Return intLine
                    End If
                End If
            Next intLine
        End With

        ' 0 can mean no error because line numbers start at 1.
        Return 0
    End Function
    Private Function fncGet_1伝票() As Boolean
        Dim strMsg As String
        Dim blnFlag As Boolean

        fncGet_1伝票 = False
        strMsg = ""

        With gobjHACY
            .mintKaisya = gintIni会社

            With .mudtKey
                .intKAISYA = gintIni会社
                .intS_DATE = fncCheck_CInt(txtSDate.Text)
                .intTENPO = fncCheck_CInt(txtTenpo.Text)
                ' Combo index 0 maps to division 1; fnc検索_FrmDENP_GET applies the reverse mapping.
                .intKUBN = cboKUBUN.SelectedIndex + 1
                .intSIIRE = fncCheck_CInt(txtSiire.Text)
                .intDENP = fncCheck_CInt(txtDenp.Text)
            End With
            blnFlag = .FncHACYU_DATA_Get(0)
            If blnFlag Then
                ' A successful read with no detail lines counts as a missing slip. A failed read
                ' returns False without this message.
                If .mintM_Raed_Max <= 0 Then
                    strMsg = "この発注伝票はありません。" & ControlChars.CrLf _
                             & "    処理を中止します"

                    MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If
            Return blnFlag
        End With
    End Function
    Private Sub sub表示_1伝票()
        Dim blnFlag As Boolean

        gintReadMax = gobjHACY.mintM_Raed_Max
        ReDim gudtMeisai(gintReadMax + 5)
        ReDim gudtIniValue(gintReadMax + 5)
        ' Must run after fncGet_1伝票. The lines are copied from index 0, so the header values come
        ' from element 1, the first detail line.
        gobjHACY.mudtM.CopyTo(gudtMeisai, 0)

        With Me
            .chkItaku.Checked = gudtMeisai(1).intITAK <> 0
            .txtBiko.Text = gudtMeisai(1).strMEMO1
            ' An eight-digit date integer gets slashes after its fourth and sixth digits.
            .txtSDate.Text = Format(gobjHACY.mudtKey.intS_DATE, "0000/00/00")
            .txtDDate.Text = Format(gudtMeisai(1).intNDATE, "0000/00/00")
            .txtTanto.Text = gudtMeisai(1).lngTANTO.ToString
            .lblTantoNM.Text = fncGetNM_MyTable(gdtbTANTO, gudtMeisai(1).lngTANTO)
            .txtSiire.Text = gobjHACY.mudtKey.intSIIRE.ToString
            blnFlag = fncGetSiireInfo(gobjHACY.mudtKey.intSIIRE)
            ' If the supplier lookup fails, the label shows "未登録" in red, but the slip still
            ' loads.
            If blnFlag = False Then
                .lblSiireNM.Text = "未登録"
                .lblSiireNM.BackColor = Color.Red
            End If
        End With

        subDisp_MrsGrid(gintReadMax)
        subTotal_Mrs()
        ' Key controls are locked in delete mode, or when header updates are not allowed, so the
        ' shown key cannot be edited.
        If genmMode = 処理Mode.削除 Or gblnUpdateHedda = False Then
            With Me
                .cboKUBUN.Enabled = False
                .txtTenpo.Enabled = False
                .cboTenpo.Enabled = False
                .txtSiire.Enabled = False
                .cboSiire.Enabled = False
                .txtSDate.Enabled = False
                .txtDenp.Enabled = False
                .chkItaku.Enabled = False
            End With
        End If

        ' Saved so that ChangeKeyValue can detect later edits to the key.
        mudtReadKey = gobjHACY.mudtKey
        sub処理区分Fkey設定(genmMode)
        If genmMode = 処理Mode.変更 Then
            mrsMEISAI.Focus()
            ' In change mode, the cursor goes to the end of the grid, ready for new lines.
            mrsMEISAI.KeyAction(MKeyAction.Last)
            mrsMEISAI.KeyAction(MKeyAction.ControlEnd)
        Else
            If genmMode = 処理Mode.削除 Then
                With Me
                    .txtDDate.Enabled = False
                    .txtDenp.Enabled = False
                    ' In delete mode, the function keys switch to delete and focus moves to F12.
                    .CntFP.mcntFPstrMsg = " F12実行で、この伝票を削除します。"
                    .CntFP.cntsubFP_Disp(cFT.削除)
                    .CntFP.cntsubFP_Focus(cFN.F12)
                End With
            End If
        End If

    End Sub

    Private Function fnc検索_FrmDENP_GET() As Boolean
        With mobjDENP_Get
            .mcnnMate = gobjCommDB.mcnnMate

            .gintInMode = 1
            .gintInDenpNo = 33
            .gintInIKaisya = gintIni会社
            .gintIn区分 = cboKUBUN.SelectedIndex + 1
            ' A processing date of 0 is passed when gintS_DateMode is 0. IIf evaluates both
            ' branches, so the text box is converted either way.
            .gintIn処理日付 = CInt(IIf(gintS_DateMode = 0, 0, fncCheck_CInt(txtSDate.Text))) '20070612 変更
            .gintIn伝票日付 = 99999999
            .gintIn店舗 = fncCheck_CInt(txtTenpo.Text)
            .glngIn担当者 = 0
            .gintIn伝票番号 = 0
            .gintIn仕入先 = fncCheck_CInt(txtSiire.Text)

            mobjDENP_Get.ShowDialog()
            Me.Refresh()
            ' The header controls change only when the dialog reports a pick. Otherwise the
            ' function returns False and the controls stay as they were.
            If mobjDENP_Get.gblnOutFlag Then
                With mobjDENP_Get
                    cboKUBUN.SelectedIndex = .gintOut区分 - 1
                    txtSDate.Text = Format(.gintOut処理日付, "0000/00/00")
                    txtTenpo.Text = .gintOut店舗.ToString
                    txtDenp.Text = .gintOut伝票番号.ToString
                    txtSiire.Text = .gintOut仕入先.ToString()
                End With
                Return True
            End If
        End With
        Return False
    End Function
    Private Function fnc検索ByMasterGet(ByVal intMaster As Integer, Optional ByVal lblNM As Label = Nothing) As Long
        ' Returns -1 unless the dialog reports a pick.
        fnc検索ByMasterGet = -1
        With gFrmMs_Get
            ' Both condition slots are reset first, so settings from an earlier call do not carry
            ' over.
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0

            ' A negative number opens the same master as its absolute value; the sign only changes
            ' what happens after the pick. For example, -14 opens master 14.
            If intMaster < 0 Then
                .mintInMaster = intMaster * -1
            Else
                .mintInMaster = intMaster
            End If
            .mintInKaisya = gintIni会社
            Select Case .mintInMaster
                Case 3                      '仕入先ｱｸｾｽMSTより
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "店舗:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 999

                Case 5                      '部門 MF上
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "部門:"
                    .mlngInCond1_From = 0
                    .mlngInCond1_To = 9999

                Case 8                      '仕入先　MF上
                    .mblnInCond1_Flag = True
                    .mstrInCond1_Name = "仕入先:"
                    .mlngInCond1_From = 1
                    .mlngInCond1_To = 999999

                ' Codes 131, 136, 133 and 138 all open master 13 with sub-numbers 0, 6, 3 and 8.
                ' Only 131 also limits condition 1 to 100–199.
                Case 131    '分類マスター
                    .mintInMaster = 13
                    .mintInMasterSub = 0
                    .mlngInCond1_From = 100
                    .mlngInCond1_To = 199
                    .mlngInCond2_From = 0
                    .mlngInCond2_To = 0

                Case 136    '商品小計
                    .mintInMaster = 13
                    .mintInMasterSub = 6

                Case 133    '発注グループ
                    .mintInMaster = 13
                    .mintInMasterSub = 3

                Case 138    '品番対応表
                    .mintInMaster = 13
                    .mintInMasterSub = 8

            End Select
            ' The dialog is made taller when condition rows are shown.
            If .mblnInCond1_Flag Then
                .Height = 500
                If .mblnInCond2_Flag Then
                    .Height = 525
                End If
            End If
        End With

        ' mblnChk_Cancel is True only while the modal dialog is open.
        mblnChk_Cancel = True
        gFrmMs_Get.ShowDialog()
        mblnChk_Cancel = False

        With gFrmMs_Get
            If .mblnOutFlag Then
                Select Case intMaster
                    ' Writes the picked code into header item 8, then calls subTANTO_Get(True).
                    Case -14
                        CntHP.mcntHP_NAME(8) = .mlngOutCD.ToString
                        subTANTO_Get(True)
                    ' For these codes focus stays put. Any other code, including 131 and -14,
                    ' moves focus to the next control.
                    Case 9, 5, 133, 136, 138
                    Case Else
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                End Select
                fnc検索ByMasterGet = .mlngOutCD
                If Not lblNM Is Nothing Then
                    lblNM.Text = .mstrOutNM.TrimEnd
                End If
            End If
        End With

    End Function
    '   機能      ： 伝票の対象件数をカウントする
    Private Function fncGetDenpCount() As Integer

        ' Fills the key from the controls the same way as fncGet_1伝票, then returns
        ' FncHACYU_Check(False) for that key.
        gobjHACY.mintKaisya = gintIni会社

        With gobjHACY
            With .mudtKey
                .intKAISYA = gintIni会社
                .intS_DATE = fncCheck_CInt(txtSDate.Text)
                .intTENPO = fncCheck_CInt(txtTenpo.Text)
                .intKUBN = cboKUBUN.SelectedIndex + 1
                .intSIIRE = fncCheck_CInt(txtSiire.Text)
                .intDENP = fncCheck_CInt(txtDenp.Text)
            End With

            Return gobjHACY.FncHACYU_Check(False)
        End With
    End Function

    ''' <summary>
    ''' Container of String fields with no methods; the code above neither fills nor reads it.
    ''' </summary>
    Public Structure XmlData
        Public Xml名称 As String
        Public XmlTitle As String
        Public XmlMyPrinter As String
        Public Xml区分 As String
        Public Xml委託仕入 As String
        Public Xml店舗 As String
        Public Xml仕入先 As String
        Public Xml備考 As String
        Public Xml担当者 As String
        Public Xml処理日付 As String
        Public Xml伝票日付 As String
        Public Xml伝票番号 As String
        Public XmlMAKER As String
    End Structure

End Class

' Checks each edit in the multi-row detail grid mrsMEISAI, stores it in the per-row array
' gudtMeisai, and redraws a grid row from that array. fncCheckSet_MrsValue picks a branch from the
' active cell key and passes the harder cells to fncCell_HINBAN, fncCell_ITEM and the subCell_
' price routines. All of them map grid row n to gudtMeisai(n + 1), and they set mstrNextFocus to
' pick the next cell. The tax kind that fncCell_ITEM or fncCell_HINBAN sets decides which price
' field subCell_DKIN writes and which one subDisp_MeisaiArray shows. SetTagInfo fills one array
' entry with tag data from gobjTag, using the header key in gobjHACY.
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.ElTabelle

Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form

#Region "MACHI版_メンバー変数"

#End Region

    '********************************************************************************
    ' 機能      : ｼｰﾄ列になにの入力値チェック＆設定（MisarioNo#8_97以降 更新）
    ' 返り値    : 成功=0,ｴﾗｰ=-1
    ' 機能説明  : 
    ' 備考      : 
    ' 機能種別  : M
    ' 引き数    : sender  in  呼出子のオブジェクト
    '             bln矢印key    in  矢印キー判定
    '********************************************************************************
    Private Function fncCheckSet_MrsValue(ByVal sender As Object, ByVal bln矢印key As Boolean) As Integer
        ' Grid row index of the edit; its data lives in gudtMeisai(intMRow + 1), so grid row 0 is
        ' entry 1.
        Dim intMRow As Integer       ' 処理中のﾏﾙﾁｸﾞﾘｯﾄﾞ行
        Dim strIN As String
        Dim intIN As Integer
        Dim intJAN As Integer
        Dim intMAKER As Integer
        Dim intBUMON As Integer
        Dim intSIZENO As Integer
        Dim intKISETU As Integer
        Dim intCOLORNO As Integer
        Dim intTAGNO As Integer
        Dim strTAGSOUNO As String

        'ｼｰﾄ列の変更が発生した行を求める
        intMRow = mrsMEISAI.ActiveMRowIndex

        strIN = ""
        ' Row indexes start at 0, so with a limit of 99 an edit on row index 99 (the 100th row) is
        ' refused and the cursor moves one cell right.
        If intMRow >= gintMAX発注伝票行 Then
            strIN = "登録は最大 " & gintMAX発注伝票行 & "行までです。  追加出来ません。"
            MessageBox.Show(strIN, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            mrsMEISAI.KeyAction(MKeyAction.CellRight)
            Return -1
        End If
        ' Grows both arrays with 5 spare entries, so the entry for the last grid row and the one
        ' added in the KOSU branch both fit: with MaxMRows 10 and Length 10, the upper bound
        ' becomes 15.
        If gudtMeisai.Length <= mrsMEISAI.MaxMRows Then
            ReDim Preserve gudtMeisai(0 To mrsMEISAI.MaxMRows + 5)
            ReDim Preserve gudtIniValue(0 To mrsMEISAI.MaxMRows + 5)
        End If

        'ﾒｲﾝﾃｰﾌﾞﾙ
        Select Case mrsMEISAI.ActiveCellKey
            '1行目 JANｺｰﾄﾞ
            Case "JAN"
                ' Typing 0 clears a stored JAN and unlocks the code columns that fncCell_HINBAN
                ' locks. It returns 0 even when no JAN was stored.
                If mrsMEISAI.ActiveCell.Text = "0" Then
                    If gudtMeisai(intMRow + 1).lngJAN > 0 Then
                        gudtMeisai(intMRow + 1).lngJAN = 0
                        Call EnableMRow(intMRow, True)   '-- MRowのカラムをEnable

                        mstrNextFocus = "MAKER"
                    End If

                    Return 0
                End If

                ' A negative result rejects the code. mblnChk_Cancel is passed in so the tool can
                ' honour the same silent mode as the message boxes below.
                intJAN = fncCheckJAN_Tool(mrsMEISAI.ActiveCell.Text, mblnChk_Cancel)
                If intJAN < 0 Then Return -1

                ' Re-entering the stored JAN skips the lookup, so an arrow key over an unchanged
                ' cell does not reload the row.
                If gudtMeisai(intMRow + 1).lngJAN = CLng(mrsMEISAI.ActiveCell.Text) Then
                    Return 0
                End If

                '入力行からの内容をチェックする(関数はシステム全体使用:MTJANCDMT.VB)
                strIN = fncCell_JAN(intMRow, mrsMEISAI.ActiveCell.Value)
                ' fncCell_JAN returns an empty string on success. The supplier-mismatch text
                ' returns -1 without a box from this branch.
                If strIN = gstrMsg仕入先不一致 Then Return -1

                ' Any other non-empty return is an error text, shown only when mblnChk_Cancel is
                ' False.
                If Not strIN = "" Then
                    If Not mblnChk_Cancel Then
                        MessageBox.Show(strIN, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Return -1
                End If

                '次のﾌｫｰｶｽ位置を求める。
                mstrNextFocus = "KOSU"

            Case "MAKER"
                intMAKER = mrsMEISAI.ActiveCell.Value
                ' A blank (0) brand on the last grid row, left by an arrow key, is accepted so the
                ' trailing empty row does not block movement. A 0 entered any other way still goes
                ' to the lookup.
                If intMRow = mrsMEISAI.MaxMRows - 1 And intMAKER = 0 And bln矢印key = True Then
                    Return 0
                End If

                ' fncGetNM_MyTable returns the text 未登録 for a code missing from the table, and the
                ' brand is then refused.
                If "未登録" = fncGetNM_MyTable(gdtbMAKER, mrsMEISAI.ActiveCell.Value) Then
                    strIN = "このブランドコードは登録にありません。"
                    If Not mblnChk_Cancel Then
                        MessageBox.Show(strIN, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Return -1
                End If

                gudtMeisai(intMRow + 1).intMAKER = intMAKER

            ' Blank part number: accepted only on the last row by arrow key. Otherwise it fails
            ' with no message.
            Case "HINBAN"
                If Trim(mrsMEISAI.ActiveCell.Text) = "" Then
                    If intMRow = mrsMEISAI.MaxMRows - 1 And bln矢印key = True Then
                        Return 0
                    End If

                    Return -1
                End If

                ' fncCell_HINBAN returns 0 or -1. Any nonzero value is passed on as -1.
                intIN = fncCell_HINBAN(intMRow, Trim(mrsMEISAI.ActiveCell.Text))

                If intIN <> 0 Then Return -1

            Case "BUMON"
                intBUMON = mrsMEISAI.ActiveCell.Value

                ' Same trailing-row rule as MAKER.
                If intMRow = mrsMEISAI.MaxMRows - 1 And intBUMON = 0 And bln矢印key = True Then
                    Return 0
                End If

                ' An unchanged positive department returns early, so prices and tax kind are not
                ' worked out again.
                If gudtMeisai(intMRow + 1).intBUMON = intBUMON And intBUMON > 0 Then
                    Return 0
                End If

                ' Returns fncCell_ITEM's result directly, so the final Return 0 is not reached for
                ' this key.
                Return fncCell_ITEM(intMRow, intBUMON)

            Case "JAN_NM"
                ' Stored as typed, without Trim, unlike the colour and size names.
                gudtMeisai(intMRow + 1).strNAME = mrsMEISAI.ActiveCell.Text
            Case "COLOR"
                ' gblnColorNameType chooses free-text colour names or numeric codes checked
                ' against gdtbColor.
                If gblnColorNameType = True Then
                    gudtMeisai(intMRow + 1).strCOLONAME = Trim(mrsMEISAI.ActiveCell.Text)
                Else
                    ' Val reads the leading number, so the text "  12 : name" that
                    ' subDisp_MeisaiArray writes gives back 12.
                    intCOLORNO = Val(mrsMEISAI.ActiveCell.Text)

                    ' Code 0 is allowed without a lookup. An unknown code returns -1 with no
                    ' message and leaves the stored number unchanged.
                    If 0 = intCOLORNO OrElse "未登録" <> fncGetNM_MyTable(gdtbColor, intCOLORNO) Then
                        gudtMeisai(intMRow + 1).intCOLONO = intCOLORNO
                    Else
                        Return -1
                    End If
                End If
            Case "SIZE"
                ' Same two modes as COLOR, using gblnSizeNameType and gdtbSIZE.
                If gblnSizeNameType = True Then
                    gudtMeisai(intMRow + 1).strSIZENAME = Trim(mrsMEISAI.ActiveCell.Text)
                Else
                    intSIZENO = Val(mrsMEISAI.ActiveCell.Text)

                    If 0 = intSIZENO OrElse "未登録" <> fncGetNM_MyTable(gdtbSIZE, intSIZENO) Then
                        gudtMeisai(intMRow + 1).intSIZENO = intSIZENO
                    Else
                        Return -1
                    End If
                End If
            Case "TEIKA"
                ' One list price fills both the tag price and the line price. SetTagInfo also
                ' keeps these two equal.
                gudtMeisai(intMRow + 1).decTAGTEIKA = mrsMEISAI.ActiveCell.Value
                gudtMeisai(intMRow + 1).decTEIKA = mrsMEISAI.ActiveCell.Value

            Case "KOSU"
                gudtMeisai(intMRow + 1).decKOSU = mrsMEISAI.ActiveCell.Value
                ' In new-entry mode with JAN enabled, the first quantity also becomes the tag
                ' count unless a tag count was already set.
                If gblnJanEnable = True AndAlso gudtMeisai(intMRow + 1).decTAGKOSU = 0 And genmMode = 処理Mode.新規 Then
                    gudtMeisai(intMRow + 1).decTAGKOSU = gudtMeisai(intMRow + 1).decKOSU
                End If
                ' Quantity on the last grid row, confirmed with something other than an arrow key,
                ' adds a row. With MaxMRows 5, editing row 4 labels it "5", raises MaxMRows to 6
                ' and labels the new row 5 "*".
                If intMRow + 1 = mrsMEISAI.MaxMRows AndAlso mrsMEISAI.MaxMRows <= gintMAX発注伝票行 And bln矢印key = False Then
                    '行の後ろで、行追加の場合にもう１行追加する
                    mrsMEISAI.RowHeaders(intMRow, 0, 0).Caption = (intMRow + 1).ToString
                    mrsMEISAI.MaxMRows += 1

                    mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"
                End If

            Case "DKIN"
                ' The three price cells hand the work to routines that keep the paired tax-in and
                ' tax-out fields in step.
                Call subCell_DKIN(intMRow, mrsMEISAI.ActiveCell.Value)

            Case "UKIN"
                Call subCell_UKIN(intMRow, mrsMEISAI.ActiveCell.Value)

            Case "UKINS"
                Call subCell_UKINS(intMRow, mrsMEISAI.ActiveCell.Value)

            Case "KISETU"
                intKISETU = mrsMEISAI.ActiveCell.Value
                ' Season 0 means no season and is stored without a table lookup.
                If 0 = intKISETU Then
                    gudtMeisai(intMRow + 1).intKISETU = intKISETU
                    Return 0
                End If
                If "未登録" = fncGetNM_MyTable(gdtb季節, mrsMEISAI.ActiveCell.Value) Then
                    strIN = "この季節コードは登録にありません。"
                    If Not mblnChk_Cancel Then
                        MessageBox.Show(strIN, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                    Return -1
                End If

                gudtMeisai(intMRow + 1).intKISETU = intKISETU

            Case "TAG"
                intTAGNO = mrsMEISAI.ActiveCell.Value
                If 0 = intTAGNO Then
                    gudtMeisai(intMRow + 1).intLABELNO = 0
                    Return 0
                End If
                ' Label codes are checked against the layout list. Each entry is trimmed and read
                ' with Val, so " 3" matches tag 3. The first match is stored.
                For Each strTAGSOUNO In glstLayOut
                    If 0 < intTAGNO AndAlso intTAGNO = CInt(Val(Trim(strTAGSOUNO))) Then
                        gudtMeisai(intMRow + 1).intLABELNO = intTAGNO
                        Return 0
                    End If
                Next
                ' Reached only when no layout entry matched a positive code.
                strIN = "このラベルコードは登録にありません。"
                If Not mblnChk_Cancel Then
                    MessageBox.Show(strIN, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return -1

            Case "MAISU"
                ' Sheet count is written straight into the tag count, overriding the value copied
                ' from KOSU.
                gudtMeisai(intMRow + 1).decTAGKOSU = mrsMEISAI.ActiveCell.Value
        End Select
        Return 0
    End Function

    '********************************************************************************
    ' 機能      : MROWのカラムをEnable
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    ' 機能種別  : M
    ' 引き数    : intMRow       in      行数
    '             blnEnable     in      True false
    '********************************************************************************
    Private Sub EnableMRow(ByVal intMRow As Integer, ByVal blnEnable As Boolean)
        ' Brand, part number and department are toggled together, matching the lock that
        ' fncCell_HINBAN applies.
        mrsMEISAI(intMRow, "MAKER").Enabled = blnEnable
        mrsMEISAI(intMRow, "HINBAN").Enabled = blnEnable
        mrsMEISAI(intMRow, "BUMON").Enabled = blnEnable
        ' Enabling always unlocks JAN_NM and DKIN. Disabling locks them only in new-entry mode, so
        ' other modes leave those two as they were.
        If blnEnable = True Or genmMode = 処理Mode.新規 Then
            mrsMEISAI(intMRow, "JAN_NM").Enabled = blnEnable
            mrsMEISAI(intMRow, "DKIN").Enabled = blnEnable
        End If
        mrsMEISAI(intMRow, "COLOR").Enabled = blnEnable
        mrsMEISAI(intMRow, "SIZE").Enabled = blnEnable
        mrsMEISAI(intMRow, "TEIKA").Enabled = blnEnable
        mrsMEISAI(intMRow, "KISETU").Enabled = blnEnable
    End Sub

    '********************************************************************************
    ' 機能      : 品番入力値に対するチェック
    ' 返り値    : 成功=0,ｴﾗｰ=-1
    ' 機能説明  : 
    ' 備考      : 
    ' 機能種別  : M
    ' 引き数    : intMRow as Integer     in  行
    '             strHINBAN as String    in  
    '********************************************************************************
    Private Function fncCell_HINBAN(ByVal intMRow As Integer, ByVal strHINBAN As String) As Integer
        Dim intRtn As Integer
        Dim strIN As String

        strIN = ""
        ' The full-width check always shows its message, even when mblnChk_Cancel is set.
        If fncCheck_2ByteStr(strHINBAN) Then
            strIN = "全角文字は使用出来ません。"
            MessageBox.Show(strIN, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If

        ' Compares against the trimmed active cell text. An unchanged part number returns 0
        ' without calling CheckHinban again.
        If gudtMeisai(intMRow + 1).strHINBAN = Trim(mrsMEISAI.ActiveCell.Text) Then
            Return 0
        End If

        ' Stored before CheckHinban runs, so it stays whatever CheckHinban returns.
        gudtMeisai(intMRow + 1).strHINBAN = strHINBAN

        '品番から得られるデータをプログラム内の変数に設定

        intRtn = CheckHinban(strHINBAN, intMRow)

        'OKが押された時の動作
        If intRtn = 1 Then
            ' Tax kind 9 takes the department's purchase tax kind (mintSIRTAX) from a one-element
            ' lookup. A missing department fails with -1.
            If gudtMeisai(intMRow + 1).intTAXKUBN = 9 Then
                gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
                gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
                gobjBumon.mudtBUMON(0).mintCD = gudtMeisai(intMRow + 1).intBUMON
                If gobjBumon.fnc部門_get() Then
                    gudtMeisai(intMRow + 1).intTAXKUBN = gobjBumon.mudtBUMON(0).mintSIRTAX
                Else
                    strIN = "該当の部門コードの登録がありません。"
                    MessageBox.Show(strIN, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return -1
                End If
            End If

            ' When lblSOUGAKU shows a value, every taxable line is forced to kind 1. Only kind 2,
            ' tax-free, keeps its own kind.
            If lblSOUGAKU.Text.Trim() <> "" And gudtMeisai(intMRow + 1).intTAXKUBN <> 2 Then
                gudtMeisai(intMRow + 1).intTAXKUBN = 1
            End If

            ' The part has been accepted, so its code columns are locked. EnableMRow unlocks them
            ' again when the JAN is cleared.
            mrsMEISAI(intMRow, "MAKER").Enabled = False    'MAKERｶﾗﾑ入力不可
            mrsMEISAI(intMRow, "HINBAN").Enabled = False    'HINBANｶﾗﾑ入力不可
            mrsMEISAI(intMRow, "BUMON").Enabled = False    'BUMONｶﾗﾑ入力不可

            '次ﾌｫｰｶｽ位置作成
            mstrNextFocus = "JAN_NM" '商品名が入力可の場合

        End If

        ' Returns 0 unless a message above returned -1, including when CheckHinban gives a value
        ' other than 1.
        Return 0
    End Function

    '********************************************************************************
    ' 機能      : 部門入力値に対するチェック
    ' 返り値    : 成功=0,ｴﾗｰ=-1
    ' 機能説明  : 
    ' 備考      : 
    ' 機能種別  :M 
    ' 引き数    : intMRow as integer    in  行
    '             intBUMON as integer   in　部門 
    '********************************************************************************
    Private Function fncCell_ITEM(ByVal intMRow As Integer, ByVal intBUMON As Integer) As Integer
        Dim intRTN As Integer
        Dim strMSG As String
        Dim intDATE As Integer
        Dim intTAXKUBN As Integer

        ' Starts as failure. Only the accepted-department branch sets 0, and a message set later
        ' still brings it back to -1.
        intRTN = -1

        strMSG = ""

        ' The order date from txtSDate is passed to the tax helpers, so the tax is worked out as
        ' of that date.
        intDATE = fncCheck_CInt(txtSDate.Text)

        ' Loads a one-element request (company, department) that fnc部門_get fills in when the
        ' record exists.
        gobjBumon.mudtBUMON = New clsBUMON.mclsBUMON.Data(0) {}
        gobjBumon.mudtBUMON(0).mintKAISYA = gintIni会社
        gobjBumon.mudtBUMON(0).mintCD = intBUMON
        If gobjBumon.fnc部門_get() Then
            '委託区分の有効性チェック
            If chkItaku.Checked = True AndAlso gobjBumon.mudtBUMON(0).mintIKUBN = 0 Then
                strMSG = "委託商品ではありません。 登録出来ません。"
            ElseIf chkItaku.Checked = False AndAlso gobjBumon.mudtBUMON(0).mintIKUBN = 1 Then
                strMSG = "委託商品です。 登録出来ません。"
            Else
                gudtMeisai(intMRow + 1).intBUMON = intBUMON
                ' Department name is used as the item name only when no name is stored yet.
                If gudtMeisai(intMRow + 1).strNAME = "" Then
                    gudtMeisai(intMRow + 1).strNAME = gobjBumon.mudtBUMON(0).mstrNM
                End If

                intRTN = 0

                ' Same rule as fncCell_HINBAN: with lblSOUGAKU showing a value, any department
                ' that is not tax-free gets kind 1.
                If lblSOUGAKU.Text.Trim() <> "" And gobjBumon.mudtBUMON(0).mintSIRTAX <> 2 Then
                    intTAXKUBN = 1
                Else
                    intTAXKUBN = gobjBumon.mudtBUMON(0).mintSIRTAX
                End If

                With gudtMeisai(intMRow + 1)
                    .intTAXKUBN = intTAXKUBN
                    ' Recomputes the derived price from the kept one. Kind 0 keeps decDKIN and
                    ' derives decDKINS with fncGet税込額. Kind 1 keeps decDKINS and derives decDKIN
                    ' with fncGet税抜額. Kind 2 copies.
                    Select Case .intTAXKUBN
                        Case 0 '0込(税込方式) 単価保持(decDkinに保持)

                            .decDKINS = fncGet税込額(.decDKIN, gint端数処理, intBUMON, intDATE)

                        Case 1                '1抜(税抜方式) 単価保持(decDkington発注書)

                            .decDKIN = fncGet税抜額(.decDKINS, gint端数処理, intBUMON, intDATE)

                        Case 2              '2非(非課税) 単価保持(decDkington発注書)

                            .decDKIN = .decDKINS

                        Case Else

                            ' An unknown tax kind sets a message, so the check below returns -1
                            ' even though the department was already stored.
                            strMSG = "税区分データが不正です。  SIRTAX = " & .intTAXKUBN.ToString

                    End Select
                  
                End With
            End If
        Else
            strMSG = gstrMsg部門未登録
        End If

TheExit:
        ' Any message returns the cursor to BUMON so the user can fix the department.
        If strMSG <> "" Then
            If Not mblnChk_Cancel Then
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            intRTN = -1
            mrsMEISAI.ActiveCellKey = "BUMON"
        End If

        Return intRTN
    End Function

    ''' <summary>
    ''' Puts an entered purchase unit price into the field that the tax kind keeps, then derives the
    ''' other field. These are the same fields subDisp_MeisaiArray shows in DKIN.
    ''' </summary>
    Private Sub subCell_DKIN(ByVal intMRow As Integer, ByVal decDKINN As Decimal)
        Dim intDATE As Integer
        Dim strMSG As String

        intDATE = fncCheck_CInt(txtSDate.Text) '発注日付

        With gudtMeisai(intMRow + 1)
            Select Case .intTAXKUBN
                Case 0 '0込(税込方式) 単価保持(decDkinに保持)
                    ' An unchanged price exits early, so the derived tax-in price is not rounded
                    ' again.
                    If .decDKIN = decDKINN Then
                        Exit Sub
                    End If
                    .decDKIN = decDKINN
                    .decDKINS = fncGet税込額(.decDKIN, gint端数処理, .intBUMON, intDATE)

                Case 1                '1抜(税抜方式) 単価保持(decDkington発注書)
                    If .decDKINS = decDKINN Then
                        Exit Sub
                    End If
                    .decDKINS = decDKINN
                    .decDKIN = fncGet税抜額(.decDKINS, gint端数処理, .intBUMON, intDATE)
                Case 2              '2非(非課税) 単価保持(decDkington発注書)
                    ' Tax-free lines use one value for both fields.
                    .decDKINS = decDKINN
                    .decDKIN = decDKINN
                Case Else
                    strMSG = "税区分データが不正です。  TAXKUBN = " & .intTAXKUBN.ToString
                    MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Stores the entered selling price in decUKIN and checks it against decUKINS using the tax-in
    ''' amount fncGet税込額 gives for decUKIN. Kinds 0 and 1 are treated the same here.
    ''' </summary>
    Private Sub subCell_UKIN(ByVal intMRow As Integer, ByVal decUKINN As Decimal)
        Dim intDATE As Integer
        Dim decUKIN As Decimal
        Dim strMSG As String

        intDATE = fncCheck_CInt(txtSDate.Text) '発注日付
        With gudtMeisai(intMRow + 1)
            .decUKIN = decUKINN
            Select Case .intTAXKUBN
                Case 0, 1                '1抜(税抜方式) 単価保持(decDkington発注書)
                    decUKIN = fncGet税込額(.decUKIN, gint端数処理, .intBUMON, intDATE)
                Case 2              '2非(非課税) 単価保持(decDkington発注書)
                    decUKIN = decUKINN
                Case Else
                    strMSG = "税区分データが不正です。  TAXKUBN = " & .intTAXKUBN.ToString
                    MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
            End Select

            ' An empty (0) tax-in price is filled from the calculation. A price already set is
            ' never overwritten, only checked.
            If .decUKINS = 0 Then
                .decUKINS = decUKIN
            Else
                ' Warns when the gap reaches gintCheck差額. A threshold of 0 or less turns the
                ' warning off. With a threshold of 10, a stored 1,100 against a calculated 1,080
                ' gives a gap of 20 and a warning, and 1,100 is kept.
                If gintCheck差額 > 0 AndAlso Math.Abs(.decUKINS - decUKIN) >= gintCheck差額 Then
                    strMSG = "計算上の税込金額は  " & decUKIN.ToString("#,##0") & "  です。" & vbNewLine & _
                            "　　　　ご確認ください。"
                    MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Mirror of subCell_UKIN: stores the tax-in selling price and checks decUKIN against the
    ''' tax-out amount that fncGet税抜額 derives.
    ''' </summary>
    Private Sub subCell_UKINS(ByVal intMRow As Integer, ByVal decUKINN As Decimal)
        Dim intDATE As Integer
        Dim decUKINS As Decimal
        Dim strMSG As String

        intDATE = fncCheck_CInt(txtSDate.Text) '発注日付
        With gudtMeisai(intMRow + 1)
            .decUKINS = decUKINN
            Select Case .intTAXKUBN
                Case 0, 1                '1抜(税抜方式) 単価保持(decDkington発注書)
                    decUKINS = fncGet税抜額(.decUKINS, gint端数処理, .intBUMON, intDATE)
                Case 2              '2非(非課税) 単価保持(decDkington発注書)
                    decUKINS = decUKINN
                Case Else
                    strMSG = "税区分データが不正です。  TAXKUBN = " & .intTAXKUBN.ToString
                    MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
            End Select

            ' As in subCell_UKIN, only an empty tax-out price is filled. Otherwise the calculated
            ' value is just used for the gap warning.
            If .decUKIN = 0 Then
                .decUKIN = decUKINS
            Else
                If gintCheck差額 > 0 AndAlso Math.Abs(.decUKIN - decUKINS) >= gintCheck差額 Then
                    strMSG = "計算上の税抜金額は  " & decUKINS.ToString("#,##0") & "  です。" & vbNewLine & _
                             "　　　　ご確認ください。"
                    MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If

        End With
    End Sub

    '********************************************************************************
    ' 機能      : 配列の内容をﾒｲﾝsheetの1行に表示します。
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    ' 機能種別  : G
    ' 引き数    : intMRow As Integer   in  行
    '　機能説明 ： 画面の一覧に表示　、（）外貨対応共通処理項目修正
    '********************************************************************************
    Private Sub subDisp_MeisaiArray(ByVal intMRow As Integer)
        Dim ii As Integer
        Dim strNAME As String
        strNAME = ""
        ' The array is 1-based against the 0-based grid row.
        ii = intMRow + 1

        '-- JAN
        mrsMEISAI(intMRow, "JAN").Value = gudtMeisai(ii).lngJAN
        '-- ブランド
        mrsMEISAI(intMRow, "MAKER").Value = gudtMeisai(ii).intMAKER
        '-- 品番
        mrsMEISAI(intMRow, "HINBAN").Value = gudtMeisai(ii).strHINBAN
        '-- 部門
        mrsMEISAI(intMRow, "BUMON").Value = gudtMeisai(ii).intBUMON
        '- ２段目 左 JAN_NM ------------------------------------------------
        '- 取引先商品名
        mrsMEISAI(intMRow, "JAN_NM").Value = gudtMeisai(ii).strNAME
        '- 色
        If gblnColorNameType = True Then
            mrsMEISAI(intMRow, "COLOR").Value = gudtMeisai(ii).strCOLONAME
        Else
            strNAME = fncGetNM_MyTable(gdtbColor, gudtMeisai(ii).intCOLONO)
            ' In code mode the cell shows the code padded to 4 characters, then " : " and the
            ' name, such as "  12 : name". The looked-up name is also stored back into
            ' strCOLONAME.
            mrsMEISAI(intMRow, "COLOR").Value = gudtMeisai(ii).intCOLONO.ToString.PadLeft(4) & " : " & strNAME
            gudtMeisai(ii).strCOLONAME = strNAME

        End If

        '- サイズ
        If gblnSizeNameType = True Then
            mrsMEISAI(intMRow, "SIZE").Value = gudtMeisai(ii).strSIZENAME
        Else
            strNAME = fncGetNM_MyTable(gdtbSIZE, gudtMeisai(ii).intSIZENO)
            ' Same layout and name caching for the size.
            mrsMEISAI(intMRow, "SIZE").Value = gudtMeisai(ii).intSIZENO.ToString.PadLeft(4) & " : " & strNAME
            gudtMeisai(ii).strSIZENAME = strNAME
        End If
        ' - TICKET単価
        mrsMEISAI(intMRow, "TEIKA").Value = gudtMeisai(ii).decTEIKA
        '- 個数
        mrsMEISAI(intMRow, "KOSU").Value = gudtMeisai(ii).decKOSU

        ' Kind 1 shows decDKINS in DKIN, the field subCell_DKIN writes for that kind. Other kinds
        ' show decDKIN.
        If gudtMeisai(ii).intTAXKUBN = 1 Then '仕入単価（伝区区分が税抜の場合 2行目）
            '- 単価　仕入
            mrsMEISAI(intMRow, "DKIN").Value = gudtMeisai(ii).decDKINS
            '- 金額　仕入
            mrsMEISAI(intMRow, "DKEI").Value = fncRound(gudtMeisai(ii).decDKINS * gudtMeisai(ii).decKOSU, 0, gint小数端数計算)
        Else
            '- 単価　仕入
            mrsMEISAI(intMRow, "DKIN").Value = gudtMeisai(ii).decDKIN
            '- 金額　仕入
            mrsMEISAI(intMRow, "DKEI").Value = fncRound(gudtMeisai(ii).decDKIN * gudtMeisai(ii).decKOSU, 0, gint小数端数計算)
        End If

        '- 単価　売上
        mrsMEISAI(intMRow, "UKIN").Value = gudtMeisai(ii).decUKIN
        '- 金額　売上
        mrsMEISAI(intMRow, "UKEI").Value = fncRound(gudtMeisai(ii).decUKIN * gudtMeisai(ii).decKOSU, 0, gint小数端数計算)

        '- 単価　売上（売上金額税抜）
        mrsMEISAI(intMRow, "UKINS").Value = gudtMeisai(ii).decUKINS

        '- 季節
        mrsMEISAI(intMRow, "KISETU").Value = gudtMeisai(ii).intKISETU
        '- ラベルNo.
        mrsMEISAI(intMRow, "TAG").Value = gudtMeisai(ii).intLABELNO
        '- 枚数
        mrsMEISAI(intMRow, "MAISU").Value = gudtMeisai(ii).decTAGKOSU

        ' Margin rate is decDKIN × 100 / decUKIN, for example 600 × 100 / 1000 = 60. It is skipped
        ' when decUKIN is 0, which avoids a division by zero.
        If gudtMeisai(ii).decUKIN <> 0 Then
            '- 掛率
            '掛率計算だが、外貨対応で売上金額が外貨ベースになった為下記訂正
            mrsMEISAI(intMRow, "KAKERITU").Value = gudtMeisai(ii).decDKIN * 100 / gudtMeisai(ii).decUKIN
        End If

    End Sub
    '----------------------------------------------------------------------------------
    Private Function SetTagInfo(ByVal intIndex As Integer) As Boolean
        ' intIndex is an array index into gudtMeisai, not a grid row, so callers pass row + 1.
        Dim blnRTN As Boolean

        ' Clears the output fields read below, so values from an earlier call cannot carry into
        ' this row.
        gobjTag.mdecKOSU = 0
        gobjTag.mintHDATE = 0

        With gobjTag
            ' The tag key is built from the order header key in gobjHACY plus this line's intGYO.
            .mintKAISYA = gobjHACY.mudtKey.intKAISYA
            .mintS_DATE = gobjHACY.mudtKey.intS_DATE
            .mintTENPO = gobjHACY.mudtKey.intTENPO
            .mintDENPNO = 33            '★php
            .mintKUBN = 1
            .mintSIIRE = gobjHACY.mudtKey.intSIIRE
            .mintDENP = gobjHACY.mudtKey.intDENP
            .mintSEQ = .mintDENP
            .mintGYO = gudtMeisai(intIndex).intGYO
            .mintMGYO = 0
        End With

        ' The flag is cleared before the check, so it is reset even when the check fails.
        gudtMeisai(intIndex).intTAG_Flag = 0

        blnRTN = gobjTag.FncTAG_KOSU_Check()

        ' On failure the row's tag fields are left as they were.
        If Not blnRTN Then
            Return blnRTN
        End If

        gudtMeisai(intIndex).intLABELNO = gobjTag.mintLABELNO
        gudtMeisai(intIndex).decTAGKOSU = gobjTag.mdecKOSU
        gudtMeisai(intIndex).intCM1 = gobjTag.mintCM1
        gudtMeisai(intIndex).intCM2 = gobjTag.mintCM2
        gudtMeisai(intIndex).decTAGTEIKA = gobjTag.mdecTEIKA '円単価
        gudtMeisai(intIndex).decTEIKA = gobjTag.mdecTEIKA

        ' mintHDATE was cleared above, so a positive value comes from the check call. In that case
        ' the tag count is zeroed after it was copied.
        If gobjTag.mintHDATE > 0 Then
            gudtMeisai(intIndex).decTAGKOSU = 0
        End If

        Return blnRTN
    End Function
End Class

' Handles the detail lines of an order-entry form. Line data lives in the 1-based gudtMeisai array
' and is shown in the 0-based mrsMEISAI grid, so array index = grid row + 1. The grid has one more
' row than there are lines, and the loops skip that extra row by stopping at MaxMRows - 2.
' subDisp_MrsGrid fills the grid from the array, fncCell_JAN and CheckHinban load product master
' data into a line, and subTotal_Mrs sums the live lines into the footer labels. Before saving,
' CheckErrChar, CheckTagValue and the duplicate-HINBAN searches report the line at fault, and
' fncMake発注Data fills header keys and per-line fields and hands the array to gobjHACY. Each line's
' intJAN_Flag and intTAG_Flag carry state between these steps.
Option Explicit On

Imports System.Data.OracleClient
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.MultiRow
Imports GrapeCity.Win.BaseGrid
Imports GrapeCity.Win.BaseGrid.GcKeysConvert.SendKeys


Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form

    'メッセージOK/CANCEL
    '次の移動項目

    Private Sub subDisp_MrsGrid(ByVal intReadMax As Integer)                    'add 20200402
        ' Fills the grid from gudtMeisai(1..intReadMax), which must already be loaded; grid row
        ' i-1 shows element i. It also updates the array as it goes: intLine, strNAME and the
        ' JAN/TAG flags are rewritten.
        Dim i As Integer
        Dim intMRow As Integer
        Dim strColor As String = ""

        ' One row more than the data, so the last grid row stays empty for new entry; it gets the
        ' "*" header below.
        mrsMEISAI.MaxMRows = intReadMax + 1
        For i = 1 To intReadMax
            intMRow = i - 1
            With gudtMeisai(i)
                .intLine = i

                mrsMEISAI(intMRow, "JAN").Value = .lngJAN
                mrsMEISAI(intMRow, "HINBAN").Value = .strHINBAN
                mrsMEISAI(intMRow, "MAKER").Value = .intMAKER
                mrsMEISAI(intMRow, "BUMON").Value = .intBUMON

                ' The name is cleared first, so a line without a code, or whose product lookup
                ' fails, shows a blank name rather than an old one.
                .strNAME = ""
                ' A code above zero means the line came from existing data: its name is read from
                ' the product master, it is marked intJAN_Flag = 1 and the row is locked.
                If .lngJAN > 0 Then                                     '発注データで有ればセット
                    SetTagInfo(i)
                    gobjSYOHN.mintKaisya = gintIni会社
                    gobjSYOHN.mintTenpo = fncCheck_CInt(txtTenpo.Text)
                    gobjSYOHN.mlngCd = .lngJAN
                    If gobjSYOHN.fncSyohn_Check_NoDelete = True Then
                        .strNAME = gobjSYOHN.mstrSyohn_Name
                    End If
                    .intJAN_Flag = 1
                    EnableMRow(intMRow, False)
                End If

                mrsMEISAI(intMRow, "JAN_NM").Value = .strNAME

                If gblnColorNameType = True Then
                    'カラー名称の初期表示
                    mrsMEISAI(intMRow, "COLOR").Value = .strCOLONAME
                Else
                    ' With the name-type flag off, the cell shows the code right-aligned to four
                    ' characters followed by the looked-up name, e.g. code 12 gives "  12 : " and
                    ' then the name from gdtbColor.
                    strColor = fncGetNM_MyTable(gdtbColor, .intCOLONO)
                    mrsMEISAI(intMRow, "COLOR").Value = .intCOLONO.ToString.PadLeft(4) & " : " & strColor
                End If
                If gblnSizeNameType = True Then
                    'サイズ名称の初期表示
                    mrsMEISAI(intMRow, "SIZE").Value = .strSIZENAME
                Else
                    ' strColor is reused here to hold the size name.
                    strColor = fncGetNM_MyTable(gdtbSIZE, .intSIZENO)
                    mrsMEISAI(intMRow, "SIZE").Value = .intSIZENO.ToString.PadLeft(4) & " : " & strColor
                End If

                mrsMEISAI(intMRow, "TEIKA").Value = .decTEIKA
                mrsMEISAI(intMRow, "KOSU").Value = .decKOSU
                mrsMEISAI(intMRow, "UKIN").Value = .decUKIN
                ' Line totals are rounded to whole units with the mode in gint小数端数計算, e.g. UKIN
                ' 99.5 with KOSU 3 gives 298.5 before rounding.
                mrsMEISAI(intMRow, "UKEI").Value = fncRound(.decUKIN * .decKOSU, 0, gint小数端数計算)
                mrsMEISAI(intMRow, "UKINS").Value = .decUKINS

                mrsMEISAI(intMRow, "KISETU").Value = .intKISETU
                mrsMEISAI(intMRow, "TAG").Value = .intLABELNO
                mrsMEISAI(intMRow, "MAISU").Value = .decTAGKOSU

                ' Tax kind 1 shows DKINS and uses UKINS for the rate; other kinds use DKIN and
                ' UKIN. KAKERITU is the first times 100 over the second, e.g. 600 and 1000 give
                ' 60; with a zero divisor the rate cell is left as it was.
                If .intTAXKUBN = 1 Then
                    mrsMEISAI(intMRow, "DKIN").Value = .decDKINS
                    mrsMEISAI(intMRow, "DKEI").Value = fncRound(.decDKINS * .decKOSU, 0, gint小数端数計算)
                    If .decUKINS <> 0 Then
                        mrsMEISAI(intMRow, "KAKERITU").Value = .decDKINS * 100 / .decUKINS
                    End If

                Else
                    mrsMEISAI(intMRow, "DKIN").Value = .decDKIN
                    mrsMEISAI(intMRow, "DKEI").Value = fncRound(.decDKIN * .decKOSU, 0, gint小数端数計算)
                    If .decUKIN <> 0 Then
                        mrsMEISAI(intMRow, "KAKERITU").Value = .decDKIN * 100 / .decUKIN
                    End If
                End If

                ' A positive tag count sets intTAG_Flag = 1; a zero count leaves the flag
                ' unchanged.
                If .decTAGKOSU > 0 Then
                    .intTAG_Flag = 1
                End If
            End With
        Next i


        ' Marks the trailing empty row as the entry row.
        mrsMEISAI.RowHeaders(mrsMEISAI.MaxMRows - 1, 0, 0).Caption = "*"

        mstrNextFocus = ""
    End Sub

    Private Sub subTotal_Mrs()
        ' Sums quantity and extended amounts over the data rows, skipping lines whose intchkDelete
        ' is not 0. Prices come from the grid cells and quantities from the array, multiplied per
        ' line without rounding.
        Dim decGoukei_KOSU As Decimal
        Dim decGoukei_DKEI As Decimal
        Dim decGoukei_UKEI As Decimal
        Dim i As Integer
        Dim intMArray As Integer

        decGoukei_KOSU = 0
        decGoukei_DKEI = 0
        decGoukei_UKEI = 0

        ' Stopping at MaxMRows - 2 keeps the trailing entry row out of the totals.
        For i = 0 To mrsMEISAI.MaxMRows - 2
            intMArray = i + 1
            If gudtMeisai(intMArray).intchkDelete = 0 Then
                decGoukei_KOSU = decGoukei_KOSU + gudtMeisai(intMArray).decKOSU
                decGoukei_DKEI = decGoukei_DKEI + (CDec(mrsMEISAI(i, "DKIN").Value) * gudtMeisai(intMArray).decKOSU)
                ' For tax kind 1 the UKINS cell is used; the DKIN cell already holds DKINS for
                ' such lines, as subDisp_MrsGrid writes it.
                If gudtMeisai(intMArray).intTAXKUBN = 1 Then
                    decGoukei_UKEI = decGoukei_UKEI + (CDec(mrsMEISAI(i, "UKINS").Value) * gudtMeisai(intMArray).decKOSU)
                Else
                    decGoukei_UKEI = decGoukei_UKEI + (CDec(mrsMEISAI(i, "UKIN").Value) * gudtMeisai(intMArray).decKOSU)
                End If
            End If
        Next

        With Me
            ' Shown with thousands separators and no decimals.
            .lblTkosu.Text = Format(decGoukei_KOSU, "##,###,###,##0")
            .lblTDkei.Text = Format(decGoukei_DKEI, "##,###,###,##0")
            .lblTUkei.Text = Format(decGoukei_UKEI, "##,###,###,##0")
        End With
    End Sub

    Private Function fncMake発注Data(ByVal enmMode As 処理Mode) As Integer
        ' Prepares gobjHACY for saving: the header key comes from the form controls, then per-line
        ' fields are set for each data row. Returns 0, or -1 when an automatic product code cannot
        ' be obtained; in that case lines before the failing one are already changed and mudtM is
        ' not reassigned.
        Dim intRtn As Integer
        Dim i As Integer
        Dim intMRow As Integer
        Dim strMSG As String

        intRtn = 0
        intMRow = 0

        With gobjHACY
            .mudtKey.intTENPO = fncCheck_CInt(txtTenpo.Text)
            .mudtKey.intS_DATE = fncCheck_CInt(txtSDate.Text)
            ' The combo index is 0-based and the kind key 1-based, so the first entry becomes 1.
            .mudtKey.intKUBN = cboKUBUN.SelectedIndex + 1
            .mudtKey.intSIIRE = fncCheck_CInt(txtSiire.Text)
            .mudtKey.intDENP = fncCheck_CInt(txtDenp.Text)
            gudtMeisai(1).strMEMO1 = txtBiko.Text
        End With

        For intMRow = 0 To mrsMEISAI.MaxMRows - 2

            i = intMRow + 1
            ' intJAN_Flag is rebuilt here: 2 for a code generated now, 1 for an existing code when
            ' gblnSyohnFlag is False, otherwise 0. A zero code with gblnJanEnable off stays 0 with
            ' flag 0.
            gudtMeisai(i).intJAN_Flag = 0

            If gudtMeisai(i).lngJAN = 0 Then
                '自動診断機能でJANコードを新規登録
                If gblnJanEnable = True Then
                    gudtMeisai(i).lngJAN = fncGetNewJAN()
                    gudtMeisai(i).intJAN_Flag = 2
                    ' A zero from fncGetNewJAN means the code could not be obtained, and the whole
                    ' build stops with -1.
                    If gudtMeisai(i).lngJAN = 0 Then
                        strMSG = "商品コードの自動取得に失敗しました。"
                        MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        fncMake発注Data = -1
                        Exit Function
                    End If
                End If
            ElseIf gblnSyohnFlag = False Then

                '発注データで有れば更新しない
                gudtMeisai(i).intJAN_Flag = 1
            End If

            ' Header values are repeated on each line.
            gudtMeisai(i).intNDATE = fncCheck_CInt(txtDDate.Text)
            gudtMeisai(i).lngTANTO = fncCheck_CInt(txtTanto.Text)
            gudtMeisai(i).intITAK = IIf(chkItaku.Checked = True, 1, 0)
            gudtMeisai(i).intSIRTAX = gudtMeisai(i).intTAXKUBN
            ' intGENKA takes DKIN whatever the tax kind, replacing the value subSet_MeisaiArray
            ' copied from the product.
            gudtMeisai(i).intGENKA = gudtMeisai(i).decDKIN
            gudtMeisai(i).intHAKUBN = gint発注区分
            gudtMeisai(i).intHAHOU = gint発注方法

            ' Text fields are cut to fixed byte lengths: 30 for the name and 20 for the maker
            ' name.
            gudtMeisai(i).strNAME = fncTrimByteSize(gudtMeisai(i).strNAME, 30)
            gudtMeisai(i).strHINKUBNNM = fncGetNM_MyTable(gdtbMAKER, gudtMeisai(i).intMAKER)
            gudtMeisai(i).strHINKUBNNM = fncTrimByteSize(gudtMeisai(i).strHINKUBNNM, 20)    ''20250507
            gudtMeisai(i).strKISETUNM = fncGetNM_MyTable(gdtb季節, gudtMeisai(i).intKISETU)
            gudtMeisai(i).strBumonNm = fncGetNM_MyTable(gdtbBUMON, gudtMeisai(i).intBUMON)

            ' The tag flag is reset and becomes 2 only when codes can be generated and both the
            ' tag count and the label number are positive. Delete mode or a deleted line forces it
            ' back to 0, e.g. count 5 and label 3 on a deleted line give 0.
            gudtMeisai(i).intTAG_Flag = 0
            If gblnJanEnable = True And 0 < gudtMeisai(i).decTAGKOSU And 0 < gudtMeisai(i).intLABELNO Then
                gudtMeisai(i).intTAG_Flag = 2
            End If

            If genmMode = 処理Mode.削除 Or gudtMeisai(i).intchkDelete = 1 Then
                gudtMeisai(i).intTAG_Flag = 0
            End If

            gudtMeisai(i).intHINBAN_Flag = 0            '---発注データの場合、更新しない（0）
        Next

        ' Arrays are reference types: after this line mudtM and gudtMeisai refer to the same
        ' array.
        gobjHACY.mudtM = gudtMeisai

        fncMake発注Data = intRtn
    End Function

    Private Function fncCheckSameHINBAN(ByVal strHINBAN As String, ByVal intIn_MRow As Integer) As Integer
        ' Looks for another live line with the same HINBAN and returns its 0-based grid row, or -1
        ' if there is none. Row intIn_MRow itself is skipped, so a line never matches itself.
        Dim intRtn As Integer
        Dim intMRow As Integer
        Dim intMArray As Integer

        intRtn = -1
        For intMRow = 0 To mrsMEISAI.MaxMRows - 2
            intMArray = intMRow + 1
            If gudtMeisai(intMArray).intchkDelete = 0 Then
                If intIn_MRow <> intMRow Then
                    If strHINBAN = gudtMeisai(intMArray).strHINBAN Then
                        Return intMRow
                    End If
                End If
            End If
        Next
        Return intRtn
    End Function

    Private Function fncCheckSameHINBAN2(ByVal strHINBAN As String, ByVal intCneckGyo As Integer) As Integer

        ' Unlike fncCheckSameHINBAN, this searches only the lines before intCneckGyo and returns a
        ' 1-based array index. Deleted lines are ignored. With intCneckGyo of 1 or less the loop
        ' does not run and -1 is returned.
        For i As Integer = 1 To intCneckGyo - 1
            If strHINBAN = gudtMeisai(i).strHINBAN Then
                If gudtMeisai(i).intchkDelete = 0 Then

                    Return i
                End If
            End If
        Next

        Return -1
    End Function

    Private Function CheckTagValue() As Integer

        For cnt As Integer = 0 To mrsMEISAI.MaxMRows - 2
            Dim i As Integer = cnt + 1
            With gudtMeisai(i)
                If .intLABELNO = 0 AndAlso
                   .decKOSU > 0 AndAlso
                   .intchkDelete = 0 Then
                    Return i
                End If
            End With
        Next
        Return 0

    End Function

    Private Sub mrsMEISAI_MouseDown(sender As Object, e As MouseEventArgs) Handles mrsMEISAI.MouseDown
        ' Keeps the X coordinate of the last mouse press on the grid, relative to the grid, in
        ' mintMouseX.
        mintMouseX = e.X
    End Sub

    Private Function fncCell_JAN(ByVal intMRow As Integer, ByVal lngJAN As Long) As String

        ' Checks a product code typed on grid row intMRow and, if every check passes, copies the
        ' product into the line and locks the row. Returns "" on success, or else the message to
        ' show, so callers judge the result by whether the string is empty.
        Dim intMArray As Integer
        Dim intTenpo As Integer
        Dim strErr As String = ""

        Dim intChk_SIIRE As Integer, intWork_SIRTAX As Integer

        intTenpo = fncCheck_CInt(txtTenpo.Text)

        ' The line is marked 2 before any check. A failure below leaves it at 2, while success
        ' ends at 1 because subSet_MeisaiArray sets the flag last.
        gudtMeisai(intMRow + 1).intJAN_Flag = 2

        '入力された商品コードの存在チェック
        intMArray = 0                   '----コードでデータを検索
        ' A new one-element array serves as the search key; index 0 carries company, store and
        ' code.
        gobjSYOHN.mudtSYOHN = New clsSYOHN.mclsSYOHN.Data() {New clsSYOHN.mclsSYOHN.Data}
        With gobjSYOHN
            .mudtSYOHN(intMArray).mintKAISYA = gintIni会社
            .mudtSYOHN(intMArray).mintTENPO = intTenpo
            .mudtSYOHN(intMArray).mlngCD = lngJAN
            ' Checks apply only when the product is found. A code that is not in the product
            ' master is refused like a deleted one.
            If .fnc商品_get() Then
                '商品マスター存在チェック
                If .mudtSYOHN(0).mintDELDATE <> 0 Then
                    strErr = gstrMsg商品未登録
                    Return strErr
                End If
                '自動診断機能中(チェックしない時）
                '入力した仕入先と、商品Ｍの仕入先が一致しているかチェック（一致していなければエラー）
                intChk_SIIRE = IIf(.mudtSYOHN(0).mintSIIRE <> fncCheck_CInt(txtSiire.Text) AndAlso mblnChk_Cancel = False, 1, 0)
                ' A supplier mismatch counts only while mblnChk_Cancel is False. With
                ' gblnDiffSiire True the user is asked, with No as the default, and No refuses the
                ' code; with it False the mismatch is accepted without asking.
                If intChk_SIIRE = 1 AndAlso gblnDiffSiire = True Then
                    Dim i_retValue As Integer
                    i_retValue = System.Windows.Forms.MessageBox.Show(gstrMsg仕入先不一致, "確認", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
                    If i_retValue = System.Windows.Forms.DialogResult.No Then
                        strErr = gstrMsg仕入先不一致
                        Return strErr
                    End If
                End If

                ' The consignment checkbox must agree with the product's mintITAK: when checked, a
                ' value of 0 is refused; when unchecked, a value of 1 is refused.
                If chkItaku.Checked = True AndAlso .mudtSYOHN(0).mintITAK = 0 Then
                    strErr = "委託商品ではありません。 登録出来ません。"
                    Return strErr
                ElseIf chkItaku.Checked = False AndAlso .mudtSYOHN(0).mintITAK = 1 Then
                    strErr = "委託商品です。 登録出来ません。"
                    Return strErr
                End If
                With gobjBumon
                    ' The tax kind comes from the product's department record. A department not
                    ' found in the master refuses the code.
                    .mudtBUMON = New clsBUMON.mclsBUMON.Data() {New clsBUMON.mclsBUMON.Data}
                    .mudtBUMON(0).mintKAISYA = gintIni会社
                    .mudtBUMON(0).mintCD = gobjSYOHN.mudtSYOHN(0).mintBUMON
                    If .fnc部門_get() = False Then
                        strErr = gstrMsg部門未登録
                        Return strErr
                    End If
                    intWork_SIRTAX = .mudtBUMON(0).mintSIRTAX
                End With
                '相殺の税区分は必須ではないことに対応　20170401
                If (lblSOUGAKU.Text.Trim() <> "") And (intWork_SIRTAX <> 2) Then
                    ' When lblSOUGAKU shows text, any tax kind other than 2 becomes 1, e.g. 0
                    ' becomes 1, 3 becomes 1 and 2 stays 2. This happens before the range check,
                    ' so in that case the check cannot fail.
                    intWork_SIRTAX = 1
                End If

                ' Only 0, 1 and 2 pass.
                Select Case intWork_SIRTAX
                    Case 1, 2, 0
                        '変換後の税区分が０～２の範囲内かチェック
                        '特になにもしない！
                    Case Else
                        strErr = gstrMsg税区分不正
                        Return strErr
                End Select
                ' The converted tax kind is written back into the product record, so
                ' subSet_MeisaiArray stores it as intTAXKUBN.
                .mudtSYOHN(0).mintSIRTAX = intWork_SIRTAX
                Call subSet_MeisaiArray(intMRow, .mudtSYOHN(intMArray))
            Else
                strErr = gstrMsg商品未登録
                Return strErr
            End If
        End With

        '該当行保護
        Call EnableMRow(intMRow, False)
        Return ""

    End Function

    Private Sub subSet_MeisaiArray(ByVal intMRow As Integer, ByVal udtSYOHN As clsSYOHN.mclsSYOHN.Data)

        ' Copies a product record and the current header values into line intMRow + 1; fncCell_JAN
        ' calls it after all its checks pass.
        Dim intMArray As Integer

        intMArray = intMRow + 1
        With gudtMeisai(intMArray)
            .intLine = intMRow + 1
            .intNDATE = fncCheck_CInt(txtDDate.Text)
            .lngTANTO = fncCheck_CInt(txtTanto.Text)
            .intITAK = IIf(chkItaku.Checked = True, 1, 0)

            .intMAKER = udtSYOHN.mintMAKER
            .intBUMON = udtSYOHN.mintBUMON

            .lngJAN = udtSYOHN.mlngCD
            ' These order defaults are set only while intGYO is 0; a line with a nonzero intGYO
            ' keeps its TOKUBAI, order kind, order method and MEMO2.
            If .intGYO = 0 Then
                .intTOKUBAI = 0
                .intHAKUBN = gint発注区分
                .intHAHOU = gint発注方法
                .strMEMO2 = " "
            End If

            .intTAXKUBN = udtSYOHN.mintSIRTAX
            .intIRISUU = udtSYOHN.mdecIRISUU

            .decUKIN = udtSYOHN.mdecUKIN
            .decUKINS = udtSYOHN.mdecUKINS
            .decDKIN = udtSYOHN.mdecDKIN
            .decDKINS = udtSYOHN.mdecDKINS

            If .intLine = 1 Then
                .strMEMO1 = txtBiko.Text
            End If

            .intNDATE1 = 0
            .strHINBAN = udtSYOHN.mstrHINBAN

            .intCOLONO = udtSYOHN.mintCOLONO
            .intSIZENO = udtSYOHN.mintSIZENO
            .intKISETU = udtSYOHN.mintKISETU
            .intKIKAKCD1 = udtSYOHN.mintKIKAKCD1
            .intKIKAKCD2 = udtSYOHN.mintKIKAKCD2
            .intKIKAKCD3 = udtSYOHN.mintKIKAKCD3
            .intKIKAKCD4 = udtSYOHN.mintKIKAKCD4
            .intKIKAKCD5 = udtSYOHN.mintKIKAKCD5
            .intKIKAKCD6 = udtSYOHN.mintKIKAKCD6
            .intHINKUBN1 = udtSYOHN.mintHINKUBN1
            .intHINKUBN2 = udtSYOHN.mintHINKUBN2
            .intGENKA = udtSYOHN.mintGENKA
            .intPRES = udtSYOHN.mintPRES
            .intMGYO = 0
            '名称入力
            .strCOLONAME = udtSYOHN.mstrCOLOR
            .strSIZENAME = udtSYOHN.mstrSSIZE
            .intMPOS = 0
            .intSIZEPAT = 0
            ' The name is cut to 30 bytes, the same limit fncMake発注Data applies.
            .strNAME = fncTrimByteSize(udtSYOHN.mstrNM, 30)
            .intHINKUBN1 = 0
            .intHINKUBN2 = 0
            .decTEIKA = udtSYOHN.mdecTEIKA
            ' The tag price starts equal to TEIKA.
            .decTAGTEIKA = udtSYOHN.mdecTEIKA
            ' Marks the line as holding an existing product code, replacing the 2 set by
            ' fncCell_JAN.
            .intJAN_Flag = 1
        End With

    End Sub

    Private Function MakeSQLJanList(ByVal strHinban As String, ByVal intMaker As Integer) As String

        ' Builds, but does not run, a query for live products with the given HINBAN and maker for
        ' the entered supplier, lowest DKIN first. Values are written into the text directly, and
        ' NVL turns null columns into 0 or a space.
        Dim strSQL As String = ""
        Dim strWHERE As String = ""

        strSQL = " select "
        strSQL = strSQL & "   NVL(A.CD      ,0  ) as JAN   "
        strSQL = strSQL & "  ,NVL(A.DKIN    ,0  ) as DKIN  "
        strSQL = strSQL & "  ,NVL(A.UKIN    ,0  ) as UKIN  "
        strSQL = strSQL & "  ,NVL(A.TEIKA   ,0  ) as TEIKA "
        strSQL = strSQL & "  ,NVL(A.COLOR   ,' ') as COLOR "
        strSQL = strSQL & "  ,NVL(A.SSIZE   ,' ') as SSIZE "
        strSQL = strSQL & " from SYOHN A "

        strWHERE = " where "
        strWHERE = strWHERE & "       A.KAISYA  = " & gintIni会社
        strWHERE = strWHERE & "   and A.DELDATE = 0 "
        ' With gintSyohnTenpoLock 0 the entered store filters the rows; otherwise only store-0
        ' rows are searched.
        If gintSyohnTenpoLock = 0 Then
            strWHERE = strWHERE & "   and A.TENPO   = " & fncCheck_CInt(txtTenpo.Text).ToString
        Else
            strWHERE = strWHERE & "   and A.TENPO   = 0"

        End If
        ' Single quotes are doubled so the HINBAN stays one literal, e.g. O'B becomes 'O''B'.
        strWHERE = strWHERE & "   and A.HINBAN = '" & Replace(strHinban, "'", "''") & "'"
        strWHERE = strWHERE & "   and A.MAKER = " & intMaker.ToString
        strWHERE = strWHERE & "   and A.SIIRE = " & fncCheck_CInt(txtSiire.Text).ToString
        strSQL = strSQL & strWHERE
        strSQL = strSQL & " order by DKIN"

        Return strSQL
    End Function

    Public Function CheckHinban(ByVal strHinban As String, ByVal intMRow As Integer) As Integer
        ' Finds a live product matching HINBAN, the line's maker and the entered supplier, and
        ' copies its department, tax kind, name and prices into line intMRow + 1. Returns 1 when
        ' found, 0 when not found, and -1 when the query throws, after logging the SQL.
        Dim cmd As OracleCommand
        Dim dataReader As OracleDataReader = Nothing
        Dim intRtn As Integer = 0
        Dim strSQL As String = ""
        Dim strWHERE As String = ""

        cmd = New OracleCommand

        strSQL = " select "
        strSQL = strSQL & "   NVL(A.CD      ,0  ) as JAN   "
        strSQL = strSQL & "  ,NVL(A.NM      ,' ') as NM    "
        strSQL = strSQL & "  ,NVL(A.BUMON   ,0  ) as BUMON "
        strSQL = strSQL & "  ,NVL(A.SIRTAX  ,0  ) as SIRTAX"
        strSQL = strSQL & "  ,NVL(A.DKIN    ,0  ) as DKIN  "
        strSQL = strSQL & "  ,NVL(A.DKINS   ,0  ) as DKINS "
        strSQL = strSQL & "  ,NVL(A.UKIN    ,0  ) as UKIN  "
        strSQL = strSQL & "  ,NVL(A.UKINS   ,0  ) as UKINS "
        strSQL = strSQL & "  ,NVL(A.TEIKA   ,0  ) as TEIKA "
        strSQL = strSQL & " from SYOHN A "

        strWHERE = " where "
        strWHERE = strWHERE & "       A.KAISYA  = " & gintIni会社
        strWHERE = strWHERE & "   and A.DELDATE = 0 "
        If gintSyohnTenpoLock = 0 Then
            strWHERE = strWHERE & "   and A.TENPO   = :TENPO"
            ' The store parameter is added only in the branch whose text uses :TENPO, so the text
            ' and its parameters stay in step.
            cmd.Parameters.AddWithValue("TENPO", txtTenpo.Text)
        Else
            strWHERE = strWHERE & "   and A.TENPO   = 0"

        End If
        strWHERE = strWHERE & "   and A.HINBAN = :HINBAN"
        ' A Nothing HINBAN is bound as an empty string.
        cmd.Parameters.AddWithValue("HINBAN", If(strHinban, ""))
        ' The maker is read from the line itself, so it must be set on the line before this call.
        strWHERE = strWHERE & "   and A.MAKER = " & gudtMeisai(intMRow + 1).intMAKER.ToString
        strWHERE = strWHERE & "   and A.SIIRE = :SIIRE"
        cmd.Parameters.AddWithValue("SIIRE", txtSiire.Text)
        ' ROWNUM = 1 limits the result to one row; with no ORDER BY, any matching row may be the
        ' one returned.
        strWHERE = strWHERE & "   and ROWNUM = 1"

        strSQL = strSQL & strWHERE

        Try
            With cmd
                .CommandText = strSQL
                .Connection = gobjCommDB.mcnnMate
            End With

            dataReader = cmd.ExecuteReader()
            ' Fields are copied only on a hit; on a miss the line keeps its previous values.
            If dataReader.Read() Then
                intRtn = 1
                With dataReader
                    gudtMeisai(intMRow + 1).intBUMON = .Item("BUMON")
                    gudtMeisai(intMRow + 1).intTAXKUBN = .Item("SIRTAX")
                    gudtMeisai(intMRow + 1).strNAME = .Item("NM").ToString
                    gudtMeisai(intMRow + 1).decDKIN = .Item("DKIN")
                    gudtMeisai(intMRow + 1).decDKINS = .Item("DKINS")
                    gudtMeisai(intMRow + 1).decUKIN = .Item("UKIN")
                    gudtMeisai(intMRow + 1).decUKINS = .Item("UKINS")
                    gudtMeisai(intMRow + 1).decTEIKA = .Item("TEIKA")
                End With

            End If

        Catch oraExcept As Exception
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            intRtn = -1
        Finally
            ' The reader is closed here whether the query succeeded or threw.
            If (dataReader IsNot Nothing) AndAlso (dataReader.IsClosed = False) Then
                dataReader.Close()
            End If
        End Try

        Return intRtn

    End Function

    Private Function CheckErrChar() As Integer

        ' Scans every data row, deleted ones included, for a comma or apostrophe in HINBAN, name,
        ' color name and size name, checked in that order. The first hit shows a warning naming
        ' the 1-based line and returns that line number; 0 means none was found.
        Dim c() As Char = {",", "'"}
        Dim intRow As Integer
        Dim strMSG As String = ""

        For iCnt As Integer = 0 To mrsMEISAI.MaxMRows - 2
            intRow = iCnt + 1
            If gudtMeisai(intRow).strHINBAN.IndexOfAny(c) > -1 Then
                strMSG = intRow.ToString & "行目の［ 品番 ］に使用出来ない文字（ , や ' ）が含まれています。　処理を中止します。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return intRow
            End If
            If gudtMeisai(intRow).strNAME.IndexOfAny(c) > -1 Then
                strMSG = intRow.ToString & "行目の［ 商品名称 ］に使用出来ない文字（ , や ' ）が含まれています。　処理を中止します。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return intRow
            End If
            If gudtMeisai(intRow).strCOLONAME.IndexOfAny(c) > -1 Then
                strMSG = intRow.ToString & "行目の［ カラー ］に使用出来ない文字（ , や ' ）が含まれています。　処理を中止します。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return intRow
            End If
            If gudtMeisai(intRow).strSIZENAME.IndexOfAny(c) > -1 Then
                strMSG = intRow.ToString & "行目の［ サイズ ］に使用出来ない文字（ , や ' ）が含まれています。　処理を中止します。"
                MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return intRow
            End If
        Next

        Return 0

    End Function


End Class

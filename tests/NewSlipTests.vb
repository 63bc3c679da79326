Imports GrapeCity.Win.ElTabelle

''' <summary>A new slip: detail lines, lookups, totals and F12 registration.</summary>
Public Class NewSlipTests

    ''' <summary>Types into the active cell key by key, then presses Enter; Nothing only presses Enter.</summary>
    Friend Shared Sub Cells(ByVal sheet As MultiRowSheet, ByVal ParamArray texts() As String)
        ' Each character goes through the sheet's OnKeyPress. Nothing skips the typing, so that
        ' cell is only passed over with Enter.
        For Each strText As String In texts
            If strText IsNot Nothing Then
                For Each c As Char In strText
                    CallProtected(sheet, "OnKeyPress", New KeyPressEventArgs(c))
                Next
            End If
            Press(sheet, Keys.Enter)
        Next
    End Sub

    ''' <summary>Starts the window, enters supplier 100 and an empty slip number: a new slip opens.</summary>
    Friend Shared Function StartSlip(Optional ByVal strSiire As String = "100") As frmMT0239
        Dim frm As frmMT0239 = StartForm()
        TypeInto(frm.txtSiire, strSiire)
        TypeInto(frm.txtDenp, "")
        ' An empty slip number with Enter takes the next number and opens a new slip. The sheet
        ' then gets the focus so later keys reach it.
        Press(frm.txtDenp, Keys.Enter)
        frm.mrsMEISAI.Focus()
        Return frm
    End Function

    <Fact>
    Public Sub TwoLines_ByCodeAndByBrandHinbanDepartment_AreRegisteredAndReadBack()
        Dim frm As frmMT0239 = StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        ' A fresh database gives 1001 first; the supplier box is locked and F12 is on once the
        ' slip is open.
        Assert.Equal("1001", frm.txtDenp.Text)
        Assert.False(frm.txtSiire.Enabled)
        Assert.True(frm.CntFP.mcntFPintF_FUNC(12))
        Assert.Equal("JAN", sheet.ActiveCellKey)

        ' line 1 by product code: the line fills and the cursor goes to the quantity
        Cells(sheet, "4901234567894")
        Assert.Equal("KOSU", sheet.ActiveCellKey)
        Assert.Equal("ブラウス", sheet(0, "JAN_NM").Value)
        Assert.False(sheet(0, "MAKER").Enabled)
        Cells(sheet, "2")
        ' Entering the quantity adds a blank line (MaxMRows becomes 2); the totals show 4,000 for
        ' two pieces.
        Assert.Equal(2, sheet.MaxMRows)
        Assert.Equal("2", frm.lblTkosu.Text)
        Assert.Equal("4,000", frm.lblTDkei.Text)

        ' line 2 by brand, 品番 and department, with no product code
        sheet.ActivePosition = New MPosition(1, 0, 0)
        ' The product code is skipped, then brand 1, 品番 NEW-1 and department 10 are entered. Three
        ' cells are passed over and four values follow, the cost 2500 among them. The totals
        ' become 3 pieces and 4,000 + 2,500 = 6,500.
        Cells(sheet, Nothing, "1", "NEW-1", "10", Nothing, Nothing, Nothing, "5000", "1", "2500", "5000")
        Assert.Equal("婦人服", sheet(1, "JAN_NM").Value)
        Assert.Equal(3, sheet.MaxMRows)
        Assert.Equal("3", frm.lblTkosu.Text)
        Assert.Equal("6,500", frm.lblTDkei.Text)

        ' Yes answers the confirmation that F12 opens; after registration the slip number and the
        ' sheet are emptied.
        Answer(DialogResult.Yes)
        Press(frm, Keys.F12)
        Assert.Contains("1001 を新規登録しました。", frm.CntFP.mcntFPstrMsg)
        Assert.Equal("", frm.txtDenp.Text)
        Assert.Equal(0, sheet.MaxMRows)

        Assert.Equal(2L, DbScalar("select count(*) from HACYM where DENP = 1001"))
        Assert.Equal(2L, CLng(DbScalar("select KOSU from HACYM where DENP = 1001 and JAN = 4901234567894")))
        Dim lngNewJan As Long = CLng(DbScalar("select JAN from HACYM where DENP = 1001 and HINBAN = 'NEW-1'"))
        ' The line with no product code gets a new code starting with "20", and a product record
        ' with its name is added.
        Assert.StartsWith("20", lngNewJan.ToString)
        Assert.Equal("婦人服", DbScalar("select NM from SYOHN where CD = " & lngNewJan))
        ' Department 10 takes the typed cost as without tax, so 2500 is stored with tax as 2750.
        Assert.Equal(2750L, CLng(DbScalar("select DKINS from HACYM where DENP = 1001 and HINBAN = 'NEW-1'")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub CostByTaxClass_IncludedExcludedAndNoTax()
        Dim frm As frmMT0239 = StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        ' department 10: class 0 (the typed cost is without tax), 20: class 1 (typed with tax), 30: class 2
        Cells(sheet, Nothing, "1", "T-0", "10", Nothing, Nothing, Nothing, "0", "1", "1000")
        sheet.ActivePosition = New MPosition(1, 0, 0)
        Cells(sheet, Nothing, "1", "T-1", "20", Nothing, Nothing, Nothing, "0", "1", "1100")
        sheet.ActivePosition = New MPosition(2, 0, 0)
        Cells(sheet, Nothing, "1", "T-2", "30", Nothing, Nothing, Nothing, "0", "1", "1000")

        ' gudtMeisai counts from 1: entry 1 is sheet row 0. Class 0 adds tax (1000 → 1100), class
        ' 1 takes it out (1100 → 1000) and class 2 keeps 1000 both ways.
        Assert.Equal(1000D, gudtMeisai(1).decDKIN)
        Assert.Equal(1100D, gudtMeisai(1).decDKINS)
        Assert.Equal(1000D, gudtMeisai(2).decDKIN)
        Assert.Equal(1100D, gudtMeisai(2).decDKINS)
        Assert.Equal(1000D, gudtMeisai(3).decDKIN)
        Assert.Equal(1000D, gudtMeisai(3).decDKINS)
        Assert.Empty(Messages)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Hinban_HomeListsTheMatchesToPickOne_TypedHinbanFillsTheLine()
        Dim frm As frmMT0239 = StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        ' Brand 1 is entered, then PT-200 is typed without Enter, so Home searches on the typed
        ' 品番.
        Cells(sheet, Nothing, "1")
        For Each c As Char In "PT-200"
            CallProtected(sheet, "OnKeyPress", New KeyPressEventArgs(c))
        Next
        OnDialog(Sub(f As Form)
                     Dim dlg As frmJanList = DirectCast(f, frmJanList)
                     Assert.Equal(2, dlg.dgvJanList.Rows.Count)
                     dlg.dgvJanList.CurrentCell = dlg.dgvJanList.Rows(1).Cells(0)
                     dlg.btn選択確定.PerformClick()
                 End Sub)
        Press(sheet, Keys.Home)
        Assert.Equal(4906789012318L, gudtMeisai(1).lngJAN)
        Assert.Equal("パンツ 黒", sheet(0, "JAN_NM").Value)
        Assert.Equal("KOSU", sheet.ActiveCellKey)

        Cells(sheet, "1")
        sheet.ActivePosition = New MPosition(1, 0, 0)
        ' A typed 品番 with brand 1 fills the line without a list. It locks the department cell and
        ' leaves the cursor on the name.
        Cells(sheet, Nothing, "1", "BL-001")
        Assert.Equal("ブラウス", gudtMeisai(2).strNAME)
        Assert.Equal(2200D, gudtMeisai(2).decDKINS)
        Assert.False(sheet(1, "BUMON").Enabled)
        Assert.Equal("JAN_NM", sheet.ActiveCellKey)
        Assert.Empty(Messages)
        frm.Close()
    End Sub

    <Fact>
    Public Sub BrandPickedWithHome_IsKeptForTheHinbanThatFollows()
        Dim frm As frmMT0239 = StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        ' Enter on an empty product code moves on to the brand cell.
        Press(sheet, Keys.Enter)
        Assert.Equal("MAKER", sheet.ActiveCellKey)
        ' Brand 2 is picked from the search opened by Home, and the cursor moves on to the 品番.
        PickRow(0, "2")
        Press(sheet, Keys.Home)
        Assert.Equal("HINBAN", sheet.ActiveCellKey)
        ' The 品番 typed after the pick still finds its product under brand 2.
        Cells(sheet, "SH-100")
        Assert.Equal(2, gudtMeisai(1).intMAKER)
        Assert.Equal("2", sheet(0, "MAKER").Text)
        Assert.Equal("シャツ", sheet(0, "JAN_NM").Value)
        Assert.Empty(Messages)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ProductSearch_MultiSelectOnLastRowAddsALineEach_CMButtonKeepsTwoComments()
        Dim frm As frmMT0239 = StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        OnDialog(Sub(f As Form)
                     Dim dlg As frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET = DirectCast(f, frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET)
                     Assert.True(dlg.mblnMultiSelect)
                     dlg.dgvList.ClearSelection()
                     dlg.dgvList.Rows(0).Selected = True
                     dlg.dgvList.Rows(1).Selected = True
                     dlg.btnOK.PerformClick()
                 End Sub)
        Press(sheet, Keys.Home)
        Assert.Equal(3, sheet.MaxMRows)
        Assert.Equal("ブラウス", sheet(0, "JAN_NM").Value)
        Assert.Equal("シャツ", sheet(1, "JAN_NM").Value)
        ' The third row's header shows "*" for the blank line added after the filled ones.
        Assert.Equal("*", sheet.RowHeaders(2, 0, 0).Caption)

        sheet.ActiveCellKey = "CM"
        OnDialog(Sub(f As Form)
                     Dim dlg As frmCM = DirectCast(f, frmCM)
                     Assert.Equal(2, dlg.lstCM.Items.Count)
                     dlg.txtCM1.Text = "2"
                     dlg.txtCM2.Text = "1"
                     dlg.btnOK.PerformClick()
                 End Sub)
        Press(sheet, Keys.Space)
        Assert.Equal(2, gudtMeisai(1).intCM1)
        Assert.Equal(1, gudtMeisai(1).intCM2)
        Assert.Empty(Messages)
        frm.Close()
    End Sub

    <Fact>
    Public Sub UnknownAndDeletedProduct_UnregisteredBrand_AndF12WithNoLine_AreRefused()
        Dim frm As frmMT0239 = StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI

        ' An unknown product code is refused, the cursor stays on it and the brand cell stays
        ' open.
        Answer()
        Cells(sheet, "4900000000009")
        Assert.Equal("JAN", sheet.ActiveCellKey)
        Assert.True(sheet(0, "MAKER").Enabled)

        Answer()
        Cells(sheet, "4904567890110")
        Assert.Equal("JAN", sheet.ActiveCellKey)

        Answer()
        ' Product code "0" brings no message, and the cursor moves to the brand; brand 9 is
        ' refused and the cursor stays there.
        Cells(sheet, "0", "9")
        Assert.Equal("MAKER", sheet.ActiveCellKey)

        ' leaving the sheet for F12 checks the brand once more
        Answer()
        Answer()
        Press(frm, Keys.F12)
        ' Messages keeps all five texts in the order the boxes opened.
        Assert.Equal(New String() {gstrMsg商品未登録, gstrMsg商品未登録, "このブランドコードは登録にありません。", "このブランドコードは登録にありません。", "データが完全に入力されていません。 処理を中止します。"}, Messages.ToArray())
        frm.Close()
    End Sub

End Class

Imports GrapeCity.Win.ElTabelle

''' <summary>Changing, deleting, searching and cancelling a slip.</summary>
Public Class ChangeSlipTests

    ''' <summary>Registers slip 1001 of supplier 100: line 1 product 4901234567894 × 2, line 2 shirt 4902345678905 × 1.</summary>
    Private Shared Function RegisterSlip() As frmMT0239
        Dim frm As frmMT0239 = NewSlipTests.StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        NewSlipTests.Cells(sheet, "4901234567894", "2")
        sheet.ActivePosition = New MPosition(1, 0, 0)
        NewSlipTests.Cells(sheet, "4902345678905", "1")
        ' This is set before F12 so that the confirmation raised while saving is answered Yes.
        Answer(DialogResult.Yes)
        Press(frm, Keys.F12)
        ' This empties what registration collected, so the later Messages(0) checks see only the
        ' messages of their own test.
        Messages.Clear()
        Return frm
    End Function

    ''' <summary>Fills the key of slip 1001 and presses Enter on the slip number.</summary>
    Private Shared Sub LoadSlip(ByVal frm As frmMT0239, ByVal strDenp As String)
        frm.txtSiire.Text = "100"
        frm.txtDenp.Text = strDenp
        Press(frm.txtDenp, Keys.Enter)
    End Sub

    <Fact>
    Public Sub Change_QuantityChangedAndLineChecked_AreWrittenBack()
        Dim frm As frmMT0239 = RegisterSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        Press(frm, Keys.F7)
        Assert.Equal("変更入力", frm.lbl処理区分.Text)
        LoadSlip(frm, "1001")
        ' There are 3 rows for the 2 saved lines: the sheet keeps one row beyond the lines, as the
        ' one-line slip below shows with 2 rows.
        Assert.Equal(3, sheet.MaxMRows)
        Assert.Equal("ブラウス", sheet(0, "JAN_NM").Value)
        Assert.Equal("3", frm.lblTkosu.Text)

        sheet.ActivePosition = New MPosition(0, 6, 0)
        NewSlipTests.Cells(sheet, "5")
        sheet.ActivePosition = New MPosition(1, 11, 0)
        Press(sheet, Keys.Space)
        Assert.Equal("5", frm.lblTkosu.Text)

        Answer(DialogResult.Yes)
        Press(frm, Keys.F12)
        Assert.Contains("1001 を変更登録しました。", frm.CntFP.mcntFPstrMsg)
        Assert.Equal(1L, DbScalar("select count(*) from HACYM where DENP = 1001"))
        Assert.Equal(5L, CLng(DbScalar("select KOSU from HACYM where DENP = 1001")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Change_WithAChangedKey_MovesTheSlip()
        Dim frm As frmMT0239 = RegisterSlip()
        Press(frm, Keys.F7)
        LoadSlip(frm, "1001")
        ' Overwriting the loaded slip number turns the save into a move: the header for 1001 is
        ' gone, and both lines now sit under 2000.
        frm.txtDenp.Text = "2000"
        Answer(DialogResult.Yes)
        Press(frm, Keys.F12)
        Assert.Contains("2000 を変更登録しました。", frm.CntFP.mcntFPstrMsg)
        Assert.Equal(0L, DbScalar("select count(*) from HACYH where DENP = 1001"))
        Assert.Equal(2L, DbScalar("select count(*) from HACYM where DENP = 2000"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Change_LoadsATaxClass1LineWhoseTaxIncludedPriceIsZero()
        Dim frm As frmMT0239 = NewSlipTests.StartSlip()
        Dim sheet As MultiRowSheet = frm.mrsMEISAI
        Answer()
        NewSlipTests.Cells(sheet, Nothing, "1", "T-1", "20", Nothing, Nothing, Nothing, "0", "1", "1100", "5000", "0")
        Answer(DialogResult.Yes)
        Press(frm, Keys.F12)
        Press(frm, Keys.F7)
        LoadSlip(frm, "1001")
        Assert.Equal(2, sheet.MaxMRows)
        ' gudtMeisai is read at index 1 for the slip's only line. After loading, the amount of
        ' 5000 is kept and the tax-included price stays 0, and a message about the computed
        ' tax-excluded amount is raised.
        Assert.Equal(5000D, gudtMeisai(1).decUKIN)
        Assert.Equal(0D, gudtMeisai(1).decUKINS)
        Assert.StartsWith("計算上の税抜金額は", Messages(0))
        frm.Close()
    End Sub

    <Fact>
    Public Sub SlipSearch_PicksTheSlip_AndDeleteRemovesIt()
        Dim frm As frmMT0239 = RegisterSlip()
        Press(frm, Keys.F8)
        Assert.Equal("削除入力", frm.lbl処理区分.Text)
        frm.txtSiire.Text = "100"
        ' The pick is set before F11, so the slip search that F11 opens returns slip 1001, which
        ' then loads with its 3 rows.
        PickRow(4, "1001")
        Press(frm, Keys.F11)
        Assert.Equal("1001", frm.txtDenp.Text)
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)

        Answer(DialogResult.Yes)
        Press(frm, Keys.F12)
        Assert.Contains("1001 を削除しました。", frm.CntFP.mcntFPstrMsg)
        Assert.Equal(0L, DbScalar("select count(*) from HACYH where DENP = 1001"))
        Assert.Equal(0L, DbScalar("select count(*) from HACYM where DENP = 1001"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub LoadingASlipThatIsNotThere_SaysSo_F3ClearsTheLines()
        Dim frm As frmMT0239 = RegisterSlip()
        Press(frm, Keys.F7)
        ' This is set before loading slip 999 so that the not-found message gets an answer; the
        ' lines stay empty.
        Answer()
        LoadSlip(frm, "999")
        Assert.StartsWith("この発注伝票はありません。", Messages(0))
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)

        LoadSlip(frm, "1001")
        Assert.Equal(3, frm.mrsMEISAI.MaxMRows)
        ' F3 empties the lines and the total and re-enables the slip-number box so a new key can
        ' be entered.
        Press(frm, Keys.F3)
        Assert.Equal(0, frm.mrsMEISAI.MaxMRows)
        Assert.Equal("0", frm.lblTkosu.Text)
        Assert.True(frm.txtDenp.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ChangeMode_AsksThePassword_WrongOneKeepsNewMode()
        Dim frm As frmMT0239 = StartForm(intChangePass:=1)
        ' A password is set before each F7. With the change password switched on, "1" is refused
        ' and the mode stays 新規入力, while "1234" is accepted.
        TypePassword("1")
        Press(frm, Keys.F7)
        Assert.Equal("新規入力", frm.lbl処理区分.Text)
        TypePassword("1234")
        Press(frm, Keys.F7)
        Assert.Equal("変更入力", frm.lbl処理区分.Text)
        Assert.True(frm.CntFP.mcntFPintF_FUNC(11))
        frm.Close()
    End Sub

End Class

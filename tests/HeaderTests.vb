''' <summary>Header entry: the jobs of the key area.</summary>
Public Class HeaderTests

    <Fact>
    Public Sub CodesShowNames_UnknownCodeShows未登録_DropdownPutsCodeAndName()
        ' StartForm is given no database path, so it makes a new temporary folder for the database
        ' and writes a settings file with staff 1 and processing store 99999.
        Dim frm As frmMT0239 = StartForm()
        TypeInto(frm.txtTenpo, "2")
        ' TypeInto only focuses the box and sets its text. The box is validated when the next
        ' TypeInto moves the focus away, so each name label is asserted one step after its own
        ' box.
        TypeInto(frm.txtSiire, "200")
        Assert.Equal("駅前店", frm.lblTenpoNM.Text)
        ' Leaving the supplier box with 200 fills three things: the supplier name, the tax label
        ' 内税 and the global gint発注区分, which becomes 2.
        TypeInto(frm.txtTanto, "3")
        Assert.Equal("大阪繊維", frm.lblSiireNM.Text)
        Assert.Equal("内税", frm.lblSOUGAKU.Text)
        Assert.Equal(2, gint発注区分)
        TypeInto(frm.txtBiko, "")
        Assert.Equal("鈴木一郎", frm.lblTantoNM.Text)
        ' Supplier 999 has no record: its name shows 未登録 and the tax label is emptied, checked
        ' once the staff box takes the focus.
        TypeInto(frm.txtSiire, "999")
        TypeInto(frm.txtTanto, "1")
        Assert.Equal("未登録", frm.lblSiireNM.Text)
        Assert.Equal("", frm.lblSOUGAKU.Text)

        frm.cboSiire.SelectedIndex = 0
        ' A SelectedIndex set from code does not raise SelectionChangeCommitted in WinForms, so
        ' the handler is called directly; index 0 puts code 100 and its name.
        CallProtected(frm.cboSiire, "OnSelectionChangeCommitted", EventArgs.Empty)
        Assert.Equal("100", frm.txtSiire.Text)
        Assert.Equal("東京衣料", frm.lblSiireNM.Text)

        ' the list opens widened; a click on an item (as Mono's own list takes it) and a close
        ' without a pick each give the combo its own width back, never less (at 0 its ▼ is gone)
        ' and the focus moves on to the next field
        Dim ctlNext() As Control = {frm.txtSiire, frm.txtTanto, frm.txtBiko}
        ' cboTenpo, cboSiire and cboTanto are paired by index with ctlNext, the box that should
        ' get the focus after each one.
        For intCbo As Integer = 0 To 2
            Dim cbo As ComboBox = {frm.cboTenpo, frm.cboSiire, frm.cboTanto}(intCbo)
            Dim intWidth As Integer = cbo.Width
            Dim intNarrowest As Integer = intWidth
            ' Every resize lowers intNarrowest, so a shrink below the start width is caught by the
            ' check after the loop, even if it lasts only a moment.
            AddHandler cbo.SizeChanged, Sub() intNarrowest = Math.Min(intNarrowest, cbo.Width)
            ' Passes 1 and 2 click an item; pass 3 closes the list without a pick.
            For intItem As Integer = 1 To 3
                cbo.Focus()
                cbo.DroppedDown = True
                Pump(50)
                Assert.True(cbo.Width > intWidth)
                If intItem < 3 Then
                    ' The dropdown list is read from a private field of Mono's ComboBox, because
                    ' clicking the combo itself does not reach its list.
                    Dim lst As Object = GetType(ComboBox).GetField("listbox_ctrl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(cbo)
                    ' The y position is 3 pixels below the top of row intItem, counting rows from
                    ' 0 at the top, so pass 1 aims at the second item and pass 2 at the third.
                    Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, cbo.ItemHeight * intItem + 3, 0)
                    ' Both down and up are sent because the list takes a click as the pair.
                    CallProtected(lst, "OnMouseDown", e)
                    CallProtected(lst, "OnMouseUp", e)
                Else
                    cbo.DroppedDown = False
                End If
                Pump(50)
                Assert.Equal(intWidth, cbo.Width)
                Assert.True(ctlNext(intCbo).Focused)
            Next
            Assert.Equal(intWidth, intNarrowest)
        Next
        ' The last pick in each combo was its third item, so the store is 3, the supplier is code
        ' 300 (委託商会) and the staff is 鈴木一郎.
        Assert.Equal("3", frm.txtTenpo.Text)
        Assert.Equal("委託商会", frm.lblSiireNM.Text)
        Assert.Equal("鈴木一郎", frm.lblTantoNM.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub MasterSearch_PickReturnsCodeAndName_BackReturnsNone()
        Dim frm As frmMT0239 = StartForm()
        ' The handler is queued before the key that opens the search. The timer hands it the modal
        ' window once that window opens, and it picks the row whose column 0 is "300".
        PickRow(0, "300")
        Press(frm.txtSiire, Keys.Home)
        Assert.Equal("300", frm.txtSiire.Text)
        Assert.Equal("委託商会", frm.lblSiireNM.Text)

        ' After the back button the store box keeps its start value 1 and its name.
        CloseDialog()
        Press(frm.txtTenpo, Keys.Home)
        Assert.Equal("1", frm.txtTenpo.Text)
        Assert.Equal("本店", frm.lblTenpoNM.Text)

        ' This pick matches on the name column (1); clicking the staff code label opens the
        ' search.
        PickRow(1, "鈴木一郎")
        CallProtected(frm.lblTantoCD, "OnClick", EventArgs.Empty)
        Assert.Equal("3", frm.txtTanto.Text)
        Assert.Equal("鈴木一郎", frm.lblTantoNM.Text)
        ' Messages stays empty only if no modal window appeared that nothing had queued for, since
        ' the timer records such windows as UNEXPECTED.
        Assert.Empty(Messages)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Calendar_PickedDateGoesIntoTheBox()
        Dim frm As frmMT0239 = StartForm()
        ' The calendar handler sets the date and confirms, so the box gets that date in yyyy/MM/dd
        ' form.
        OnDialog(Sub(f As Form)
                     Dim cal As frmMCalender.frmMCalender = DirectCast(f, frmMCalender.frmMCalender)
                     cal.calMonth.SetDate(New Date(2026, 12, 24))
                     cal.btnOK.PerformClick()
                 End Sub)
        Press(frm.txtSDate, Keys.Home)
        Assert.Equal("2026/12/24", frm.txtSDate.Text)

        ' When the calendar is left with its back button, the second date box still shows today.
        CloseDialog()
        CallProtected(frm.lblDDate, "OnClick", EventArgs.Empty)
        Assert.Equal(Format(Today, "yyyy/MM/dd"), frm.txtDDate.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub EmptySlipNumber_TakesNextNumber_AlsoAfterRestart_HeaderCheckNamesTheEmptyBox()
        Dim frm As frmMT0239 = StartForm()
        ' The answer is queued before Enter because the header check opens its message box while
        ' the key is being handled. The slip number 1001 is taken even though the supplier is
        ' empty.
        Answer()
        Press(frm.txtDenp, Keys.Enter)
        Assert.Equal("1001", frm.txtDenp.Text)
        Assert.Equal("仕入先の入力がありません", Messages(0))

        ' Emptying the box and pressing Enter again takes the next number, 1002.
        frm.txtDenp.Text = ""
        Answer()
        Press(frm.txtDenp, Keys.Enter)
        Assert.Equal("1002", frm.txtDenp.Text)
        frm.Close()

        Dim strDb As String = DbPath
        ' Passing the same database path keeps the counter across a restart, so the next number is
        ' 1003.
        frm = StartForm(strDb:=strDb)
        Answer()
        Press(frm.txtDenp, Keys.Enter)
        Assert.Equal("1003", frm.txtDenp.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub HeaderCheck_UnregisteredSupplierIsRefused()
        Dim frm As frmMT0239 = StartForm()
        ' The texts are set without focus moves, so only the check run by Enter looks at them.
        frm.txtSiire.Text = "999"
        frm.txtDenp.Text = "5"
        Answer()
        Press(frm.txtDenp, Keys.Enter)
        Assert.Equal("仕入先の登録がありません", Messages(0))
        ' After the refusal the supplier box stays open for input and F12 stays off.
        Assert.True(frm.txtSiire.Enabled)
        Assert.False(frm.CntFP.mcntFPintF_FUNC(12))
        frm.Close()
    End Sub

    <Fact>
    Public Sub StaffChange_RightPasswordChangesStaff_WrongOneKeepsTheOld()
        Dim frm As frmMT0239 = StartForm()
        ' The queued handlers serve the modal windows in the order they open: the staff list, the
        ' password, the message box, then one closed with its back button.
        PickRow(0, "2")
        TypePassword("1111")
        Answer()
        CloseDialog()
        ' ShiftKey is pressed before Shift+F1, as a keyboard sends it.
        Press(frm, Keys.ShiftKey)
        Press(frm, Keys.F1 Or Keys.Shift)
        Assert.Equal("パスワードが違います。担当者入力できません", Messages(0))
        ' A wrong password leaves staff 1 and header slot 9 unchanged.
        Assert.Equal(1L, glngIni担当者)
        Assert.Equal("山田太郎", frm.CntHP.mcntHP_NAME(9))

        PickRow(0, "2")
        TypePassword("5678")
        Press(frm, Keys.ShiftKey)
        Press(frm, Keys.F1 Or Keys.Shift)
        Assert.Equal(2L, glngIni担当者)
        Assert.Equal("佐藤花子", frm.CntHP.mcntHP_NAME(9))
        ' The level 5 comes with staff 2, not from the 9 in the settings file.
        Assert.Equal(5, gintIni担当Level)
        frm.Close()
    End Sub

    <Fact>
    Public Sub EnterAndUpMoveBetweenKeyFields_FocusShowsGuidance()
        Dim frm As frmMT0239 = StartForm()
        frm.txtTenpo.Focus()
        Press(frm.txtTenpo, Keys.Enter)
        Assert.Same(frm.txtSiire, frm.ActiveControl)
        Assert.StartsWith("仕入先コードを入力して下さい。", frm.CntFP.mcntFPstrMsg)
        Press(frm.txtSiire, Keys.Up)
        Assert.Same(frm.txtTenpo, frm.ActiveControl)
        Assert.StartsWith("店舗コードを入力して下さい。", frm.CntFP.mcntFPstrMsg)
        frm.Close()
    End Sub

End Class

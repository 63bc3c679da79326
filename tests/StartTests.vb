Imports System.IO

''' <summary>The start and the exit.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsHeaderAndMastersFromDatabase_F1WritesSettingsBack()
        ' Staff 2 is written to the settings file, and the header and staff label show that
        ' person's name.
        Dim frm As frmMT0239 = StartForm(lngStaff:=2)

        Assert.Equal("MT0239発注伝票入力", frm.Text)
        Assert.Equal("サンプル商事", frm.CntHP.mcntHP_NAME(1))
        Assert.Equal("2", frm.CntHP.mcntHP_NAME(8))
        Assert.Equal("佐藤花子", frm.CntHP.mcntHP_NAME(9))
        Assert.Equal("佐藤花子", frm.lblTantoNM.Text)
        Assert.Equal(3, frm.cboTenpo.Items.Count)
        Assert.Equal(3, frm.cboSiire.Items.Count)
        Assert.Equal(3, frm.cboTanto.Items.Count)
        Assert.Equal("本店", frm.lblTenpoNM.Text)
        Assert.Equal(Format(Today, "yyyy/MM/dd"), frm.txtSDate.Text)
        Assert.Equal("0", frm.lblTkosu.Text)
        Assert.True(frm.CntFP.mcntFPintF_FUNC(6))
        Assert.False(frm.CntFP.mcntFPintF_FUNC(12))

        ' F1 hides the window and writes the settings back. The staff level becomes 5 from the
        ' staff record instead of the 9 written by WriteSettings, and the CSV path is kept.
        Press(frm, Keys.F1)

        Assert.False(frm.Visible)
        Dim strIni As String = File.ReadAllText(IniPath)
        Assert.Contains("<Xml担当者>2</Xml担当者>", strIni)
        Assert.Contains("<Xml担当Level>5</Xml担当Level>", strIni)
        Assert.Contains("<XmlCSV_WRITE_PATHLast>/tmp/csv</XmlCSV_WRITE_PATHLast>", strIni)
    End Sub

    <Fact>
    Public Sub FixedProcessingStore_IsShownAndLocked()
        ' A processing store other than the default 99999 fills the store box with it and locks
        ' the box.
        Dim frm As frmMT0239 = StartForm(intProcTenpo:=2)
        Assert.Equal("2", frm.txtTenpo.Text)
        Assert.Equal("駅前店", frm.lblTenpoNM.Text)
        Assert.False(frm.txtTenpo.Enabled)
        frm.Close()
    End Sub

End Class

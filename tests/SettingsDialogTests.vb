Imports System.IO

''' <summary>The screen settings dialog frmMT0239_設定.</summary>
Public Class SettingsDialogTests

    <Fact>
    Public Sub Function17_Yes_SavesTheDefinition_AndTheKeyAreaShowsIt()
        Dim frm As frmMT0239 = StartForm()
        ' Row 4 column 0 holds the caption and row 1 column 1 the visible flag, "0" hiding it.
        OnDialog(Sub(f As Form)
                     Dim dlg As frmMT0239_設定 = DirectCast(f, frmMT0239_設定)
                     dlg.dgv項目.Rows(4).Cells(0).Value = "メモ:"      ' 備考 renamed
                     dlg.dgv項目.Rows(1).Cells(1).Value = "0"          ' 委託仕入 hidden
                     dlg.btnOK.PerformClick()
                 End Sub)
        ' The function key handler is called directly with key number 17.
        CallProtected(frm, "CntFP_cntFkey_Down", 17)

        Assert.Equal("メモ:", frm.lblBiko.Text)
        Assert.False(frm.chkItaku.Visible)
        Dim strXml As String = File.ReadAllText(ScreenXmlPath)
        Assert.Contains("<Xml備考>メモ:,0001,", strXml)
        Assert.Contains("<Xml委託仕入>委託仕入,0000,", strXml)

        ' Leaving with the exit button writes nothing, so the file equals the text saved before.
        OnDialog(Sub(f As Form) DirectCast(f, frmMT0239_設定).btnExit.PerformClick())
        CallProtected(frm, "CntFP_cntFkey_Down", 17)
        Assert.Equal(strXml, File.ReadAllText(ScreenXmlPath))
        frm.Close()
    End Sub

End Class

''' <summary>ラベルレイアウト一覧（Label\*.mllay）から ラベルNo. を選択する</summary>
Public Class frmLabelList
    Inherits System.Windows.Forms.Form

    '選択されたラベルNo.（0以下:選択なし）
    Public gintOutLabel As Integer = 0

    Friend WithEvents lstLabel As New ListBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnExit As New Button

    Public Sub New()
        With Me
            .Text = "ラベル一覧"
            .ClientSize = New Size(320, 300)
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            .StartPosition = FormStartPosition.CenterParent
            .KeyPreview = True
        End With
        lstLabel.SetBounds(8, 8, 304, 244)
        btnOK.SetBounds(8, 260, 96, 32) : btnOK.Text = "選択確定"
        btnExit.SetBounds(216, 260, 96, 32) : btnExit.Text = "戻る"
        Me.Controls.AddRange(New Control() {lstLabel, btnOK, btnExit})
    End Sub

    Private Sub frmLabelList_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' The result is reset and the list is rebuilt from glstLayOut each time the form is shown,
        ' so an earlier pick never carries over. The first entry is preselected when the list has
        ' any items.
        gintOutLabel = 0
        lstLabel.Items.Clear()
        For Each strFile As String In glstLayOut
            lstLabel.Items.Add(strFile)
        Next
        If lstLabel.Items.Count > 0 Then lstLabel.SelectedIndex = 0
        lstLabel.Focus()
    End Sub

    Private Sub frmLabelList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Enter and F12 both go through the OK handler; Escape and F1 close with gintOutLabel
            ' left at 0.
            Case Keys.Enter, Keys.F12 : btnOK.PerformClick()
            Case Keys.Escape, Keys.F1 : Me.Close()
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click, lstLabel.DoubleClick
        ' Both the OK button and a list double-click land here. With no selection, the form stays
        ' open and the result stays 0.
        If lstLabel.SelectedItem Is Nothing Then Exit Sub
        ' ファイル名の先頭の番号がラベルNo.（"  01 標準.mllay" → 1）
        gintOutLabel = CInt(Val(Trim(lstLabel.SelectedItem.ToString)))
        ' The form closes without setting a DialogResult, so the choice is carried only by
        ' gintOutLabel.
        Me.Close()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

End Class

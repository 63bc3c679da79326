''' <summary>タグのコメント文（その他名称 98）を２つまで指定する</summary>
Public Class frmCM
    Inherits System.Windows.Forms.Form

    Public WithEvents txtCM1 As New TextBox
    Public WithEvents txtCM2 As New TextBox
    Friend WithEvents lstCM As New ListBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnExit As New Button
    ''' <summary>
    ''' The comment box that a list double-click fills; it starts as txtCM1 and then follows
    ''' whichever of the two boxes last received focus.
    ''' </summary>
    Private mtxtLast As TextBox

    Public Sub New(ByVal dtbCM As DataTable)
        With Me
            .Text = "タグコメント"
            .ClientSize = New Size(360, 320)
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            .StartPosition = FormStartPosition.CenterParent
            ' KeyPreview lets the form's KeyDown handler see F12, Escape and F1 before the focused
            ' control does.
            .KeyPreview = True
        End With
        Dim lbl1 As New Label With {.Text = "コメント1 :", .AutoSize = True, .Location = New Point(8, 12)}
        Dim lbl2 As New Label With {.Text = "コメント2 :", .AutoSize = True, .Location = New Point(180, 12)}
        txtCM1.SetBounds(90, 8, 60, 24)
        txtCM2.SetBounds(262, 8, 60, 24)
        lstCM.SetBounds(8, 40, 344, 228)
        btnOK.SetBounds(8, 280, 96, 32) : btnOK.Text = "確定"
        btnExit.SetBounds(256, 280, 96, 32) : btnExit.Text = "戻る"
        Me.Controls.AddRange(New Control() {lbl1, txtCM1, lbl2, txtCM2, lstCM, btnOK, btnExit})

        If dtbCM IsNot Nothing Then
            For Each dtr As DataRow In dtbCM.Rows
                ' Each entry is the CD value right-aligned to four characters, then " : " and NM,
                ' for example "   7 : name"; the double-click handler reads the code back from
                ' this text. A Nothing table leaves the list empty.
                lstCM.Items.Add(dtr.Item("CD").ToString.PadLeft(4) & " : " & dtr.Item("NM").ToString)
            Next
        End If
        mtxtLast = txtCM1
    End Sub

    Private Sub txtCM_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCM1.Enter, txtCM2.Enter
        ' Tracking the last focused box means a double-click still knows its target after focus
        ' has moved to the list.
        mtxtLast = DirectCast(sender, TextBox)
    End Sub

    '一覧のダブルクリックで、直前に選んだコメント欄へコードをセット
    Private Sub lstCM_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCM.DoubleClick
        If lstCM.SelectedItem Is Nothing Then Exit Sub
        ' Val reads the leading number of "   7 : name", giving 7, and the box text is replaced
        ' with "7".
        mtxtLast.Text = CInt(Val(lstCM.SelectedItem.ToString)).ToString
    End Sub

    Private Sub frmCM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F12 : btnOK.PerformClick()
            Case Keys.Escape, Keys.F1 : btnExit.PerformClick()
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The buttons close the dialog with Yes for confirm or No for back, and the two comment
        ' boxes stay public for reading afterwards.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

End Class

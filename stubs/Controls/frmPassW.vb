' Stand-in for the password dialog FrmPassWard.frmPassW (checks the typed number against the company's SYSTM.PASSWD).
Namespace FrmPassWard

    Public Class frmPassW
        Inherits Form

        ''' <summary>The number typed (0 when closed with the back button).</summary>
        Public mintPassWord As Integer

        Public WithEvents txtPass As New TextBox
        Public WithEvents btnOK As Button
        Public WithEvents btnBack As Button

        Public Sub New()
            Text = "パスワード入力"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Size(300, 130)
            Dim lbl As New Label
            lbl.Text = "パスワード:"
            lbl.Location = New Point(16, 24)
            lbl.Size = New Size(90, 22)
            lbl.TextAlign = ContentAlignment.MiddleRight
            txtPass.Location = New Point(110, 24)
            txtPass.Size = New Size(160, 22)
            txtPass.PasswordChar = "*"c
            txtPass.MaxLength = 9
            txtPass.ImeMode = ImeMode.Off
            btnOK = MakeButton("btnOK", "OK", 40, 76)
            btnBack = MakeButton("btnBack", "戻る", 160, 76)
            Controls.AddRange(New Control() {lbl, txtPass, btnOK, btnBack})
            AcceptButton = btnOK
            CancelButton = btnBack
        End Sub

        ' each ShowDialog of a reused instance starts afresh
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then Prepare()
        End Sub

        Private Sub Prepare()
            mintPassWord = 0
            txtPass.Text = ""
            ActiveControl = txtPass
        End Sub

        Private Sub txtPass_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPass.KeyPress
            If Not Char.IsControl(e.KeyChar) AndAlso Not (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) Then e.Handled = True
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            mintPassWord = CInt(Val(txtPass.Text))
            DialogResult = If(mintPassWord = CompanyPassword(), DialogResult.Yes, DialogResult.No)
        End Sub

        Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
            mintPassWord = 0
            DialogResult = DialogResult.No
        End Sub

        ''' <summary>SYSTM.PASSWD of the company in the terminal settings; -1 when it cannot be read.</summary>
        Private Shared Function CompanyPassword() As Integer
            Try
                Dim db As New clsCommDB.mclsCommDB
                Dim dtb As DataTable = Query(db.mcnnMate, "SELECT PASSWD FROM SYSTM WHERE KAISYA = :KAISYA",
                                             "KAISYA", CInt(db.Xml初期設定.Xml会社))
                If dtb.Rows.Count = 0 OrElse IsDBNull(dtb.Rows(0)(0)) Then Return -1
                Return CInt(dtb.Rows(0)(0))
            Catch ex As Exception
                Return -1
            End Try
        End Function
    End Class

End Namespace

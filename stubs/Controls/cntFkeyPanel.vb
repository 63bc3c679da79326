' Stand-in for the function-key panel cntFkeyPanel.cntFkeyPanel (F1-F12 buttons, Shift layer 13-24, message line).
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        ''' <summary>Function number 1..24 pressed or clicked (only when enabled).</summary>
        Public Event cntFkey_Down(ByVal e As Integer)
        ''' <summary>The mouse entered (True) or left (False) the button of function i.</summary>
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal i As Integer)

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""

        Private ReadOnly mButtons(11) As Button
        Private ReadOnly mMsg As New Label
        Private mLayer As Integer   ' 0 = F1-F12 shown, 12 = Shift layer shown

        Public Sub New()
            SetStyle(ControlStyles.Selectable, True)
            Size = New Size(1012, 100)
            mMsg.BorderStyle = BorderStyle.Fixed3D
            mMsg.BackColor = Color.White
            mMsg.TextAlign = ContentAlignment.MiddleLeft
            mMsg.Location = New Point(2, 2)
            mMsg.Size = New Size(1004, 26)
            mMsg.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            Controls.Add(mMsg)
            For i As Integer = 0 To 11
                Dim b As New Button
                b.Tag = i + 1
                b.Size = New Size(76, 58)
                ' groups of four with a gap between them
                b.Location = New Point(6 + i * 80 + (i \ 4) * 20, 34)
                b.TabStop = False
                b.FlatStyle = FlatStyle.Standard
                AddHandler b.Click, AddressOf Button_Click
                AddHandler b.MouseEnter, AddressOf Button_MouseEnter
                AddHandler b.MouseLeave, AddressOf Button_MouseLeave
                mButtons(i) = b
                Controls.Add(b)
            Next
            mcntFP_Init()
        End Sub

        ' Focus() on the panel must take the form's focus (the control left is validated).
        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Dim f As Form = FindForm()
            If f IsNot Nothing AndAlso f.ActiveControl IsNot Me AndAlso Not ContainsFocusedChild() Then f.ActiveControl = Me
        End Sub

        Private Function ContainsFocusedChild() As Boolean
            For Each c As Control In Controls
                If c.Focused Then Return True
            Next
            Return False
        End Function

        ''' <summary>Clears every key (disabled, no caption, default colours) and the message.</summary>
        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mLayer = 0
            ShowLayer()
            mMsg.Text = ""
        End Sub

        ''' <summary>1 shows F1-F12, 2 shows the Shift layer 13-24; any other mode shows mcntFPstrMsg.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    mLayer = 0
                    ShowLayer()
                Case 2
                    mLayer = 12
                    ShowLayer()
                Case Else
                    mMsg.Text = mcntFPstrMsg
            End Select
            Refresh()
        End Sub

        Private Sub ShowLayer()
            For i As Integer = 0 To 11
                Dim n As Integer = mLayer + i + 1
                Dim b As Button = mButtons(i)
                b.Text = mcntFPstrL_NAME(n) & vbCrLf & mcntFPstrB_NAME(n)
                b.BackColor = mcntFPcolBColor(n)
                b.ForeColor = mcntFPcolFColor(n)
                b.Enabled = mcntFPintF_FUNC(n)
            Next
        End Sub

        ''' <summary>A keyboard F-key 1..24; with the Shift layer showing or Shift held, 1..12 become 13..24.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intFkey As Integer)
            If intFkey <= 12 AndAlso (mLayer = 12 OrElse (Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then intFkey += 12
            If intFkey >= 1 AndAlso intFkey <= 24 AndAlso mcntFPintF_FUNC(intFkey) Then RaiseEvent cntFkey_Down(intFkey)
        End Sub

        ''' <summary>Focuses the button of function n (13..24 use the same buttons as 1..12).</summary>
        Public Sub cntsubFP_Focus(ByVal intFkey As Integer)
            Dim i As Integer = If(intFkey > 12, intFkey - 12, intFkey)
            If i >= 1 AndAlso i <= 12 Then mButtons(i - 1).Focus()
        End Sub

        Private Function NumberOf(ByVal sender As Object) As Integer
            Return mLayer + CInt(DirectCast(sender, Button).Tag)
        End Function

        Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim n As Integer = NumberOf(sender)
            If mcntFPintF_FUNC(n) Then RaiseEvent cntFkey_Down(n)
        End Sub

        Private Sub Button_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(True, NumberOf(sender))
        End Sub

        Private Sub Button_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Mouse(False, NumberOf(sender))
        End Sub
    End Class

End Namespace

' Stand-in for the input text box NnsTextBox.NnsTextBox (select-all on focus, Enter to next control, date check, digit-only boxes).
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            Normal
        End Enum

        Public Enum USE_MODE
            NomalMode
            StringMode
            DateMode
        End Enum

        ''' <summary>False turns off the exit checks of every box (while the mouse is on some F-key buttons).</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsMode As USE_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsFormat As String = ""
        Public Property NnsMsg As String = ""
        Public Property NnsOnlyChar As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean = True
        Public Property NnsNextFocus As Boolean
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean
        Public Property NnsMaxByte As Short = Short.MaxValue
        Public Property NnsMaxValue As Long
        Public Property NnsMinValue As Long

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            If NnsNextFocus AndAlso e.KeyCode = Keys.Enter Then
                e.Handled = True
                e.SuppressKeyPress = True
                Dim f As Form = FindForm()
                If f IsNot Nothing Then f.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled Then Return
            If NnsMode = USE_MODE.StringMode AndAlso NnsMaxValue > 0 Then
                If Not Char.IsControl(e.KeyChar) AndAlso Not (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) Then e.Handled = True
            End If
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            If NnsMode = USE_MODE.DateMode AndAlso NnsExitCheck AndAlso NnsExitCheckSh Then
                Dim s As String = Text.Trim()
                If s = "" Then
                    NnsErrValue = False
                Else
                    Dim d As Date
                    If TryParseDate(s, d) Then
                        NnsErrValue = False
                        Text = d.ToString("yyyy/MM/dd")
                    Else
                        NnsErrValue = True
                        MessageBox.Show(NnsMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
            MyBase.OnValidating(e)
        End Sub

        ''' <summary>"yyyymmdd" or "yyyy/m/d".</summary>
        Private Shared Function TryParseDate(ByVal s As String, ByRef d As Date) As Boolean
            Dim y, m, dd As Integer
            If s.Length = 8 AndAlso IsDigits(s) Then
                y = CInt(s.Substring(0, 4))
                m = CInt(s.Substring(4, 2))
                dd = CInt(s.Substring(6, 2))
            Else
                Dim p() As String = s.Split("/"c)
                If p.Length <> 3 OrElse p(0).Length <> 4 OrElse Not IsDigits(p(0)) OrElse
                   p(1).Length < 1 OrElse p(1).Length > 2 OrElse Not IsDigits(p(1)) OrElse
                   p(2).Length < 1 OrElse p(2).Length > 2 OrElse Not IsDigits(p(2)) Then Return False
                y = CInt(p(0))
                m = CInt(p(1))
                dd = CInt(p(2))
            End If
            If y < 1 OrElse m < 1 OrElse m > 12 OrElse dd < 1 OrElse dd > Date.DaysInMonth(y, m) Then Return False
            d = New Date(y, m, dd)
            Return True
        End Function

        Private Shared Function IsDigits(ByVal s As String) As Boolean
            If s = "" Then Return False
            For Each c As Char In s
                If c < "0"c OrElse c > "9"c Then Return False
            Next
            Return True
        End Function
    End Class

End Namespace

' Stand-in for the calendar dialog frmMCalender.frmMCalender (picks one date).
Namespace frmMCalender

    Public Class frmMCalender
        Inherits Form

        ''' <summary>Date shown first; Date.MinValue shows today.</summary>
        Public mdtmInDate As Date
        Public mblnOutFlag As Boolean
        Public mdtmOutDate As Date

        Public WithEvents calMonth As New MonthCalendar
        Public WithEvents btnOK As Button
        Public WithEvents btnBack As Button
        Private mLastSelect As DateTime = DateTime.MinValue
        Private mLastDate As Date = Date.MinValue

        Public Sub New()
            Text = "カレンダー"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            KeyPreview = True
            calMonth.Location = New Point(12, 12)
            calMonth.MaxSelectionCount = 1
            ' Mono draws the day numbers at 12pt, not at the default size
            calMonth.Font = New Font(calMonth.Font.FontFamily, 12.0!)
            btnOK = MakeButton("btnOK", "OK", 12, calMonth.Bottom + 12)
            btnBack = MakeButton("btnBack", "戻る", 130, calMonth.Bottom + 12)
            ClientSize = New Size(Math.Max(260, calMonth.Right + 12), calMonth.Bottom + 56)
            Controls.AddRange(New Control() {calMonth, btnOK, btnBack})
            CancelButton = btnBack
        End Sub

        ' each ShowDialog of the reused instance starts afresh
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Not Visible Then Return
            mblnOutFlag = False
            Dim d As Date = If(mdtmInDate = Date.MinValue, Date.Today, mdtmInDate.Date)
            mdtmOutDate = d
            calMonth.SetDate(d)
            mLastSelect = DateTime.MinValue
            ActiveControl = calMonth
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.Enter Then
                Pick()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ' a second click on the same date within the double-click time picks it
        Private Sub calMonth_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles calMonth.DateSelected
            Dim now As DateTime = DateTime.Now
            If e.Start.Date = mLastDate AndAlso (now - mLastSelect).TotalMilliseconds <= SystemInformation.DoubleClickTime Then
                Pick()
            Else
                mLastDate = e.Start.Date
                mLastSelect = now
            End If
        End Sub

        Private Sub calMonth_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles calMonth.MouseDown
            If e.Clicks >= 2 Then Pick()
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            Pick()
        End Sub

        Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
            mblnOutFlag = False
            Close()
        End Sub

        Private Sub Pick()
            If mblnOutFlag Then Return
            mdtmOutDate = calMonth.SelectionStart.Date
            mblnOutFlag = True
            Close()
        End Sub
    End Class

End Namespace

' Stand-in for the screen header panel cntHaedPanel.cntHeadPanel (title, company, version, store, terminal, staff).
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>0 title, 1 company, 2 version, 3/4 store label/value, 5/6 terminal label/value, 7/8 staff label/code, 9 staff name.</summary>
        Public mcntHP_NAME(9) As String

        Private ReadOnly mLabels(9) As Label

        Public Sub New()
            Size = New Size(1012, 96)
            BackColor = Color.FromArgb(224, 224, 224)
            ' slot: x, y, width, height
            Dim pos(,) As Integer = {
                {4, 8, 500, 40},      ' 0 title
                {520, 8, 300, 20},    ' 1 company
                {830, 8, 176, 20},    ' 2 version
                {520, 36, 72, 20},    ' 3 store label
                {592, 36, 60, 20},    ' 4 store value
                {660, 36, 72, 20},    ' 5 terminal label
                {732, 36, 60, 20},    ' 6 terminal value
                {520, 60, 72, 20},    ' 7 staff label
                {592, 60, 60, 20},    ' 8 staff code
                {660, 60, 200, 20}}   ' 9 staff name
            For i As Integer = 0 To 9
                Dim l As New Label
                l.Location = New Point(pos(i, 0), pos(i, 1))
                l.Size = New Size(pos(i, 2), pos(i, 3))
                l.TextAlign = ContentAlignment.MiddleLeft
                If i = 0 Then l.Font = New Font(Font.FontFamily, 18.0F, FontStyle.Bold)
                If i = 2 Then l.TextAlign = ContentAlignment.MiddleRight
                mLabels(i) = l
                Controls.Add(l)
            Next
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 9
                mcntHP_NAME(i) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 9
                mLabels(i).Text = mcntHP_NAME(i)
            Next
            Refresh()
        End Sub
    End Class

End Namespace

''' <summary>画面項目（gudt項目 2～10）の定義を編集する。確定で Yes、戻るで No</summary>
Public Class frmMT0239_設定
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds exactly nine rows: row n is gudt項目(n + 2). Its nine columns follow the field order of
    ''' 項目, and btnOK_Click relies on both orders.
    ''' </summary>
    Friend WithEvents dgv項目 As New DataGridView
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnExit As New Button

    Public Sub New()
        With Me
            .Text = "画面項目の設定"
            .ClientSize = New Size(900, 340)
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            .StartPosition = FormStartPosition.CenterParent
            ' Lets the form's KeyDown see F12 and F1 even while the grid has the focus.
            .KeyPreview = True
        End With
        With dgv項目
            .SetBounds(8, 8, 884, 280)
            ' Rows can't be added or deleted, because btnOK_Click reads Rows(intI - 2) for intI 2
            ' to 10 and needs the nine rows that Load filled, in that order.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .RowHeadersVisible = False
            For Each strCol As String In New String() {"項目名", "レベル", "初期化", "タブ順", "タブ停止", "フォーカス", "初期値", "メモ1", "メモ2"}
                .Columns.Add(strCol, strCol)
            Next
            .Columns(7).Width = 260
        End With
        btnOK.SetBounds(8, 300, 96, 32) : btnOK.Text = "確定"
        btnExit.SetBounds(796, 300, 96, 32) : btnExit.Text = "戻る"
        Me.Controls.AddRange(New Control() {dgv項目, btnOK, btnExit})
    End Sub

    Private Sub frmMT0239_設定_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Clearing first stops a second Load from adding a second set of rows. Index 2 goes to row
        ' 0 and index 10 to row 8; these indexes are the values of the KeyCtrl enum.
        dgv項目.Rows.Clear()
        For intI As Integer = 2 To 10
            With gudt項目(intI)
                dgv項目.Rows.Add(.strName, .intLevel, .intInit, .intIndex, .intTabStop, .intFocus, .strNewSet, .strMemo1, .strMemo2)
            End With
        Next
    End Sub

    Private Sub frmMT0239_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' PerformClick runs the button handlers, so F12 goes through the same numeric check as
            ' a click.
            Case Keys.F12 : btnOK.PerformClick()
            Case Keys.F1 : btnExit.PerformClick()
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Commits the cell still being edited; without this, a value typed but not yet left would
        ' be missing from Cells().Value.
        dgv項目.EndEdit()
        'レベル～フォーカスは数値
        For Each dgr As DataGridViewRow In dgv項目.Rows
            ' Checks columns 1 to 5 of every row, and an empty cell fails IsNumeric too. On the
            ' first failure the message names the row's 項目名 and the column caption, and the sub
            ' ends with gudt項目 untouched and the dialog still open.
            For intC As Integer = 1 To 5
                If Not IsNumeric(dgr.Cells(intC).Value) Then
                    MessageBox.Show(dgr.Cells(0).Value & " の " & dgv項目.Columns(intC).HeaderText & " は数値で入力して下さい。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next
        Next
        ' Reached only when every row passed. CInt rounds a fraction to the nearest even number,
        ' so 2.5 is stored as 2.
        For intI As Integer = 2 To 10
            With dgv項目.Rows(intI - 2)
                gudt項目(intI).strName = .Cells(0).Value & ""
                gudt項目(intI).intLevel = CInt(.Cells(1).Value)
                gudt項目(intI).intInit = CInt(.Cells(2).Value)
                gudt項目(intI).intIndex = CInt(.Cells(3).Value)
                gudt項目(intI).intTabStop = CInt(.Cells(4).Value)
                gudt項目(intI).intFocus = CInt(.Cells(5).Value)
                gudt項目(intI).strNewSet = .Cells(6).Value & ""
                gudt項目(intI).strMemo1 = .Cells(7).Value & ""
                gudt項目(intI).strMemo2 = .Cells(8).Value & ""
            End With
        Next
        ' On a form shown with ShowDialog, setting DialogResult closes it and hands Yes to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Grid edits are dropped here, because only btnOK_Click writes gudt項目.
        Me.DialogResult = Windows.Forms.DialogResult.No
    End Sub

End Class

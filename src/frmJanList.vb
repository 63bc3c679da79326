''' <summary>
''' A pick-list dialog that shows a product number in a label and binds the given DataTable
''' read-only to a grid, one full row selected at a time. Enter in the grid, a double-click on a
''' data row, the confirm button or F12 each store the current row's "JAN" value in glngSelectedJan
''' and close the form. F1 or the exit button closes it with the value left at 0. Shown resets the
''' value on each display, so the caller reads it after the form closes.
''' </summary>
Public Class frmJanList

   '選択されたJAN
    Public glngSelectedJan As Long = 0

#Region "初期表示処理"

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    Public Sub New(ByVal strHinban As String, ByVal dtbSyohn As DataTable)

        ' Runs designer setup and the window-style settings first, so the grid exists before it is
        ' configured here.
        Call Me.New()

        Me.lblHINBAN.Text = strHinban

        With Me.dgvJanList

            .AllowUserToAddRows = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

            ' The selection handlers read a grid column named "JAN", so the bound table is
            ' expected to supply one.
            .DataSource = dtbSyohn

        End With

    End Sub


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            .ControlBox = False
            .StartPosition = FormStartPosition.CenterParent

            ' Lets the form's KeyDown see F1 and F12 even while the grid has focus.
            .KeyPreview = True
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        End With

    End Sub


    Private Sub frmJanList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmJanList_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        Me.dgvJanList.Refresh()
        Me.dgvJanList.Focus()

        ' Reset on every display so that closing without choosing leaves 0.
        Me.glngSelectedJan = 0

    End Sub

#End Region

#Region "終了処理"

    Private Sub frmJanList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

#End Region

#Region "ファンクションキー制御"

    Private Sub frmJanList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.F1

                Me.Close()

            Case Keys.F12

                ' Reuses the confirm-button handler, so F12 stores the current row and closes.
                Me.btn選択確定_Click(sender, e)

        End Select

    End Sub

#End Region

#Region "戻るボタン"

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.Close()

    End Sub

#End Region

#Region "行クリック時"

    Private Sub dgvJanList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvJanList.KeyDown

        If e.KeyCode = Keys.Enter Then

            glngSelectedJan = Me.dgvJanList.CurrentRow.Cells("JAN").Value

            Close()

        End If

    End Sub

#End Region

#Region "選択確定ボタン"

    Private Sub btn選択確定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn選択確定.Click

        glngSelectedJan = Me.dgvJanList.CurrentRow.Cells("JAN").Value

        Close()

    End Sub

#End Region

#Region "行ダブルクリック時"

    Private Sub dgvJanList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJanList.CellDoubleClick

        ' Header double-clicks have RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        glngSelectedJan = Me.dgvJanList.CurrentRow.Cells("JAN").Value

        Close()

    End Sub

#End Region

End Class

' Stand-in helper (no original counterpart): builds the parts shared by the search and input dialogs of this folder.
Friend Module DialogParts

    Friend Function MakeButton(ByVal name As String, ByVal text As String, ByVal x As Integer, ByVal y As Integer) As Button
        Dim b As New Button
        b.Name = name
        b.Text = text
        b.Location = New Point(x, y)
        b.Size = New Size(100, 32)
        Return b
    End Function

    ''' <summary>A read-only, full-row list with the given column captions.</summary>
    Friend Function MakeList(ByVal captions() As String, ByVal widths() As Integer) As DataGridView
        Dim g As New DataGridView
        g.Name = "dgvList"
        g.ReadOnly = True
        g.AllowUserToAddRows = False
        g.AllowUserToDeleteRows = False
        g.AllowUserToResizeRows = False
        g.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        g.MultiSelect = False
        g.RowHeadersVisible = False
        g.BackgroundColor = Color.White
        g.Dock = DockStyle.Fill
        For i As Integer = 0 To captions.Length - 1
            Dim c As New DataGridViewTextBoxColumn
            c.HeaderText = captions(i)
            c.Width = widths(i)
            c.SortMode = DataGridViewColumnSortMode.NotSortable
            g.Columns.Add(c)
        Next
        Return g
    End Function

    ''' <summary>Runs a query with :NAME parameters on an open-or-closed connection and returns the rows.</summary>
    Friend Function Query(ByVal cnn As System.Data.OracleClient.OracleConnection, ByVal sql As String,
                          ByVal ParamArray nameValues() As Object) As DataTable
        Dim dtb As New DataTable
        Dim wasClosed As Boolean = (cnn.State <> ConnectionState.Open)
        If wasClosed Then cnn.Open()
        Try
            Dim cmd As New System.Data.OracleClient.OracleCommand(sql, cnn)
            For i As Integer = 0 To nameValues.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(nameValues(i)), nameValues(i + 1))
            Next
            Dim rdr As System.Data.OracleClient.OracleDataReader = cmd.ExecuteReader()
            dtb.Load(rdr)
            If Not rdr.IsClosed Then rdr.Close()
        Finally
            If wasClosed Then cnn.Close()
        End Try
        Return dtb
    End Function

End Module

''' <summary>
''' A list dialog of this folder: the list with 選択 and 戻る. Enter, a double-click or 選択 picks the
''' current row; 戻る closes. The instance is reused, so each showing starts afresh (Prepare).
''' </summary>
Public MustInherit Class ListDialog
    Inherits Form

    Public WithEvents dgvList As DataGridView
    Public WithEvents btnOK As Button
    Public WithEvents btnBack As Button

    Protected Sub New(ByVal title As String, ByVal width As Integer, ByVal height As Integer, ByVal captions() As String, ByVal widths() As Integer)
        Text = title
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        KeyPreview = True
        ClientSize = New Size(width, height)
        dgvList = MakeList(captions, widths)
        Dim pnl As New Panel
        pnl.Dock = DockStyle.Bottom
        pnl.Height = 48
        btnOK = MakeButton("btnOK", "選択", width - 240, 8)
        btnBack = MakeButton("btnBack", "戻る", width - 120, 8)
        pnl.Controls.Add(btnOK)
        pnl.Controls.Add(btnBack)
        Controls.Add(dgvList)
        Controls.Add(pnl)
        CancelButton = btnBack
    End Sub

    ''' <summary>Clears the outputs and fills the list.</summary>
    Protected MustOverride Sub Prepare()

    ''' <summary>Takes the current row as the answer and closes.</summary>
    Protected MustOverride Sub Pick()

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then Prepare()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Enter Then
            Pick()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        If e.RowIndex >= 0 Then Pick()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Pick()
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click
        Close()
    End Sub
End Class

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

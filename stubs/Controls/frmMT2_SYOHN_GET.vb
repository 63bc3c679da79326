' Stand-in for the product search dialog frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET (lists the store's live SYOHN rows; single or multiple pick).
Namespace frmMT2_SYOHN_GET

    Public Class mFrmMT2_SYOHN_GET
        Inherits Form

        ' inputs
        Public mintInKaisya As Integer
        Public mintInTenpo As Integer
        Public mblnInColorNameType As Boolean
        Public mblnInSizeNameType As Boolean
        Public mbln初期表示 As Boolean
        Public mblnMultiSelect As Boolean
        ' outputs
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mlstOutCD As New List(Of Long)

        Public WithEvents dgvList As DataGridView
        Public WithEvents btnOK As Button
        Public WithEvents btnBack As Button

        Public Sub New()
            Text = "商品検索"
            StartPosition = FormStartPosition.CenterParent
            MaximizeBox = False
            MinimizeBox = False
            KeyPreview = True
            ClientSize = New Size(720, 460)
            dgvList = MakeList(New String() {"商品コード", "商品名", "品番", "カラー", "サイズ", "売単価"},
                               New Integer() {120, 200, 100, 90, 70, 90})
            dgvList.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Dim pnl As New Panel
            pnl.Dock = DockStyle.Bottom
            pnl.Height = 48
            btnOK = MakeButton("btnOK", "選択", 480, 8)
            btnBack = MakeButton("btnBack", "戻る", 600, 8)
            pnl.Controls.Add(btnOK)
            pnl.Controls.Add(btnBack)
            Controls.Add(dgvList)
            Controls.Add(pnl)
            CancelButton = btnBack
        End Sub

        ' each ShowDialog of the reused instance starts afresh
        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then Prepare()
        End Sub

        Private Sub Prepare()
            mblnOutFlag = False
            mlngOutCD = 0
            mlstOutCD = New List(Of Long)
            dgvList.MultiSelect = mblnMultiSelect
            dgvList.Rows.Clear()
            Try
                Dim db As New clsCommDB.mclsCommDB
                Dim dtb As DataTable = Query(db.mcnnMate,
                    "SELECT CD, NM, HINBAN, COLOR, SSIZE, UKIN FROM SYOHN WHERE KAISYA = :KAISYA AND TENPO = :TENPO AND DELDATE = 0 ORDER BY CD",
                    "KAISYA", mintInKaisya, "TENPO", mintInTenpo)
                For Each dr As DataRow In dtb.Rows
                    dgvList.Rows.Add(CLng(dr("CD")), dr("NM").ToString(), dr("HINBAN").ToString(),
                                     dr("COLOR").ToString(), dr("SSIZE").ToString(), dr("UKIN").ToString())
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
            ActiveControl = dgvList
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
            mblnOutFlag = False
            mlstOutCD = New List(Of Long)
            Close()
        End Sub

        ''' <summary>The current row gives mlngOutCD; all selected rows (grid order) give mlstOutCD.</summary>
        Private Sub Pick()
            Dim rows As New List(Of Integer)
            For Each r As DataGridViewRow In dgvList.SelectedRows
                rows.Add(r.Index)
            Next
            If rows.Count = 0 AndAlso dgvList.CurrentRow IsNot Nothing Then rows.Add(dgvList.CurrentRow.Index)
            If rows.Count = 0 Then Return
            rows.Sort()
            mlstOutCD = New List(Of Long)
            For Each i As Integer In rows
                mlstOutCD.Add(CLng(dgvList.Rows(i).Cells(0).Value))
            Next
            If dgvList.CurrentRow IsNot Nothing Then
                mlngOutCD = CLng(dgvList.CurrentRow.Cells(0).Value)
            Else
                mlngOutCD = mlstOutCD(0)
            End If
            mblnOutFlag = True
            Close()
        End Sub
    End Class

End Namespace

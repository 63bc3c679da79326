' Stand-in for the product search dialog frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET (lists the store's live SYOHN rows; single or multiple pick).
Namespace frmMT2_SYOHN_GET

    Public Class mFrmMT2_SYOHN_GET
        Inherits ListDialog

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


        Public Sub New()
            MyBase.New("商品検索", 720, 460, New String() {"商品コード", "商品名", "品番", "カラー", "サイズ", "売単価"},
                       New Integer() {120, 200, 100, 90, 70, 90})
            dgvList.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End Sub

        Protected Overrides Sub Prepare()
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

        ''' <summary>The current row gives mlngOutCD; all selected rows (grid order) give mlstOutCD.</summary>
        Protected Overrides Sub Pick()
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

' Stand-in for the master search dialog frmMS_GET.mFrmMS_GET (code and name of a master: store, department, supplier, brand, staff, other names).
Namespace frmMS_GET

    Public Class mFrmMS_GET
        Inherits ListDialog

        ' inputs
        Public mintInMaster As Integer
        Public mintInMasterSub As Integer
        Public mintInKaisya As Integer
        Public mblnInCond1_Flag As Boolean
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mstrInCond2_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        ' outputs
        Public mblnOutFlag As Boolean
        Public mlngOutCD As Long
        Public mstrOutNM As String = ""

        Private ReadOnly lblCond1 As New Label
        Private ReadOnly lblCond2 As New Label

        Public Sub New()
            MyBase.New("マスタ検索", 420, 440, New String() {"コード", "名称"}, New Integer() {100, 280})
            Dim pnlTop As New Panel
            pnlTop.Dock = DockStyle.Top
            pnlTop.Height = 50
            lblCond1.Location = New Point(8, 4)
            lblCond1.Size = New Size(400, 20)
            lblCond2.Location = New Point(8, 26)
            lblCond2.Size = New Size(400, 20)
            pnlTop.Controls.Add(lblCond1)
            pnlTop.Controls.Add(lblCond2)
            Controls.Add(pnlTop)
        End Sub

        Protected Overrides Sub Prepare()
            mblnOutFlag = False
            mlngOutCD = 0
            mstrOutNM = ""
            dgvList.Rows.Clear()
            lblCond1.Text = If(mblnInCond1_Flag, mstrInCond1_Name & " " & mlngInCond1_From & " ～ " & mlngInCond1_To, "")
            lblCond2.Text = If(mblnInCond2_Flag, mstrInCond2_Name & " " & mlngInCond2_From & " ～ " & mlngInCond2_To, "")

            Dim table As String = ""
            Select Case mintInMaster
                Case 3 : table = "TENPO" : Text = "店舗検索"
                Case 5 : table = "BUMON" : Text = "部門検索"
                Case 8 : table = "SIIRE" : Text = "仕入先検索"
                Case 9 : table = "MAKER" : Text = "ブランド検索"
                Case 14 : table = "TANTO" : Text = "担当者検索"
                Case 13
                    table = "SNAME"
                    Select Case mintInMasterSub
                        Case 3 : Text = "季節検索"
                        Case 6 : Text = "サイズ検索"
                        Case 8 : Text = "カラー検索"
                        Case Else : Text = "名称検索"
                    End Select
                Case Else : Text = "マスタ検索"
            End Select
            ActiveControl = dgvList
            If table = "" Then Return

            Dim sql As String = "SELECT CD, NM FROM " & table & " WHERE KAISYA = :KAISYA"
            Dim args As New List(Of Object) From {"KAISYA", mintInKaisya}
            If mintInMaster = 13 Then
                sql &= " AND KIND = :KIND"
                args.AddRange(New Object() {"KIND", mintInMasterSub})
            End If
            If mblnInCond1_Flag Then
                sql &= " AND CD BETWEEN :CDFROM AND :CDTO"
                args.AddRange(New Object() {"CDFROM", mlngInCond1_From, "CDTO", mlngInCond1_To})
            End If
            sql &= " ORDER BY CD"
            Try
                Dim db As New clsCommDB.mclsCommDB
                For Each dr As DataRow In Query(db.mcnnMate, sql, args.ToArray()).Rows
                    dgvList.Rows.Add(CLng(dr("CD")), dr("NM").ToString())
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Sub

        Protected Overrides Sub Pick()
            If dgvList.CurrentRow Is Nothing Then Return
            mlngOutCD = CLng(dgvList.CurrentRow.Cells(0).Value)
            mstrOutNM = CStr(dgvList.CurrentRow.Cells(1).Value)
            mblnOutFlag = True
            Close()
        End Sub
    End Class

End Namespace

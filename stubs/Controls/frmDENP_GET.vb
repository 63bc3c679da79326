' Stand-in for the slip search dialog frmDENP_GET.mFrmDENP_GET (lists order-slip headers of the given key and returns the picked key).
Namespace frmDENP_GET

    Public Class mFrmDENP_GET
        Inherits ListDialog

        ' inputs
        Public mcnnMate As System.Data.OracleClient.OracleConnection
        Public gintInMode As Integer
        Public gintInDenpNo As Integer
        Public gintInIKaisya As Integer
        Public gintIn区分 As Integer
        Public gintIn処理日付 As Integer
        Public gintIn伝票日付 As Integer
        Public gintIn店舗 As Integer
        Public gintIn伝票番号 As Integer
        Public gintIn仕入先 As Integer
        Public glngIn担当者 As Long
        ' outputs
        Public gblnOutFlag As Boolean
        Public gintOut区分 As Integer
        Public gintOut処理日付 As Integer
        Public gintOut店舗 As Integer
        Public gintOut伝票番号 As Integer
        Public gintOut仕入先 As Integer


        Public Sub New()
            MyBase.New("伝票検索", 640, 420, New String() {"区分", "処理日付", "店舗", "仕入先", "伝票番号", "数量", "原価金額"},
                       New Integer() {50, 100, 60, 80, 100, 90, 120})
            For i As Integer = 5 To 6
                dgvList.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
        End Sub

        Protected Overrides Sub Prepare()
            gblnOutFlag = False
            gintOut区分 = 0
            gintOut処理日付 = 0
            gintOut店舗 = 0
            gintOut伝票番号 = 0
            gintOut仕入先 = 0
            dgvList.Rows.Clear()
            ActiveControl = dgvList
            If mcnnMate Is Nothing Then Return
            Dim sql As String = "SELECT KUBN, S_DATE, TENPO, SIIRE, DENP, KOSU, DKEI FROM HACYH" &
                " WHERE KAISYA = :KAISYA AND KUBN = :KUBN AND TENPO = :TENPO"
            Dim args As New List(Of Object) From {"KAISYA", gintInIKaisya, "KUBN", gintIn区分, "TENPO", gintIn店舗}
            ' 0 (supplier, date) is no condition
            If gintIn仕入先 <> 0 Then
                sql &= " AND SIIRE = :SIIRE"
                args.AddRange(New Object() {"SIIRE", gintIn仕入先})
            End If
            If gintIn処理日付 <> 0 Then
                sql &= " AND S_DATE = :S_DATE"
                args.AddRange(New Object() {"S_DATE", gintIn処理日付})
            End If
            sql &= " ORDER BY S_DATE, DENP"
            Try
                For Each dr As DataRow In Query(mcnnMate, sql, args.ToArray()).Rows
                    dgvList.Rows.Add(CInt(dr("KUBN")), CInt(dr("S_DATE")), CInt(dr("TENPO")), CInt(dr("SIIRE")), CInt(dr("DENP")),
                                     Num(dr("KOSU")), Num(dr("DKEI")))
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Sub

        Private Shared Function Num(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return CDec(v).ToString("#,##0.##")
        End Function

        Protected Overrides Sub Pick()
            If dgvList.CurrentRow Is Nothing Then Return
            With dgvList.CurrentRow
                gintOut区分 = CInt(.Cells(0).Value)
                gintOut処理日付 = CInt(.Cells(1).Value)
                gintOut店舗 = CInt(.Cells(2).Value)
                gintOut仕入先 = CInt(.Cells(3).Value)
                gintOut伝票番号 = CInt(.Cells(4).Value)
            End With
            gblnOutFlag = True
            Close()
        End Sub
    End Class

End Namespace

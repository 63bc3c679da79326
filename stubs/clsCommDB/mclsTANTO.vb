' Stand-in for the staff data class clsTANTO.mclsTANTO: staff lookup (TANTO) over SQLite
Namespace clsTANTO

    Public Class mclsTANTO

        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mintPassWord As Integer
        Public mstrTANTO_Name As String = ""
        Public mintLevel As Integer

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
            psbOpen(mcnn)
        End Sub

        ' mintKAISYA / mlngCD の担当者を読む（PASSWORD 0 = パスワード無し）
        Public Function fncTANTO_Check() As Boolean
            Dim rdr As OracleDataReader
            Dim blnRet As Boolean = False
            psbOpen(mcnn)
            rdr = fncCmd(mcnn, "select NM, PASSWORD, LEVEL from TANTO where KAISYA = :KAISYA and CD = :CD",
                         "KAISYA", mintKAISYA, "CD", mlngCD).ExecuteReader()
            If rdr.Read() Then
                mstrTANTO_Name = fncStr(rdr("NM"))
                mintPassWord = CInt(rdr("PASSWORD"))
                mintLevel = CInt(rdr("LEVEL"))
                blnRet = True
            End If
            rdr.Close()
            Return blnRet
        End Function

    End Class

End Namespace

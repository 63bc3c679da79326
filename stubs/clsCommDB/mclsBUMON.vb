' Stand-in for the department data class clsBUMON.mclsBUMON: department lookup (BUMON) over SQLite
Namespace clsBUMON

    Public Class mclsBUMON

        ' 部門
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mintSIRTAX As Integer
            Public mintIKUBN As Integer
            Public mstrNM As String
        End Structure

        Public mudtBUMON() As Data = New Data(0) {}

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
            psbOpen(mcnn)
        End Sub

        ' mudtBUMON(0) のキーで読む
        Public Function fnc部門_get() As Boolean
            Dim rdr As OracleDataReader
            Dim blnRet As Boolean = False
            psbOpen(mcnn)
            rdr = fncCmd(mcnn, "select * from BUMON where KAISYA = :KAISYA and CD = :CD",
                         "KAISYA", mudtBUMON(0).mintKAISYA, "CD", mudtBUMON(0).mintCD).ExecuteReader()
            If rdr.Read() Then
                With mudtBUMON(0)
                    .mintSIRTAX = CInt(rdr("SIRTAX"))
                    .mintIKUBN = CInt(rdr("IKUBN"))
                    .mstrNM = fncStr(rdr("NM"))
                End With
                blnRet = True
            End If
            rdr.Close()
            Return blnRet
        End Function

    End Class

End Namespace

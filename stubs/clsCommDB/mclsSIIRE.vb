' Stand-in for the supplier data class clsSIIRE.mclsSIIRE: supplier lookup (SIIRE) over SQLite
Namespace clsSIIRE

    Public Class mclsSIIRE

        ' 仕入先
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintCD As Integer
            Public mstrNM As String
            Public mintSOUGAKU As Integer
            Public mintTAXKUBN As Integer
            Public mintTAXCOMP As Integer
            Public mintHAKUBN As Integer
            Public mintHAHOU As Integer
        End Structure

        Public mudtSIIRE() As Data = New Data(0) {}

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
            psbOpen(mcnn)
        End Sub

        ' mudtSIIRE(0) のキーで読む
        Public Function fnc仕入先_get() As Boolean
            Dim rdr As OracleDataReader
            Dim blnRet As Boolean = False
            psbOpen(mcnn)
            rdr = fncCmd(mcnn, "select * from SIIRE where KAISYA = :KAISYA and CD = :CD",
                         "KAISYA", mudtSIIRE(0).mintKAISYA, "CD", mudtSIIRE(0).mintCD).ExecuteReader()
            If rdr.Read() Then
                With mudtSIIRE(0)
                    .mstrNM = fncStr(rdr("NM"))
                    .mintSOUGAKU = CInt(rdr("SOUGAKU"))
                    .mintTAXKUBN = CInt(rdr("TAXKUBN"))
                    .mintTAXCOMP = CInt(rdr("TAXCOMP"))
                    .mintHAKUBN = CInt(rdr("HAKUBN"))
                    .mintHAHOU = CInt(rdr("HAHOU"))
                End With
                blnRet = True
            End If
            rdr.Close()
            Return blnRet
        End Function

    End Class

End Namespace

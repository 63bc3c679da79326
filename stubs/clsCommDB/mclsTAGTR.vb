' Stand-in for the tag (label) data class clsTAGTR.mclsTAGTR: tag row lookup (TAGTR) over SQLite
Namespace clsTAGTR

    Public Class mclsTAGTR

        'キー
        Public mintKAISYA As Integer
        Public mintS_DATE As Integer
        Public mintTENPO As Integer
        Public mintDENPNO As Integer
        Public mintKUBN As Integer
        Public mintSIIRE As Integer
        Public mintDENP As Integer
        Public mintSEQ As Integer
        Public mintGYO As Integer
        Public mintMGYO As Integer
        '読込結果
        Public mintLABELNO As Integer
        Public mintCM1 As Integer
        Public mintCM2 As Integer
        Public mintHDATE As Integer
        Public mdecKOSU As Decimal
        Public mdecTEIKA As Decimal

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
            psbOpen(mcnn)
        End Sub

        ' キーのタグデータが有れば True（結果を m*** へ）
        Public Function FncTAG_KOSU_Check() As Boolean
            Dim rdr As OracleDataReader
            Dim blnRet As Boolean = False
            psbOpen(mcnn)
            rdr = fncCmd(mcnn, "select LABELNO, KOSU, TEIKA, CM1, CM2, HDATE from TAGTR" &
                         " where KAISYA = :KAISYA and S_DATE = :S_DATE and TENPO = :TENPO and DENPNO = :DENPNO and KUBN = :KUBN" &
                         " and SIIRE = :SIIRE and DENP = :DENP and SEQ = :SEQ and GYO = :GYO and MGYO = :MGYO",
                         "KAISYA", mintKAISYA, "S_DATE", mintS_DATE, "TENPO", mintTENPO, "DENPNO", mintDENPNO, "KUBN", mintKUBN,
                         "SIIRE", mintSIIRE, "DENP", mintDENP, "SEQ", mintSEQ, "GYO", mintGYO, "MGYO", mintMGYO).ExecuteReader()
            If rdr.Read() Then
                mintLABELNO = CInt(rdr("LABELNO"))
                mdecKOSU = CDec(rdr("KOSU"))
                mdecTEIKA = CDec(rdr("TEIKA"))
                mintCM1 = CInt(rdr("CM1"))
                mintCM2 = CInt(rdr("CM2"))
                mintHDATE = CInt(rdr("HDATE"))
                blnRet = True
            End If
            rdr.Close()
            Return blnRet
        End Function

    End Class

End Namespace

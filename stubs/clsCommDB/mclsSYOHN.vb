' Stand-in for the product data class clsSYOHN.mclsSYOHN: product lookup (SYOHN) over SQLite
Namespace clsSYOHN

    Public Class mclsSYOHN

        ' 商品
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mintDELDATE As Integer
            Public mintSIIRE As Integer
            Public mintITAK As Integer
            Public mintBUMON As Integer
            Public mintSIRTAX As Integer
            Public mintMAKER As Integer
            Public mintCOLONO As Integer
            Public mintSIZENO As Integer
            Public mintKISETU As Integer
            Public mintKIKAKCD1 As Integer
            Public mintKIKAKCD2 As Integer
            Public mintKIKAKCD3 As Integer
            Public mintKIKAKCD4 As Integer
            Public mintKIKAKCD5 As Integer
            Public mintKIKAKCD6 As Integer
            Public mintHINKUBN1 As Integer
            Public mintHINKUBN2 As Integer
            Public mintGENKA As Integer
            Public mintPRES As Integer
            Public mdecIRISUU As Decimal
            Public mdecUKIN As Decimal
            Public mdecUKINS As Decimal
            Public mdecDKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecTEIKA As Decimal
            Public mstrHINBAN As String
            Public mstrCOLOR As String
            Public mstrSSIZE As String
            Public mstrNM As String
        End Structure

        Public mudtSYOHN() As Data = New Data(0) {}
        Public mintKaisya As Integer
        Public mintTenpo As Integer
        Public mlngCd As Long
        Public mstrSyohn_Name As String = ""

        Private mcnn As OracleConnection

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
            psbOpen(mcnn)
        End Sub

        ' mudtSYOHN(0) のキーで読む（削除済みでも見つかれば True）
        Public Function fnc商品_get() As Boolean
            Dim rdr As OracleDataReader
            Dim blnRet As Boolean = False
            psbOpen(mcnn)
            rdr = fncCmd(mcnn, "select * from SYOHN where KAISYA = :KAISYA and TENPO = :TENPO and CD = :CD",
                         "KAISYA", mudtSYOHN(0).mintKAISYA, "TENPO", mudtSYOHN(0).mintTENPO, "CD", mudtSYOHN(0).mlngCD).ExecuteReader()
            If rdr.Read() Then
                With mudtSYOHN(0)
                    .mintDELDATE = CInt(rdr("DELDATE"))
                    .mintSIIRE = CInt(rdr("SIIRE"))
                    .mintITAK = CInt(rdr("ITAK"))
                    .mintBUMON = CInt(rdr("BUMON"))
                    .mintSIRTAX = CInt(rdr("SIRTAX"))
                    .mintMAKER = CInt(rdr("MAKER"))
                    .mintCOLONO = CInt(rdr("COLONO"))
                    .mintSIZENO = CInt(rdr("SIZENO"))
                    .mintKISETU = CInt(rdr("KISETU"))
                    .mintKIKAKCD1 = CInt(rdr("KIKAKCD1"))
                    .mintKIKAKCD2 = CInt(rdr("KIKAKCD2"))
                    .mintKIKAKCD3 = CInt(rdr("KIKAKCD3"))
                    .mintKIKAKCD4 = CInt(rdr("KIKAKCD4"))
                    .mintKIKAKCD5 = CInt(rdr("KIKAKCD5"))
                    .mintKIKAKCD6 = CInt(rdr("KIKAKCD6"))
                    .mintHINKUBN1 = CInt(rdr("HINKUBN1"))
                    .mintHINKUBN2 = CInt(rdr("HINKUBN2"))
                    .mintGENKA = CInt(rdr("GENKA"))
                    .mintPRES = CInt(rdr("PRES"))
                    .mdecIRISUU = CDec(rdr("IRISUU"))
                    .mdecUKIN = CDec(rdr("UKIN"))
                    .mdecUKINS = CDec(rdr("UKINS"))
                    .mdecDKIN = CDec(rdr("DKIN"))
                    .mdecDKINS = CDec(rdr("DKINS"))
                    .mdecTEIKA = CDec(rdr("TEIKA"))
                    .mstrHINBAN = fncStr(rdr("HINBAN"))
                    .mstrCOLOR = fncStr(rdr("COLOR"))
                    .mstrSSIZE = fncStr(rdr("SSIZE"))
                    .mstrNM = fncStr(rdr("NM"))
                End With
                blnRet = True
            End If
            rdr.Close()
            Return blnRet
        End Function

        ' mintKaisya / mintTenpo / mlngCd の商品が有り、削除されていなければ True（名称を mstrSyohn_Name へ）
        Public Function fncSyohn_Check_NoDelete() As Boolean
            Dim obj As Object
            psbOpen(mcnn)
            obj = fncCmd(mcnn, "select NM from SYOHN where KAISYA = :KAISYA and TENPO = :TENPO and CD = :CD and DELDATE = 0",
                         "KAISYA", mintKaisya, "TENPO", mintTenpo, "CD", mlngCd).ExecuteScalar()
            If obj Is Nothing Then
                mstrSyohn_Name = ""
                Return False
            End If
            mstrSyohn_Name = fncStr(obj)
            Return True
        End Function

    End Class

End Namespace

' Stand-in for the order-slip data class clsHACY.ClsHACY: slip header/lines (HACYH/HACYM), new products and tag rows over SQLite
Namespace clsHACY

    Public Class ClsHACY

        ' 伝票キー
        Public Structure Data_Key
            Public intKAISYA As Integer
            Public intS_DATE As Integer
            Public intTENPO As Integer
            Public intKUBN As Integer
            Public intSIIRE As Integer
            Public intDENP As Integer
        End Structure

        ' 明細
        Public Structure Data_M
            Public lngJAN As Long
            Public intMAKER As Integer
            Public intBUMON As Integer
            Public intKISETU As Integer
            Public strHINBAN As String
            Public strNAME As String
            Public intCOLONO As Integer
            Public strCOLONAME As String
            Public intSIZENO As Integer
            Public strSIZENAME As String
            Public decTEIKA As Decimal
            Public decTAGTEIKA As Decimal
            Public decKOSU As Decimal
            Public decTAGKOSU As Decimal
            Public decDKIN As Decimal
            Public decDKINS As Decimal
            Public decUKIN As Decimal
            Public decUKINS As Decimal
            Public intTAXKUBN As Integer
            Public intSIRTAX As Integer
            Public intLABELNO As Integer
            Public intCM1 As Integer
            Public intCM2 As Integer
            Public intchkDelete As Integer
            Public intGYO As Integer
            Public intLine As Integer
            Public intJAN_Flag As Integer
            Public intTAG_Flag As Integer
            Public intHINBAN_Flag As Integer
            Public strMEMO1 As String
            Public strMEMO2 As String
            Public intNDATE As Integer
            Public intNDATE1 As Integer
            Public lngTANTO As Long
            Public intITAK As Integer
            Public intGENKA As Integer
            Public intHAKUBN As Integer
            Public intHAHOU As Integer
            Public strHINKUBNNM As String
            Public strKISETUNM As String
            Public strBumonNm As String
            Public intTOKUBAI As Integer
            Public intIRISUU As Integer
            Public intKIKAKCD1 As Integer
            Public intKIKAKCD2 As Integer
            Public intKIKAKCD3 As Integer
            Public intKIKAKCD4 As Integer
            Public intKIKAKCD5 As Integer
            Public intKIKAKCD6 As Integer
            Public intHINKUBN1 As Integer
            Public intHINKUBN2 As Integer
            Public intPRES As Integer
            Public intMGYO As Integer
            Public intMPOS As Integer
            Public intSIZEPAT As Integer
        End Structure

        Public mudtKey As Data_Key
        Public mudtM() As Data_M = New Data_M(0) {}
        Public mintTNMTNO As Integer
        Public mintKaisya As Integer
        Public mintM_udt_Max As Integer
        Public mintM_Raed_Max As Integer
        Public mlngTANTO As Long
        Public mstrPGMID As String = ""

        Private mcnn As OracleConnection

        Private Const mcstrKEY As String = " KAISYA = :KAISYA and S_DATE = :S_DATE and TENPO = :TENPO and KUBN = :KUBN and SIIRE = :SIIRE and DENP = :DENP"
        Private Const mcstrTAGKEY As String = " KAISYA = :KAISYA and S_DATE = :S_DATE and TENPO = :TENPO and DENPNO = 33 and KUBN = 1 and SIIRE = :SIIRE and DENP = :DENP and SEQ = :DENP"
        ' HACYM の明細列（fncM_Values と同じ順）
        Private Shared ReadOnly mstrM_COLS() As String = {"JAN", "MAKER", "HINBAN", "BUMON", "NM", "COLONO", "COLONAME", "SIZENO", "SIZENAME",
            "TEIKA", "TAGTEIKA", "KOSU", "TAGKOSU", "DKIN", "DKINS", "UKIN", "UKINS", "TAXKUBN", "SIRTAX", "LABELNO", "CM1", "CM2",
            "NDATE", "NDATE1", "TANTO", "ITAK", "GENKA", "HAKUBN", "HAHOU", "HINKUBNNM", "KISETU", "KISETUNM", "BUMONNM", "MEMO1", "MEMO2",
            "TOKUBAI", "IRISUU", "KIKAKCD1", "KIKAKCD2", "KIKAKCD3", "KIKAKCD4", "KIKAKCD5", "KIKAKCD6", "HINKUBN1", "HINKUBN2", "PRES", "MPOS", "SIZEPAT"}

        Public Sub New(ByVal cnn As OracleConnection)
            mcnn = cnn
            psbOpen(mcnn)
        End Sub

        '----- 新規登録（intSEQ 省略時は HACYU_888 から採番）
        Public Function FncHACYU_Insert_Syori(Optional ByVal intSEQ As Integer = 0) As Boolean
            Dim intGYO As Integer = 0
            Try
                psbBegin()
                If intSEQ = 0 Then intSEQ = fncNextSEQ(mcnn, "HACYU_888")
                fncCmd(mcnn, "insert into HACYH (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DENP, SEQ, NDATE, TANTO, ITAK, MEMO1, TNMTNO, PGMID, KOSU, DKEI)" &
                       " values (:KAISYA, :S_DATE, :TENPO, :KUBN, :SIIRE, :DENP, :SEQ, :NDATE, :TANTO, :ITAK, :MEMO1, :TNMTNO, :PGMID, :KOSU, :DKEI)",
                       fncHeadParams(intSEQ)).ExecuteNonQuery()
                fncCmd(mcnn, "delete from TAGTR where" & mcstrTAGKEY, fncKeyParams(0)).ExecuteNonQuery()
                For i As Integer = 1 To mintM_udt_Max
                    If mudtM(i).intchkDelete <> 1 Then
                        intGYO = intGYO + 1
                        psbLineInsert(mudtM(i), intGYO)
                    End If
                Next
                psbCommit()
                Return True
            Catch ex As Exception
                psbRollback()
                Return False
            End Try
        End Function

        '----- 変更登録
        Public Function FncHACYU_Update_Syori() As Boolean
            Dim intNextGYO As Integer
            Try
                psbBegin()
                fncCmd(mcnn, "update HACYH set NDATE = :NDATE, TANTO = :TANTO, ITAK = :ITAK, MEMO1 = :MEMO1, TNMTNO = :TNMTNO, PGMID = :PGMID," &
                       " KOSU = :KOSU, DKEI = :DKEI where" & mcstrKEY, fncHeadParams(0)).ExecuteNonQuery()
                fncCmd(mcnn, "delete from TAGTR where" & mcstrTAGKEY, fncKeyParams(0)).ExecuteNonQuery()
                intNextGYO = CInt(fncCmd(mcnn, "select ifnull(max(GYO), 0) from HACYM where" & mcstrKEY, fncKeyParams(0)).ExecuteScalar())
                For i As Integer = 1 To mintM_udt_Max
                    If mudtM(i).intGYO > 0 Then
                        '既存行：削除して（削除指定でなければ）同じ行番号で入れ直す
                        fncCmd(mcnn, "delete from HACYM where" & mcstrKEY & " and GYO = :GYO", fncKeyParams(mudtM(i).intGYO)).ExecuteNonQuery()
                        If mudtM(i).intchkDelete <> 1 Then psbLineInsert(mudtM(i), mudtM(i).intGYO)
                    ElseIf mudtM(i).intchkDelete <> 1 Then
                        '追加行
                        intNextGYO = intNextGYO + 1
                        psbLineInsert(mudtM(i), intNextGYO)
                    End If
                Next
                psbCommit()
                Return True
            Catch ex As Exception
                psbRollback()
                Return False
            End Try
        End Function

        '----- 削除（blnTag = True ならタグデータも）
        Public Function FncHACYU_Delete_Syori(Optional ByVal blnTag As Boolean = True) As Boolean
            Try
                psbBegin()
                fncCmd(mcnn, "delete from HACYH where" & mcstrKEY, fncKeyParams(0)).ExecuteNonQuery()
                fncCmd(mcnn, "delete from HACYM where" & mcstrKEY, fncKeyParams(0)).ExecuteNonQuery()
                If blnTag Then
                    fncCmd(mcnn, "delete from TAGTR where" & mcstrTAGKEY, fncKeyParams(0)).ExecuteNonQuery()
                End If
                psbCommit()
                Return True
            Catch ex As Exception
                psbRollback()
                Return False
            End Try
        End Function

        '----- 伝票読込（明細を 1..n に、行番号順）
        Public Function FncHACYU_DATA_Get(ByVal intMode As Integer) As Boolean
            Dim lst As New List(Of Data_M)
            Dim rdr As OracleDataReader
            Dim udt As Data_M
            Try
                psbOpen(mcnn)
                psbKaisya()
                rdr = fncCmd(mcnn, "select * from HACYM where" & mcstrKEY & " order by GYO", fncKeyParams(0)).ExecuteReader()
                While rdr.Read()
                    udt = New Data_M
                    udt.intGYO = CInt(rdr("GYO"))
                    udt.intLine = lst.Count + 1
                    udt.lngJAN = CLng(rdr("JAN"))
                    udt.intMAKER = CInt(rdr("MAKER"))
                    udt.strHINBAN = fncStr(rdr("HINBAN"))
                    udt.intBUMON = CInt(rdr("BUMON"))
                    udt.strNAME = fncStr(rdr("NM"))
                    udt.intCOLONO = CInt(rdr("COLONO"))
                    udt.strCOLONAME = fncStr(rdr("COLONAME"))
                    udt.intSIZENO = CInt(rdr("SIZENO"))
                    udt.strSIZENAME = fncStr(rdr("SIZENAME"))
                    udt.decTEIKA = CDec(rdr("TEIKA"))
                    udt.decTAGTEIKA = CDec(rdr("TAGTEIKA"))
                    udt.decKOSU = CDec(rdr("KOSU"))
                    udt.decTAGKOSU = CDec(rdr("TAGKOSU"))
                    udt.decDKIN = CDec(rdr("DKIN"))
                    udt.decDKINS = CDec(rdr("DKINS"))
                    udt.decUKIN = CDec(rdr("UKIN"))
                    udt.decUKINS = CDec(rdr("UKINS"))
                    udt.intTAXKUBN = CInt(rdr("TAXKUBN"))
                    udt.intSIRTAX = CInt(rdr("SIRTAX"))
                    udt.intLABELNO = CInt(rdr("LABELNO"))
                    udt.intCM1 = CInt(rdr("CM1"))
                    udt.intCM2 = CInt(rdr("CM2"))
                    udt.intNDATE = CInt(rdr("NDATE"))
                    udt.intNDATE1 = CInt(rdr("NDATE1"))
                    udt.lngTANTO = CLng(rdr("TANTO"))
                    udt.intITAK = CInt(rdr("ITAK"))
                    udt.intGENKA = CInt(rdr("GENKA"))
                    udt.intHAKUBN = CInt(rdr("HAKUBN"))
                    udt.intHAHOU = CInt(rdr("HAHOU"))
                    udt.strHINKUBNNM = fncStr(rdr("HINKUBNNM"))
                    udt.intKISETU = CInt(rdr("KISETU"))
                    udt.strKISETUNM = fncStr(rdr("KISETUNM"))
                    udt.strBumonNm = fncStr(rdr("BUMONNM"))
                    udt.strMEMO1 = fncStr(rdr("MEMO1"))
                    udt.strMEMO2 = fncStr(rdr("MEMO2"))
                    udt.intTOKUBAI = CInt(rdr("TOKUBAI"))
                    udt.intIRISUU = CInt(rdr("IRISUU"))
                    udt.intKIKAKCD1 = CInt(rdr("KIKAKCD1"))
                    udt.intKIKAKCD2 = CInt(rdr("KIKAKCD2"))
                    udt.intKIKAKCD3 = CInt(rdr("KIKAKCD3"))
                    udt.intKIKAKCD4 = CInt(rdr("KIKAKCD4"))
                    udt.intKIKAKCD5 = CInt(rdr("KIKAKCD5"))
                    udt.intKIKAKCD6 = CInt(rdr("KIKAKCD6"))
                    udt.intHINKUBN1 = CInt(rdr("HINKUBN1"))
                    udt.intHINKUBN2 = CInt(rdr("HINKUBN2"))
                    udt.intPRES = CInt(rdr("PRES"))
                    udt.intMPOS = CInt(rdr("MPOS"))
                    udt.intSIZEPAT = CInt(rdr("SIZEPAT"))
                    lst.Add(udt)
                End While
                rdr.Close()

                ReDim mudtM(lst.Count)
                '0番目は未使用（文字列だけ "" にしておく）
                mudtM(0).strHINBAN = "" : mudtM(0).strNAME = "" : mudtM(0).strCOLONAME = "" : mudtM(0).strSIZENAME = ""
                mudtM(0).strMEMO1 = "" : mudtM(0).strMEMO2 = "" : mudtM(0).strHINKUBNNM = "" : mudtM(0).strKISETUNM = "" : mudtM(0).strBumonNm = ""
                lst.CopyTo(mudtM, 1)
                mintM_Raed_Max = lst.Count
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        '----- 伝票の件数
        Public Function FncHACYU_Check(ByVal blnFlag As Boolean) As Integer
            Try
                psbOpen(mcnn)
                psbKaisya()
                Return CInt(fncCmd(mcnn, "select count(*) from HACYH where" & mcstrKEY, fncKeyParams(0)).ExecuteScalar())
            Catch ex As Exception
                Return -1
            End Try
        End Function

        '----- SQL の結果を DataTable へ（件数を返す、エラーは -1）
        Public Function FncSQL_DataTable_EXEC(ByVal strSQL As String, ByVal dtb As DataTable) As Long
            Dim rdr As OracleDataReader
            Try
                psbOpen(mcnn)
                rdr = New OracleCommand(strSQL, mcnn).ExecuteReader()
                dtb.Load(rdr)
                If Not rdr.IsClosed Then rdr.Close()
                Return dtb.Rows.Count
            Catch ex As Exception
                Return -1
            End Try
        End Function

        '===== 内部処理

        ' 会社コードがキーに無ければ mintKaisya を使う
        Private Sub psbKaisya()
            If mudtKey.intKAISYA = 0 Then mudtKey.intKAISYA = mintKaisya
        End Sub

        Private Sub psbBegin()
            psbOpen(mcnn)
            psbKaisya()
            fncCmd(mcnn, "BEGIN").ExecuteNonQuery()
        End Sub

        Private Sub psbCommit()
            fncCmd(mcnn, "COMMIT").ExecuteNonQuery()
        End Sub

        Private Sub psbRollback()
            Try
                fncCmd(mcnn, "ROLLBACK").ExecuteNonQuery()
            Catch ex As Exception
            End Try
        End Sub

        ' キーのバインド値（名前, 値 の並び）＋ GYO
        Private Function fncKeyParams(ByVal intGYO As Integer) As Object()
            Return New Object() {"KAISYA", mudtKey.intKAISYA, "S_DATE", mudtKey.intS_DATE, "TENPO", mudtKey.intTENPO,
                                 "KUBN", mudtKey.intKUBN, "SIIRE", mudtKey.intSIIRE, "DENP", mudtKey.intDENP, "GYO", intGYO}
        End Function

        ' ヘッダのバインド値（数量・原価金額は削除されていない明細の合計）
        Private Function fncHeadParams(ByVal intSEQ As Integer) As Object()
            Dim lst As New List(Of Object)(fncKeyParams(0))
            Dim decKOSU As Decimal = 0
            Dim decDKEI As Decimal = 0
            For i As Integer = 1 To mintM_udt_Max
                If mudtM(i).intchkDelete <> 1 Then
                    decKOSU = decKOSU + mudtM(i).decKOSU
                    If mudtM(i).intTAXKUBN = 1 Then
                        decDKEI = decDKEI + mudtM(i).decDKINS * mudtM(i).decKOSU
                    Else
                        decDKEI = decDKEI + mudtM(i).decDKIN * mudtM(i).decKOSU
                    End If
                End If
            Next
            lst.AddRange(New Object() {"SEQ", intSEQ, "NDATE", mudtM(1).intNDATE, "TANTO", mlngTANTO, "ITAK", mudtM(1).intITAK,
                                       "MEMO1", fncStr(mudtM(1).strMEMO1), "TNMTNO", mintTNMTNO, "PGMID", fncStr(mstrPGMID),
                                       "KOSU", decKOSU, "DKEI", decDKEI})
            Return lst.ToArray()
        End Function

        ' 明細の値（mstrM_COLS と同じ順）
        Private Function fncM_Values(ByVal udt As Data_M) As Object()
            With udt
                Return New Object() {.lngJAN, .intMAKER, fncStr(.strHINBAN), .intBUMON, fncStr(.strNAME), .intCOLONO, fncStr(.strCOLONAME),
                    .intSIZENO, fncStr(.strSIZENAME), .decTEIKA, .decTAGTEIKA, .decKOSU, .decTAGKOSU, .decDKIN, .decDKINS, .decUKIN, .decUKINS,
                    .intTAXKUBN, .intSIRTAX, .intLABELNO, .intCM1, .intCM2, .intNDATE, .intNDATE1, .lngTANTO, .intITAK, .intGENKA,
                    .intHAKUBN, .intHAHOU, fncStr(.strHINKUBNNM), .intKISETU, fncStr(.strKISETUNM), fncStr(.strBumonNm),
                    fncStr(.strMEMO1), fncStr(.strMEMO2), .intTOKUBAI, .intIRISUU, .intKIKAKCD1, .intKIKAKCD2, .intKIKAKCD3,
                    .intKIKAKCD4, .intKIKAKCD5, .intKIKAKCD6, .intHINKUBN1, .intHINKUBN2, .intPRES, .intMPOS, .intSIZEPAT}
            End With
        End Function

        ' 明細1行の登録（新規商品・タグデータも）
        Private Sub psbLineInsert(ByVal udt As Data_M, ByVal intGYO As Integer)
            Dim lst As New List(Of Object)(fncKeyParams(intGYO))
            Dim objV() As Object = fncM_Values(udt)
            For i As Integer = 0 To mstrM_COLS.Length - 1
                lst.Add(mstrM_COLS(i))
                lst.Add(objV(i))
            Next
            fncCmd(mcnn, "insert into HACYM (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DENP, GYO, " & String.Join(", ", mstrM_COLS) & ")" &
                   " values (:KAISYA, :S_DATE, :TENPO, :KUBN, :SIIRE, :DENP, :GYO, :" & String.Join(", :", mstrM_COLS) & ")",
                   lst.ToArray()).ExecuteNonQuery()

            '自動採番の商品コードは商品マスタへ（既にあれば何もしない）
            If udt.intJAN_Flag = 2 Then
                fncCmd(mcnn, "insert into SYOHN (KAISYA, TENPO, CD, NM, BUMON, SIRTAX, DKIN, DKINS, UKIN, UKINS, TEIKA, COLOR, SSIZE," &
                       " COLONO, SIZENO, HINBAN, MAKER, SIIRE, ITAK, KISETU, DELDATE)" &
                       " select :KAISYA, :TENPO, :CD, :NM, :BUMON, :SIRTAX, :DKIN, :DKINS, :UKIN, :UKINS, :TEIKA, :COLOR, :SSIZE," &
                       " :COLONO, :SIZENO, :HINBAN, :MAKER, :SIIRE, :ITAK, :KISETU, 0" &
                       " where not exists (select 1 from SYOHN where KAISYA = :KAISYA and TENPO = :TENPO and CD = :CD)",
                       "KAISYA", mudtKey.intKAISYA, "TENPO", mudtKey.intTENPO, "CD", udt.lngJAN, "NM", fncStr(udt.strNAME),
                       "BUMON", udt.intBUMON, "SIRTAX", udt.intSIRTAX, "DKIN", udt.decDKIN, "DKINS", udt.decDKINS,
                       "UKIN", udt.decUKIN, "UKINS", udt.decUKINS, "TEIKA", udt.decTEIKA,
                       "COLOR", fncStr(udt.strCOLONAME), "SSIZE", fncStr(udt.strSIZENAME), "COLONO", udt.intCOLONO, "SIZENO", udt.intSIZENO,
                       "HINBAN", fncStr(udt.strHINBAN), "MAKER", udt.intMAKER, "SIIRE", mudtKey.intSIIRE, "ITAK", udt.intITAK,
                       "KISETU", udt.intKISETU).ExecuteNonQuery()
            End If

            'ラベル発行する行はタグデータへ（伝票No 33, 区分 1, SEQ = 伝票番号, MGYO 0, HDATE 0）
            If udt.intTAG_Flag = 2 Then
                fncCmd(mcnn, "insert into TAGTR (KAISYA, S_DATE, TENPO, DENPNO, KUBN, SIIRE, DENP, SEQ, GYO, MGYO, JAN, LABELNO, KOSU, TEIKA, CM1, CM2, HDATE)" &
                       " values (:KAISYA, :S_DATE, :TENPO, 33, 1, :SIIRE, :DENP, :DENP, :GYO, 0, :JAN, :LABELNO, :KOSU, :TEIKA, :CM1, :CM2, 0)",
                       "KAISYA", mudtKey.intKAISYA, "S_DATE", mudtKey.intS_DATE, "TENPO", mudtKey.intTENPO, "SIIRE", mudtKey.intSIIRE,
                       "DENP", mudtKey.intDENP, "GYO", intGYO, "JAN", udt.lngJAN, "LABELNO", udt.intLABELNO, "KOSU", udt.decTAGKOSU,
                       "TEIKA", udt.decTAGTEIKA, "CM1", udt.intCM1, "CM2", udt.intCM2).ExecuteNonQuery()
            End If
        End Sub

    End Class

End Namespace

Imports System.Data.OracleClient

''' <summary>
''' Shared helpers: code-to-name lookup, lenient number parsing, rounding by mode, byte-length text
''' checks, product-code checks and numbering, and tax conversion with rates read from TAXMF.
''' </summary>
Module modMyTool

    ''' <summary>コード(CD)から名称(NM)を返す。見つからない時は "未登録"</summary>
    Public Function fncGetNM_MyTable(ByVal dtb As DataTable, ByVal vrCD As Object) As String
        ' Both codes are compared as Long, so "0012" matches 12. A null table or a non-numeric
        ' vrCD skips the search and gives 未登録.
        If dtb IsNot Nothing AndAlso IsNumeric(vrCD) Then
            For Each dtr As DataRow In dtb.Rows
                If CLng(dtr.Item("CD")) = CLng(vrCD) Then Return dtr.Item("NM").ToString
            Next
        End If
        Return "未登録"
    End Function

    ''' <summary>文字列を数値へ（"/" と空白は除く）。数値でない時は 0</summary>
    Public Function fncCheck_CInt(ByVal strVal As String) As Integer
        Return CInt(fncCheck_CLng(strVal))
    End Function

    Public Function fncCheck_CLng(ByVal strVal As String) As Long
        ' "12/34" becomes "1234", " 5 " becomes "5" and Nothing becomes "". CLng rounds a fraction
        ' to the nearest even number, so "2.5" gives 2.
        Dim strWork As String = Replace(Replace(strVal & "", "/", ""), " ", "")
        If IsNumeric(strWork) Then Return CLng(strWork)
        Return 0
    End Function

    ''' <summary>端数処理 intMode 0:切捨て 1:四捨五入 2:切上げ</summary>
    Public Function fncRound(ByVal decVal As Decimal, ByVal intKeta As Integer, ByVal intMode As Integer) As Decimal
        ' With intKeta 2: mode 0 cuts toward zero, 1.239 giving 1.23 and -1.239 giving -1.23. Mode
        ' 2 goes away from zero, 1.231 giving 1.24 and -1.231 giving -1.24. Any other mode rounds
        ' halves away from zero, so 1.235 gives 1.24.
        Dim decP As Decimal = CDec(10 ^ intKeta)
        Select Case intMode
            Case 0
                Return Decimal.Truncate(decVal * decP) / decP
            Case 2
                Return Math.Sign(decVal) * Decimal.Ceiling(Math.Abs(decVal) * decP) / decP
            Case Else
                Return Math.Round(decVal, intKeta, MidpointRounding.AwayFromZero)
        End Select
    End Function

    ''' <summary>バイト数（全角２・半角１）で切り詰める</summary>
    Public Function fncTrimByteSize(ByVal strVal As String, ByVal intByte As Integer) As String
        Dim intLen As Integer = 0
        Dim strRet As String = ""
        ' Stops at the first character that would pass the limit, so a full-width character is
        ' dropped whole: "abあ" with 3 bytes gives "ab".
        For Each c As Char In strVal & ""
            intLen += fncByteSize(c)
            If intLen > intByte Then Exit For
            strRet &= c
        Next
        Return strRet
    End Function

    ''' <summary>全角文字を含む時 True</summary>
    Public Function fncCheck_2ByteStr(ByVal strVal As String) As Boolean
        For Each c As Char In strVal & ""
            If fncByteSize(c) = 2 Then Return True
        Next
        Return False
    End Function

    Private Function fncByteSize(ByVal c As Char) As Integer
        ' Only ASCII and the half-width range FF61 to FF9F count 1. Every other UTF-16 unit counts
        ' 2, so a surrogate pair counts 4.
        If AscW(c) < &H80 OrElse (AscW(c) >= &HFF61 AndAlso AscW(c) <= &HFF9F) Then Return 1
        Return 2
    End Function

    ''' <summary>
    ''' 入力された商品コードのチェック。数字13桁まで、8桁・13桁はチェックデジットも確認。
    ''' 0:OK  -1:エラー（blnCancel が True の時はメッセージを出さない）
    ''' </summary>
    Public Function fncCheckJAN_Tool(ByVal strJAN As String, ByVal blnCancel As Boolean) As Integer
        Dim strMsg As String = ""
        strJAN = Trim(strJAN & "")

        ' Only ASCII digits pass, 1 to 13 of them. A length other than 8 or 13 is accepted without
        ' a check-digit test.
        If strJAN = "" OrElse strJAN.Length > 13 OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strJAN, "^[0-9]+$") Then
            strMsg = "商品コードは 数字13桁以内で入力して下さい。"
        ElseIf (strJAN.Length = 8 OrElse strJAN.Length = 13) AndAlso _
               fncJANCheckDigit(strJAN.Substring(0, strJAN.Length - 1)) <> strJAN.Substring(strJAN.Length - 1) Then
            strMsg = "商品コードのチェックデジットが正しくありません。"
        End If

        If strMsg <> "" Then
            ' blnCancel only hides the message; the result is still -1.
            If Not blnCancel Then MessageBox.Show(strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If
        Return 0
    End Function

    ''' <summary>商品コードの自動付番（"20" + 連番10桁 + チェックデジット）。失敗時は 0</summary>
    Public Function fncGetNewJAN() As Long
        Try
            ' Increments first and then reads, so the value read is the one just counted up. Any
            ' exception gives 0.
            Dim cmd As New OracleCommand("update SEQ set VAL = VAL + 1 where NAME = :NAME", gobjCommDB.mcnnMate)
            cmd.Parameters.AddWithValue("NAME", "JAN")
            cmd.ExecuteNonQuery()
            cmd = New OracleCommand("select VAL from SEQ where NAME = :NAME", gobjCommDB.mcnnMate)
            cmd.Parameters.AddWithValue("NAME", "JAN")
            ' Example: VAL 123 gives the body "200000000123", whose check digit is 4, so the
            ' result is 2000000001234.
            Dim strCode As String = "20" & CLng(cmd.ExecuteScalar()).ToString("0000000000")
            Return CLng(strCode & fncJANCheckDigit(strCode))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>モジュラス10 ウェイト3・1 のチェックデジット</summary>
    Private Function fncJANCheckDigit(ByVal strBody As String) As String
        Dim intSum As Integer = 0
        For i As Integer = 0 To strBody.Length - 1
            ' Weights run from the rightmost digit: 3, 1, 3 and so on. For "200000000123" that is
            ' 3×3 + 2×1 + 1×3 + 2×1 = 16, and (10 - 6) Mod 10 gives 4; a sum ending in 0 gives 0.
            intSum += CInt(strBody.Substring(strBody.Length - 1 - i, 1)) * If(i Mod 2 = 0, 3, 1)
        Next
        Return ((10 - intSum Mod 10) Mod 10).ToString
    End Function

    ''' <summary>税込額（部門・日付の税率、intHasu で端数処理）</summary>
    Public Function fncGet税込額(ByVal decKIN As Decimal, ByVal intHasu As Integer, ByVal intBUMON As Integer, ByVal intDATE As Integer) As Decimal
        ' Example at rate 10: 1000 × 110 / 100 = 1100, rounded to whole units by the intHasu mode.
        Return fncRound(decKIN * (100 + fncGet税率(intBUMON, intDATE)) / 100, 0, intHasu)
    End Function

    ''' <summary>税抜額（税込額の逆算）</summary>
    Public Function fncGet税抜額(ByVal decKIN As Decimal, ByVal intHasu As Integer, ByVal intBUMON As Integer, ByVal intDATE As Integer) As Decimal
        ' Example at rate 10: 1000 × 100 / 110 = 909.09..., which gives 909 in modes 0 and 1 and
        ' 910 in mode 2.
        Return fncRound(decKIN * 100 / (100 + fncGet税率(intBUMON, intDATE)), 0, intHasu)
    End Function

    ''' <summary>日付時点の税率。部門別の登録があればそれを、なければ全部門(0)のものを使う</summary>
    Private Function fncGet税率(ByVal intBUMON As Integer, ByVal intDATE As Integer) As Decimal
        ' For an intBUMON above 0, BUMON desc puts that department's rows ahead of the
        ' all-department rows, and SDATE desc puts the latest start on or before intDATE first;
        ' ExecuteScalar takes that first row.
        Dim cmd As New OracleCommand("select RITU from TAXMF where KAISYA = :KAISYA and BUMON in (0, :BUMON) and SDATE <= :SDATE order by BUMON desc, SDATE desc", gobjCommDB.mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        cmd.Parameters.AddWithValue("BUMON", intBUMON)
        cmd.Parameters.AddWithValue("SDATE", intDATE)
        Dim objRitu As Object = cmd.ExecuteScalar()
        ' With no matching row the rate is 0, so both conversions only round the amount.
        If objRitu Is Nothing OrElse IsDBNull(objRitu) Then Return 0
        Return CDec(objRitu)
    End Function

End Module

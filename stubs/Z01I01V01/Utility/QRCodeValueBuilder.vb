' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.QRCodeValueBuilder (outside framework):
' the values of the label's 2-D codes and of the payment slip's OCR lines and fee-collection barcode.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class QRCodeValueBuilder

        Private Shared ReadOnly KokyakuKeys As String() = {"com_member_id", "com_pc_id", "login_user_id", "kamotsu_shohin_cd", "label_print_shohin_cd"}
        Private Shared ReadOnly HikiukeKeys As String() = {"tsuiseki_no", "kokyaku_zip", "haitatsushitei_ymd", "haitatsushitei_zon_kbn", "horei_sbt", "daibiki_sbt",
            "kakitome_security_sbt", "daibiki_matome_kbn", "over_25kg_kbn", "daibiki_shinadai_kingaku", "daibiki_shinashohizei_kingaku"}

        ''' <summary>The sender block's code: member, PC, user and the two product codes, joined by ",".</summary>
        Public Shared Function CreateKokyakuQRValue(values As Dictionary(Of String, Object)) As String
            Return JoinValues(values, KokyakuKeys)
        End Function

        ''' <summary>The acceptance code: tracking number, zip, delivery date and slot, kinds and amounts, joined by ",".</summary>
        Public Shared Function CreateHikiukeQRValue(values As Dictionary(Of String, Object)) As String
            Return JoinValues(values, HikiukeKeys)
        End Function

        ''' <summary>
        ''' The fee-collection barcode, 44 digits: "91", "9", the business code (5), the customer
        ''' code (21), re-issue "0", the deadline yyMMdd, the stamp flag ("1" when the amount before
        ''' tax is 50000 or more), the amount (6) and a check digit. The two readable strings are
        ''' its halves.
        ''' </summary>
        Public Shared Function GetDSKBarCode(haraikomiEntCd As String, kokyakuCd As String, kigenYmd As String, amount As Integer, amountExclTax As Integer, ByRef barString1 As String, ByRef barString2 As String) As String
            Dim body As String = "919" & Digits(haraikomiEntCd, 5) & Digits(kokyakuCd, 21) & "0" & Digits(kigenYmd, 6) &
                If(amountExclTax >= 50000, "1", "0") & Digits(amount.ToString, 6)
            Dim code As String = body & CheckDigit(body)
            barString1 = code.Substring(0, 22)
            barString2 = code.Substring(22)
            Return code
        End Function

        ''' <summary>
        ''' The two OCR lines of the payment slip; False when the business code is blank. Line 1
        ''' (39): business code (11), consignor code (7), customer code (20), check digit. Line 2
        ''' (44): amount (10), customer code (20), business code (11), consignor code kind "00",
        ''' check digit.
        ''' </summary>
        Public Shared Function GetDSKOCRCode(haraikomiEntCd As String, haraikomiKanriCd As String, kokyakuCd As String, amount As Integer, ByRef ocrCode1 As String, ByRef ocrCode2 As String) As Boolean
            If String.IsNullOrEmpty(Digits(haraikomiEntCd, 0)) OrElse amount < 0 Then Return False
            Dim line1 As String = Digits(haraikomiEntCd, 11) & Digits(haraikomiKanriCd, 7) & Digits(kokyakuCd, 20)
            Dim line2 As String = Digits(amount.ToString, 10) & Digits(kokyakuCd, 20) & Digits(haraikomiEntCd, 11) & "00"
            ocrCode1 = line1 & CheckDigit(line1)
            ocrCode2 = line2 & CheckDigit(line2)
            Return True
        End Function

        Private Shared Function JoinValues(values As Dictionary(Of String, Object), keys As String()) As String
            Return String.Join(",", keys.Select(Function(key) If(values.ContainsKey(key) AndAlso values(key) IsNot Nothing, Convert.ToString(values(key)).Trim, String.Empty)))
        End Function

        ''' <summary>The digits of the text, zero-padded on the left to width (the rightmost ones when longer; all when width is 0).</summary>
        Private Shared Function Digits(text As String, width As Integer) As String
            Dim d As String = New String((If(text, String.Empty)).Where(Function(c) Char.IsDigit(c) AndAlso c < "~"c).ToArray)
            If width = 0 Then Return d
            If d.Length > width Then Return d.Substring(d.Length - width)
            Return d.PadLeft(width, "0"c)
        End Function

        ''' <summary>Modulus 10, weights 3 and 1 from the rightmost digit.</summary>
        Private Shared Function CheckDigit(digitsText As String) As String
            Dim sum As Integer = 0
            For i As Integer = 0 To digitsText.Length - 1
                sum += (AscW(digitsText(digitsText.Length - 1 - i)) - 48) * If(i Mod 2 = 0, 3, 1)
            Next
            Return ((10 - sum Mod 10) Mod 10).ToString
        End Function

    End Class

End Namespace

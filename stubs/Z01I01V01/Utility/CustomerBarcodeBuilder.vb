' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.CustomerBarcodeBuilder (outside framework):
' the postal customer-barcode value, the 7-digit zip followed by the number part of the address.
Imports System.Text.RegularExpressions

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class CustomerBarcodeBuilder

        Private Const KanjiDigits As String = "〇一二三四五六七八九"

        ''' <summary>
        ''' Zip digits, then the address number part: full-width characters made narrow, kanji
        ''' numerals before 丁/番/号 made digits, runs of two or more letters and every other
        ''' character between the numbers made one "-", cut to the 20 characters of the barcode.
        ''' Empty when the zip has not 7 digits.
        ''' </summary>
        Public Shared Function CreateCustomerBarcodeValue(values As Dictionary(Of String, String)) As String
            Dim zip As String = Regex.Replace(Narrow(Value(values, "todoke_kokyaku_zip")), "[^0-9]", "")
            If zip.Length <> 7 Then Return String.Empty
            Dim address As String = Narrow(Value(values, "todoke_kokyaku_adr1") & Value(values, "todoke_kokyaku_adr2") & Value(values, "todoke_kokyaku_adr3"))
            address = Regex.Replace(address, "[〇一二三四五六七八九十]+(?=丁|番|号)", Function(m) KanjiNumber(m.Value).ToString)
            address = Regex.Replace(address.ToUpperInvariant, "[A-Z]{2,}", "-")
            address = Regex.Replace(address, "[^0-9A-Z]+", "-").Trim("-"c)
            Dim result As String = zip & address
            Return If(result.Length > 20, result.Substring(0, 20), result)
        End Function

        Private Shared Function Value(values As Dictionary(Of String, String), key As String) As String
            Dim text As String = Nothing
            If values.TryGetValue(key, text) AndAlso text IsNot Nothing Then Return text
            Return String.Empty
        End Function

        Private Shared Function Narrow(text As String) As String
            Dim chars As Char() = text.ToCharArray
            For i As Integer = 0 To chars.Length - 1
                If chars(i) >= "！"c AndAlso chars(i) <= "～"c Then chars(i) = ChrW(AscW(chars(i)) - &HFEE0)
            Next
            Return New String(chars)
        End Function

        ''' <summary>Kanji numerals below 100, e.g. 三 3, 十二 12, 二十 20, 二十三 23.</summary>
        Private Shared Function KanjiNumber(text As String) As Integer
            Dim tenAt As Integer = text.IndexOf("十"c)
            If tenAt < 0 Then
                Dim n As Integer = 0
                For Each c As Char In text
                    n = n * 10 + KanjiDigits.IndexOf(c)
                Next
                Return n
            End If
            Dim tens As Integer = If(tenAt = 0, 1, KanjiDigits.IndexOf(text(tenAt - 1)))
            Dim ones As Integer = If(tenAt = text.Length - 1, 0, KanjiDigits.IndexOf(text(tenAt + 1)))
            Return tens * 10 + ones
        End Function

    End Class

End Namespace

' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.QRCodeValueBuilder.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class QRCodeValueBuilder
        Public Shared Function CreateHikiukeQRValue(values As Dictionary(Of String, Object)) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function CreateKokyakuQRValue(values As Dictionary(Of String, Object)) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetDSKBarCode(haraikomiEntCd As String, kokyakuCd As String, kigenYmd As String, amount As Integer, amountExclTax As Integer, ByRef barString1 As String, ByRef barString2 As String) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetDSKOCRCode(haraikomiEntCd As String, haraikomiKanriCd As String, kokyakuCd As String, amount As Integer, ByRef ocrCode1 As String, ByRef ocrCode2 As String) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

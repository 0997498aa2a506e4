' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.CustomerBarcodeBuilder.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class CustomerBarcodeBuilder
        Public Shared Function CreateCustomerBarcodeValue(values As Dictionary(Of String, String)) As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T021ExciseRate.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T021ExciseRate
        Public Shared Function GetTaxRate() As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

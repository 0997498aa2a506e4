' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MstPrintrStg.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070MstPrintrStg
        Public Shared Function GetPrinterList() As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

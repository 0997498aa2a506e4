' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DefaultLedgerSheetMaster.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class DefaultLedgerSheetMaster
        Public Shared Function FindByPrimaryKey(comPrintNo As String) As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxBDw.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070DpcPlnTrxBDw
        Public Shared Function GetT070DpcPlnTrxBDwData(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

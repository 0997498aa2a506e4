' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class DeliveryPlanTransaction
        Public Shared Function CreateTransactionStructure(headerRow As DataRow) As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction.T070DpcPlnTrxData
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetT070DpcPlnTrxHerData1(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetT070DpcPlnTrxHerData2(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetT070DpcPlnTrxHerData3(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Throw New NotImplementedException()
        End Function
        Public Class T070DpcPlnTrxData
            Public Head As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction.T070DpcPlnTrxHead
        End Class
        Public Class T070DpcPlnTrxHead
            Public input_kbn As String
            Public syuka_renkei_kbn As String
        End Class
    End Class

End Namespace

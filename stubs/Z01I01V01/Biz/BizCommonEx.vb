' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommonEx.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Biz

    Public Class BizCommonEx
        Public Function GetDaibikiKbnShitenCyokusetsu(tranInfo As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef defTable As DataTable, ByRef dfaPrtIds As String, kind As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommonEx.GETKIND) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function GetDaibikiKbnStandard(tranInfo As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef dfaPrtIds As String, kind As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommonEx.GETKIND) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function GetDaibikiKbnSyukka(tranInfo As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef dfaPrtIds As String, kind As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommonEx.GETKIND) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Function GetDaibikiKbnZenkoku(tranInfo As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef defTable As DataTable, ByRef nullableTable As DataTable, ByRef dfaPrtIds As String, kind As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommonEx.GETKIND) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Enum GETKIND
            IsSelect
        End Enum
    End Class

End Namespace

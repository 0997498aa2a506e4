' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Biz.BizCommonEx (outside framework): the payment-routing
' codes (代引区分) of a delivery-plan row, from T070DaibikiKbnMst for the member and the row's route.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Biz

    Public Class BizCommonEx

        Public Enum GETKIND
            IsSelect
        End Enum

        ''' <summary>Input kinds 1-4: the member's row for the input kind, else its default row.</summary>
        Public Function GetDaibikiKbnStandard(tranInfo As DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef dfaPrtIds As String, kind As GETKIND) As Boolean
            If Not {"1", "2", "3", "4"}.Contains(tranInfo.Head.input_kbn) Then Return False
            Return Lookup(tranInfo.Head.input_kbn, tsukGaiNoRow, resultTable, Nothing)
        End Function

        ''' <summary>Input kind 5 (shipping data): the member's row for route "5", else its default row.</summary>
        Public Function GetDaibikiKbnSyukka(tranInfo As DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef dfaPrtIds As String, kind As GETKIND) As Boolean
            If tranInfo.Head.input_kbn <> "5" Then Return False
            Return Lookup("5", tsukGaiNoRow, resultTable, Nothing)
        End Function

        ''' <summary>Input kind 7 sent branch-direct (syuka_renkei_kbn 1): route "71"; defTable gets the default row.</summary>
        Public Function GetDaibikiKbnShitenCyokusetsu(tranInfo As DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef defTable As DataTable, ByRef dfaPrtIds As String, kind As GETKIND) As Boolean
            If tranInfo.Head.input_kbn <> "7" OrElse tranInfo.Head.syuka_renkei_kbn <> "1" Then Return False
            Return Lookup("71", tsukGaiNoRow, resultTable, defTable)
        End Function

        ''' <summary>Input kind 7 sent nationwide (syuka_renkei_kbn 2): route "72"; defTable gets the default row,
        ''' nullableTable the route's own row (empty when the default is used).</summary>
        Public Function GetDaibikiKbnZenkoku(tranInfo As DeliveryPlanTransaction.T070DpcPlnTrxData, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, ByRef defTable As DataTable, ByRef nullableTable As DataTable, ByRef dfaPrtIds As String, kind As GETKIND) As Boolean
            If tranInfo.Head.input_kbn <> "7" OrElse tranInfo.Head.syuka_renkei_kbn <> "2" Then Return False
            If Not Lookup("72", tsukGaiNoRow, resultTable, defTable) Then Return False
            nullableTable = resultTable.Clone
            If resultTable.Rows(0)("route_kbn").ToString = "72" Then nullableTable.ImportRow(resultTable.Rows(0))
            Return True
        End Function

        ''' <summary>The member's row for the route, or its default row ("0"); False when neither exists.</summary>
        Private Shared Function Lookup(route As String, ByRef tsukGaiNoRow As DataRow, ByRef resultTable As DataTable, defTable As DataTable) As Boolean
            Dim rows As New DataTable
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(
                "select * from T070DaibikiKbnMst where com_member_id = :member and route_kbn in (:route, '0') order by route_kbn = '0'")
                query.SetString("member", SystemContext.ComMemberID)
                query.SetString("route", route)
                query.Fill(rows)
            End Using
            If rows.Rows.Count = 0 Then Return False
            resultTable = rows.Clone
            resultTable.ImportRow(rows.Rows(0))
            tsukGaiNoRow = resultTable.Rows(0)
            If defTable IsNot Nothing Then
                For Each row As DataRow In rows.Select("route_kbn = '0'")
                    defTable.Merge(rows.Clone)
                    defTable.ImportRow(row)
                Next
            End If
            Return True
        End Function

    End Class

End Namespace

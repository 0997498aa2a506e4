' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction (outside framework): the
' delivery-plan header split over T070DpcPlnTrxHer_1, _2 and _3; base of the project's EntT070DpcPlnTrxHer.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class DeliveryPlanTransaction

        Private Const KeyJoin As String =
            "{0}.com_member_id = {1}.com_member_id and {0}.com_pc_id = {1}.com_pc_id and {0}.login_group_id = {1}.login_group_id" &
            " and {0}.login_user_id = {1}.login_user_id and {0}.kanri_no = {1}.kanri_no and {0}.meisai_no = {1}.meisai_no" &
            " and {0}.meisai_eda_no = {1}.meisai_eda_no"

        ''' <summary>The columns of one header table for the member's and PC's rows matching addWhere (text starting
        ''' with "and", naming the three tables in full), with primary_key: the seven key values joined by '|'.</summary>
        Private Shared Function GetData(accessor As Global.Byd.Connection.DataAccess, table As String, addWhere As String) As DataTable
            Dim h1 = "T070DpcPlnTrxHer_1"
            Dim key = String.Join(" || '|' || ", {"com_member_id", "com_pc_id", "login_group_id", "login_user_id", "kanri_no", "meisai_no", "meisai_eda_no"}.Select(Function(c) h1 & "." & c))
            Return QueryOn(accessor, "select " & table & ".*, " & key & " as primary_key" &
                           " from (T070DpcPlnTrxHer_1 inner join T070DpcPlnTrxHer_2 on " & String.Format(KeyJoin, h1, "T070DpcPlnTrxHer_2") & ")" &
                           " inner join T070DpcPlnTrxHer_3 on " & String.Format(KeyJoin, h1, "T070DpcPlnTrxHer_3") &
                           " where T070DpcPlnTrxHer_1.com_member_id = :com_member_id and T070DpcPlnTrxHer_1.com_pc_id = :com_pc_id " & addWhere)
        End Function

        Public Shared Function GetT070DpcPlnTrxHerData1(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Return GetData(accessor, "T070DpcPlnTrxHer_1", addWhere)
        End Function
        Public Shared Function GetT070DpcPlnTrxHerData2(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Return GetData(accessor, "T070DpcPlnTrxHer_2", addWhere)
        End Function
        Public Shared Function GetT070DpcPlnTrxHerData3(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Return GetData(accessor, "T070DpcPlnTrxHer_3", addWhere)
        End Function

        ''' <summary>The transaction structure of one header row, for the payment-routing lookups.</summary>
        Public Shared Function CreateTransactionStructure(headerRow As DataRow) As T070DpcPlnTrxData
            Return New T070DpcPlnTrxData With {.Head = New T070DpcPlnTrxHead With {
                .input_kbn = headerRow("input_kbn").ToString(), .syuka_renkei_kbn = headerRow("syuka_renkei_kbn").ToString()}}
        End Function

        Public Class T070DpcPlnTrxData
            Public Head As T070DpcPlnTrxHead
        End Class

        Public Class T070DpcPlnTrxHead
            Public input_kbn As String
            Public syuka_renkei_kbn As String
        End Class

    End Class

End Namespace

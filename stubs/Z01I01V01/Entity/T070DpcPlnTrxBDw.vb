' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxBDw (outside framework): the delivery-plan detail lines T070DpcPlnTrxBDw;
' base of the project's EntT070DpcPlnTrxBDw.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070DpcPlnTrxBDw
        ''' <summary>The member's and PC's detail lines matching addWhere (text starting with "and"), by meisai_no.</summary>
        Public Shared Function GetT070DpcPlnTrxBDwData(accessor As Global.Byd.Connection.DataAccess, addWhere As String, arg3 As String) As DataTable
            Return QueryOn(accessor, "select * from T070DpcPlnTrxBDw where com_member_id = :com_member_id and com_pc_id = :com_pc_id " & addWhere & " order by meisai_no")
        End Function
    End Class

End Namespace

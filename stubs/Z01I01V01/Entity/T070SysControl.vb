' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SysControl (outside framework): the system-control row T070SysControl.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070SysControl
        ''' <summary>The row of the member and PC, or Nothing.</summary>
        Public Shared Function FindByPrimaryKey() As DataRow
            Return FirstRow(Query("select * from T070SysControl where com_member_id = :com_member_id and com_pc_id = :com_pc_id"))
        End Function
    End Class

End Namespace

' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070UsrLinMst (outside framework): the user master T070UsrLinMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070UsrLinMst
        ''' <summary>The login user's row, or Nothing.</summary>
        Public Shared Function FindByPrimaryKey() As DataRow
            Return FirstRow(Query("select * from T070UsrLinMst where com_member_id = :com_member_id and com_pc_id = :com_pc_id" &
                                  " and login_group_id = :login_group_id and login_user_id = :login_user_id"))
        End Function
        ''' <summary>The users of the member and PC.</summary>
        Public Shared Function GetUserLinMstData() As DataTable
            Return Query("select * from T070UsrLinMst where com_member_id = :com_member_id and com_pc_id = :com_pc_id")
        End Function
    End Class

End Namespace

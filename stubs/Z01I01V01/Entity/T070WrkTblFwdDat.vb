' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070WrkTblFwdDat (outside framework): the login user's work rows T070WrkTblFwdDat, kept
' under a work key.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070WrkTblFwdDat
        Private Const UserKey As String = "com_member_id = :com_member_id and com_pc_id = :com_pc_id and login_user_id = :login_user_id and work_key = :work_key"
        ''' <summary>The rows of the work key matching addWhere (text starting with "and", which may name value01).</summary>
        Public Shared Function FindByPrimaryKey(workKey As String, addWhere As String) As DataTable
            Return Query("select * from T070WrkTblFwdDat where " & UserKey & " " & addWhere & " order by sort_seq", "work_key", workKey)
        End Function
        ''' <summary>Replaces the rows of the work key with the rows of data (sort_seq, value01).</summary>
        Public Shared Sub UpdateT070WrkTblFwdDat(data As DataTable, workKey As String)
            Execute("delete from T070WrkTblFwdDat where " & UserKey, "work_key", workKey)
            For Each row As DataRow In data.Rows
                Execute("insert into T070WrkTblFwdDat values (:com_member_id, :com_pc_id, :login_user_id, :work_key, :sort_seq, :value01)",
                        "work_key", workKey, "sort_seq", row("sort_seq"), "value01", row("value01"))
            Next
        End Sub
    End Class

End Namespace

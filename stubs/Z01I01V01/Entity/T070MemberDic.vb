' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberDic (outside framework): the member dictionary T070MemberDic.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070MemberDic
        ''' <summary>The row of the login member (env_kbn, QRCodePriChrUtlPbyFlg), or Nothing.</summary>
        Public Shared Function GetCurrentComMemberInfo() As DataRow
            Return FirstRow(Query("select * from T070MemberDic where com_member_id = :com_member_id"))
        End Function
    End Class

End Namespace

' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberHndlngPlcLnkageDic (outside framework): the shipping-destination users linked to
' a member (T070MemberHndlngPlcLnkageDic).
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070MemberHndlngPlcLnkageDic
        ''' <summary>The destination users of the login member, VALUE_MEMBER = "member,pc,user".</summary>
        Public Shared Function GetSakiMemberUserList() As DataTable
            Return Query("select saki_com_member_id || ',' || saki_com_pc_id || ',' || saki_login_user_id as VALUE_MEMBER " &
                         "from T070MemberHndlngPlcLnkageDic where saki_com_member_id = :com_member_id")
        End Function
    End Class

End Namespace

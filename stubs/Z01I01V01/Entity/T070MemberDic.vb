' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberDic.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070MemberDic
        Public Shared Function GetCurrentComMemberInfo() As DataRow
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

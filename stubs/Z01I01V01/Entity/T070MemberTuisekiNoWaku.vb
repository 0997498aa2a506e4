' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberTuisekiNoWaku.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070MemberTuisekiNoWaku
        Public Shared Function GetTuisekiNoData() As DataTable
            Throw New NotImplementedException()
        End Function
        Public Shared Function SelectRecord(tsuisekiNoShikibetsuCD As String, kamotsuShohinCD As String) As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070PodStg (outside framework): the issuer and payment settings T070PodStg.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070PodStg
        ''' <summary>The settings rows of the member and PC.</summary>
        Public Shared Function GetPodStgList() As DataTable
            Return Query("select * from T070PodStg where com_member_id = :com_member_id and com_pc_id = :com_pc_id")
        End Function
    End Class

End Namespace

' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070WrkTblFwdDat.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070WrkTblFwdDat
        Public Shared Function FindByPrimaryKey(workKey As String, addWhere As String) As DataTable
            Throw New NotImplementedException()
        End Function
        Public Shared Sub UpdateT070WrkTblFwdDat(data As DataTable, workKey As String)
        End Sub
    End Class

End Namespace

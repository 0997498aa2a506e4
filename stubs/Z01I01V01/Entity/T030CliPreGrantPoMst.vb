' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CliPreGrantPoMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T030CliPreGrantPoMst
        Public Shared Function SelectRecordData(entCod As String, besCod As String, dep001Cod As String, dep002Cod As String, arg5 As String, lbrCorCod As String, lbrOBsCod As String) As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

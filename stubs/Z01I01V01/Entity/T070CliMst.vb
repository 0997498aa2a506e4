' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070CliMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070CliMst
        Public Shared Function GetKokyakuData(kokyakuKeyCd As String, arg2 As String, arg3 As Object) As DataTable
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.CenterInterface.TsuisekiNoNewReq.
Namespace Global.jp.pelrora.LabelPrintClient.CenterInterface

    Public Class TsuisekiNoNewReq
        Public Function KamotsuRequest(requestTable As DataTable, ByRef kamotsuInfoTable As DataTable, ByRef resultCD As String, ByRef resultHash As Hashtable) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

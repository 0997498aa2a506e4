' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.CenterInterface.TsuisekiNoOverlapCheckReq.
Namespace Global.jp.pelrora.LabelPrintClient.CenterInterface

    Public Class TsuisekiNoOverlapCheckReq
        Public Function Request(requestTable As DataTable, ByRef resultTable As DataTable, ByRef resultCD As String, ByRef resultHash As Hashtable) As Boolean
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

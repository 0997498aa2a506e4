' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070TsuisekiNo.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070TsuisekiNo
        Public Shared Sub UpdatePrimaryKey(tsuisekiNoShikibetsuCD As String, kamotsuShohinCD As String, getYmd As String, updateFields As Dictionary(Of String, Object))
        End Sub
    End Class

End Namespace

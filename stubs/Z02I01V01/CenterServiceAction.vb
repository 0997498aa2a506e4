' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z02I01V01.CenterServiceAction.
Namespace Global.jp.pelrora.LabelPrintClient.Z02I01V01

    Public Class CenterServiceAction
        Public Shared DeleteExist As Boolean
        Public Shared Function ExecuteCenterLinkageAction(flags As Global.jp.pelrora.LabelPrintClient.Z02I01V01.CenterServiceAction.ExecuteFlg, loginUserId As String, arg3 As String, ByRef resultMessage As String) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Class ExecuteFlg
            Public SYUKKASAKI_RENKEI_RECV As Boolean
        End Class
    End Class

End Namespace

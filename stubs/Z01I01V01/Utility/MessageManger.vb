' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.MessageManger.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class MessageManger
        Public Shared Function GetMessage(messageId As String, ParamArray args As String()) As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

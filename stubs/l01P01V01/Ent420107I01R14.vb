' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.l01P01V01.Ent420107I01R14.
Namespace Global.jp.pelrora.LabelPrintClient.l01P01V01

    Public Class Ent420107I01R14
        Public Shared Function GetJURYOSYO_ID(comMemberID As String) As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

' Stands in for jp.pelrora.LabelPrintClient.l01P01V01.Ent420107I01R07 (outside receipt module): the next ID of report 420107I01R07 for a member.
Namespace Global.jp.pelrora.LabelPrintClient.l01P01V01

    Public Class Ent420107I01R07
        Public Shared Function GetJURYOSYO_ID(comMemberID As String) As String
            Return Ent420107l01P01V01.NextId(comMemberID, "420107I01R07")
        End Function
    End Class

End Namespace

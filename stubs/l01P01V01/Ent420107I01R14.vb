' Stands in for jp.pelrora.LabelPrintClient.l01P01V01.Ent420107I01R14 (outside receipt module): the next ID of report 420107I01R14 for a member.
Namespace Global.jp.pelrora.LabelPrintClient.l01P01V01

    Public Class Ent420107I01R14
        Public Shared Function GetJURYOSYO_ID(comMemberID As String) As String
            Return Ent420107l01P01V01.NextId(comMemberID, "420107I01R14")
        End Function
    End Class

End Namespace

' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070CliMst (outside framework): the member's customer master T070CliMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070CliMst
        ''' <summary>The member's customers of one key code and kind (the third argument is ignored; the callers pass Nothing).</summary>
        Public Shared Function GetKokyakuData(kokyakuKeyCd As String, kokyakuKbn As String, arg3 As Object) As DataTable
            Return Query("select * from T070CliMst where com_member_id = :com_member_id and kokyaku_key_cd = :key and kokyaku_kbn = :kbn",
                         "key", kokyakuKeyCd, "kbn", kokyakuKbn)
        End Function
    End Class

End Namespace

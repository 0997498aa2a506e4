' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070TsuisekiNo (outside framework): base of the project's tracking-range entity for T070TsuisekiNo.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070TsuisekiNo
        ''' <summary>Sets the given columns of the member's and PC's range (shikibetsu, kamotsu, get_ymd); the keys
        ''' of updateFields are column names from the code.</summary>
        Public Shared Sub UpdatePrimaryKey(tsuisekiNoShikibetsuCD As String, kamotsuShohinCD As String, getYmd As String, updateFields As Dictionary(Of String, Object))
            Dim args As New List(Of Object) From {"s", tsuisekiNoShikibetsuCD, "k", kamotsuShohinCD, "g", getYmd}
            For Each field In updateFields
                args.AddRange({"v_" & field.Key, field.Value})
            Next
            Execute("update T070TsuisekiNo set " & String.Join(", ", updateFields.Keys.Select(Function(k) k & " = :v_" & k)) &
                    " where com_member_id = :com_member_id and com_pc_id = :com_pc_id and TsuisekiNoShikibetsuCD = :s" &
                    " and KamotsuShohinCD = :k and get_ymd = :g", args.ToArray())
        End Sub
    End Class

End Namespace

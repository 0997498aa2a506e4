' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MemberTuisekiNoWaku (outside framework): the member's tracking-number allotments
' (T070MemberTuisekiNoWaku), with the numbers left in its live ranges of T070TsuisekiNo as ZAN_MAISU.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070MemberTuisekiNoWaku
        Private Const SelectSql As String =
            "select w.*, (select ifnull(sum(val(t.TsuisekiNoTo) - val(t.tsuiseki_no_now) + 1), 0) from T070TsuisekiNo t" &
            " where t.com_member_id = w.com_member_id and t.com_pc_id = w.com_pc_id and t.TsuisekiNoShikibetsuCD = w.TsuisekiNoShikibetsuCD" &
            " and t.KamotsuShohinCD = w.KamotsuShohinCD and t.canter_delete_flg = '0' and val(t.TsuisekiNoTo) >= val(t.tsuiseki_no_now)) as ZAN_MAISU" &
            " from T070MemberTuisekiNoWaku w where w.com_member_id = :com_member_id and w.com_pc_id = :com_pc_id"
        ''' <summary>All allotments of the member and PC.</summary>
        Public Shared Function GetTuisekiNoData() As DataTable
            Return Query(SelectSql)
        End Function
        ''' <summary>The allotment of one code pair.</summary>
        Public Shared Function SelectRecord(tsuisekiNoShikibetsuCD As String, kamotsuShohinCD As String) As DataTable
            Return Query(SelectSql & " and w.TsuisekiNoShikibetsuCD = :s and w.KamotsuShohinCD = :k", "s", tsuisekiNoShikibetsuCD, "k", kamotsuShohinCD)
        End Function
    End Class

End Namespace

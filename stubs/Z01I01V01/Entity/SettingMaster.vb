' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.SettingMaster (outside framework): the setting master T070SigStgMst,
' rows keyed by (syscode, code_no) with CONSTANT01..CONSTANT04.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class SettingMaster
        ''' <summary>The row of (syscode, code_no), or Nothing.</summary>
        Public Shared Function FindByPrimaryKey(syscode As String, codeNo As String) As DataRow
            Return FirstRow(Query("select * from T070SigStgMst where syscode = :syscode and code_no = :code_no", "syscode", syscode, "code_no", codeNo))
        End Function
        ''' <summary>All rows of one syscode.</summary>
        Public Shared Function GetCodeList(syscode As String) As DataTable
            Return Query("select * from T070SigStgMst where syscode = :syscode order by sort_no, code_no", "syscode", syscode)
        End Function
    End Class

End Namespace

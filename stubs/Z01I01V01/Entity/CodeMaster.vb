' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.CodeMaster (outside framework): the code master T070CodMst, rows keyed by
' (syscode1, code_no) with code_nm, code_ryaku_nm and syscode_nm.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class CodeMaster
        ''' <summary>The row of (syscode1, code_no), or Nothing.</summary>
        Public Shared Function FindByPrimaryKey(syscode1 As String, codeNo As String) As DataRow
            Return FirstRow(Query("select * from T070CodMst where syscode1 = :syscode1 and code_no = :code_no", "syscode1", syscode1, "code_no", codeNo))
        End Function
        ''' <summary>The rows of one syscode1 (the callers pass the two further arguments empty).</summary>
        Public Shared Function GetCodeList(syscode1 As String, arg2 As String, arg3 As String) As DataTable
            Return GetCodeListAll(syscode1)
        End Function
        ''' <summary>The rows of one syscode1.</summary>
        Public Shared Function GetCodeListAll(syscode1 As String) As DataTable
            Return Query("select * from T070CodMst where syscode1 = :syscode1 order by sort_no, code_no", "syscode1", syscode1)
        End Function
    End Class

End Namespace

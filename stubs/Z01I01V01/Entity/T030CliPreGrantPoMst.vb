' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T030CliPreGrantPoMst (outside framework): the client input-pattern master T030CliPreGrantPoMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T030CliPreGrantPoMst
        ''' <summary>The rows of the seven codes (SeqCod is the fifth).</summary>
        Public Shared Function SelectRecordData(entCod As String, besCod As String, dep001Cod As String, dep002Cod As String, seqCod As String, lbrCorCod As String, lbrOBsCod As String) As DataTable
            Return Query("select * from T030CliPreGrantPoMst where EntCod = :e and BesCod = :b and Dep001Cod = :d1 and Dep002Cod = :d2 and SeqCod = :s and LbrCorCod = :lc and LbrOBsCod = :lo",
                         "e", entCod, "b", besCod, "d1", dep001Cod, "d2", dep002Cod, "s", seqCod, "lc", lbrCorCod, "lo", lbrOBsCod)
        End Function
    End Class

End Namespace

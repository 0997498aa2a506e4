' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DefaultLedgerSheetMaster (outside framework): the report master T070DefLdgShtMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class DefaultLedgerSheetMaster
        ''' <summary>The rows of one report code (empty when none).</summary>
        Public Shared Function FindByPrimaryKey(comPrintNo As String) As DataTable
            Return Query("select * from T070DefLdgShtMst where comprint_no = :comprint_no", "comprint_no", comPrintNo)
        End Function
    End Class

End Namespace

' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070WrkTblPriIvc (outside framework): base of the project's entity for the
' print work table T070WrkTblPriIvc (EntT070WrkTblPriIvc); the project uses no member of its own.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070WrkTblPriIvc
    End Class

End Namespace

' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070PrtLblCnfMst (outside framework): base of the project's entity for the
' label-print configuration T070PrtLblCnfMst (PrintLabelConfigEntity); the project uses no member of its own.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070PrtLblCnfMst
    End Class

End Namespace

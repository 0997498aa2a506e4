' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070PrtLblCnfMst.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070PrtLblCnfMst
    End Class

End Namespace

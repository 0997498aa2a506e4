' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SepDefLdgShtMstHer (outside framework): base of the project's entity for the
' report definitions T070SepDefLdgShtMstHer (EntT070SepDefLdgShtMstHer); the project uses no member of its own.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070SepDefLdgShtMstHer
    End Class

End Namespace

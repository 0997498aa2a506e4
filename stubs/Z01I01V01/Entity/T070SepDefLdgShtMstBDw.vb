' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SepDefLdgShtMstBDw (outside framework): base of the project's entity for the
' report field definitions T070SepDefLdgShtMstBDw (EntT070SepDefLdgShtMstBDw); the project uses no member of its own.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070SepDefLdgShtMstBDw
    End Class

End Namespace

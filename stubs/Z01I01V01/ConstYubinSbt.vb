' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.ConstYubinSbt.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01

    Public Class ConstYubinSbt
        Public Const KoduTsumiawaseOrHaitatsu As String = ""
    End Class

End Namespace

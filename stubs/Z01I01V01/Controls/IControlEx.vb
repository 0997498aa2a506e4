' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.IControlEx.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Interface IControlEx
        ReadOnly Property Id As String
    End Interface

End Namespace

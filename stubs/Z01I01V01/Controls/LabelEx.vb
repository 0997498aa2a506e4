' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class LabelEx
        Inherits System.Windows.Forms.Label
        Public Property Group As Short
        Public Property GuideText As String
        Public Property Value As Object
    End Class

End Namespace

' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.WaitingForm.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01

    Public Class WaitingForm
        Inherits System.Windows.Forms.Form
        Public Sub New(owner As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm, switch As String)
        End Sub
        Public Sub SetMessage(message As String)
        End Sub
    End Class

End Namespace

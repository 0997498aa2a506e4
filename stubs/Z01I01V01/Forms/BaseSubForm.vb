' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Forms

    Public Class BaseSubForm
        Inherits System.Windows.Forms.Form
        Protected Function CheckGroup() As Boolean
            Throw New NotImplementedException()
        End Function
        Protected Overridable Function CheckItem(argControl As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls.IControlEx) As Boolean
            Throw New NotImplementedException()
        End Function
        Protected Overridable Sub Initialize()
        End Sub
        Protected Overridable Sub InitializeForm()
        End Sub
        Protected m_Controls As List(Of Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls.IControlEx)
        Public Overridable Function ProcessWithWaitingForm(argWaitingForm As Global.jp.pelrora.LabelPrintClient.Z01I01V01.WaitingForm, switch As String) As Boolean
            Throw New NotImplementedException()
        End Function
        Public retResult As String
    End Class

End Namespace

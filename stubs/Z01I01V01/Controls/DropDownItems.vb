' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDownItems.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class DropDownItems
        Public Sub Add(key As String, value As String)
        End Sub
    End Class

End Namespace

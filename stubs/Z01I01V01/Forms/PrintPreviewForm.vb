' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Forms.PrintPreviewForm.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Forms

    Public Class PrintPreviewForm
        Public Shared Sub ShowViewer(report As Global.DataDynamics.ActiveReports.ActiveReport)
        End Sub
    End Class

End Namespace

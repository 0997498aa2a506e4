' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Document.Document.
Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Document
        Public Sub Dispose()
        End Sub
        Public Sub Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean)
        End Sub
        Public ReadOnly Property Printer As Global.DataDynamics.ActiveReports.Document.Printer
    End Class

End Namespace

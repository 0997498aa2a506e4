' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Document.Printer.
Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Printer
        Public ReadOnly Property DefaultPageSettings As Global.System.Drawing.Printing.PageSettings
        Public Property PrinterName As String
        Public ReadOnly Property PrinterSettings As Global.System.Drawing.Printing.PrinterSettings
    End Class

End Namespace

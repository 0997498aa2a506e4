' Stands in for the System.Drawing.Printing.PageSettings of DataDynamics.ActiveReports.Document.Printer (outside framework): the tray (paper source) to print from.
Namespace Global.DataDynamics.ActiveReports.Document

    Public Class PageSettings
        Public Property PaperSource As System.Drawing.Printing.PaperSource
    End Class

End Namespace

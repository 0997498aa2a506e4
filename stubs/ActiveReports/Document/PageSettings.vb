' Stands in for System.Drawing.Printing.PageSettings as the report's printer exposes it: the tray (paper source) to print from.
Namespace Global.DataDynamics.ActiveReports.Document

    Public Class PageSettings
        Public Property PaperSource As System.Drawing.Printing.PaperSource
    End Class

End Namespace

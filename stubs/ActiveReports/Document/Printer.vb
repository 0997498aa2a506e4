' Stands in for DataDynamics.ActiveReports.Document.Printer (outside framework): the printer a document goes
' to. There is no printer device here, so printing writes each page (Copies times over) as a PNG into
' <SpoolFolder>/<printer>/<tray>/page-NNNN.png, numbering on from the files already there.
Imports System.Drawing.Imaging
Imports System.IO
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Printer
        Public ReadOnly Property PrinterSettings As New PrinterSettings()
        Public ReadOnly Property DefaultPageSettings As New PageSettings()

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Friend Sub Spool(pages As List(Of Page))
            Dim printer As PrinterInfo = PrinterSettings.Installed()
            Dim tray As String = If(DefaultPageSettings.PaperSource, PrinterSettings.PaperSources(0)).SourceName
            Dim folder As String = SystemContext.GetPath(Path.Combine(SystemContext.SysInfo.SpoolFolder, printer.Name, tray))
            Directory.CreateDirectory(folder)
            Dim number As Integer = Directory.GetFiles(folder, "page-*.png").Length
            For copy As Integer = 1 To Math.Max(1, CInt(PrinterSettings.Copies))
                For Each page As Page In pages
                    number += 1
                    Using bmp As Bitmap = page.Render(100)
                        bmp.Save(Path.Combine(folder, String.Format("page-{0:0000}.png", number)), ImageFormat.Png)
                    End Using
                Next
            Next
        End Sub
    End Class

End Namespace

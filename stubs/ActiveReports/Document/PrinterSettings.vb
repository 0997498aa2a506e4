' Stands in for the System.Drawing.Printing.PrinterSettings of DataDynamics.ActiveReports.Document.Printer (outside
' framework; Mono's finds no printer here): the printers and their trays are those of Settings.XML (SystemContext.SysInfo.Printers).
Imports System.Drawing.Printing
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.DataDynamics.ActiveReports.Document

    Public Class PrinterSettings
        Public Property PrinterName As String = String.Empty
        Public Property Copies As Short = 1

        ''' <summary>The trays of the printer, in the order of the settings. Fails for a printer that is not installed.</summary>
        Public ReadOnly Property PaperSources As List(Of PaperSource)
            Get
                Return Installed().Trays.Select(Function(t, i) New PaperSource() With {.SourceName = t, .RawKind = 257 + i}).ToList()
            End Get
        End Property

        Friend Function Installed() As PrinterInfo
            Dim printer As PrinterInfo = Nothing
            If SystemContext.SysInfo IsNot Nothing Then
                printer = SystemContext.SysInfo.Printers.FirstOrDefault(Function(p) String.Equals(p.Name, PrinterName, StringComparison.OrdinalIgnoreCase))
            End If
            If printer Is Nothing Then Throw New InvalidOperationException(String.Format("Printer '{0}' is not installed.", PrinterName))
            Return printer
        End Function
    End Class

End Namespace

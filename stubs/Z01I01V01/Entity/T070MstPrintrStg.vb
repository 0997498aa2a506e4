' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070MstPrintrStg (outside framework): base of the project's printer-settings entity, and
' the printers and trays known to the program (SystemContext.SysInfo.Printers).
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Entity

    Public Class T070MstPrintrStg
        ''' <summary>One row per printer and tray: printer_nm, tray_cd (the tray's index as text), tray_nm.</summary>
        Public Shared Function GetPrinterList() As DataTable
            Dim table As New DataTable
            table.Columns.Add("printer_nm")
            table.Columns.Add("tray_cd")
            table.Columns.Add("tray_nm")
            For Each printer In SystemContext.SysInfo.Printers
                For i = 0 To printer.Trays.Count - 1
                    table.Rows.Add(printer.Name, i.ToString(), printer.Trays(i))
                Next
            Next
            Return table
        End Function
    End Class

End Namespace

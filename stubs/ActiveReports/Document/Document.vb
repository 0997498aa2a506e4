' Stands in for DataDynamics.ActiveReports.Document.Document (outside framework): the pages a report run
' drew, and their printer; Print sends them to that printer.
Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Document
        Implements IDisposable

        Public ReadOnly Property Pages As New List(Of Page)()
        Public ReadOnly Property Printer As New Printer()

        ''' <summary>Prints every page, synchronously (no dialogs, whatever the arguments say).</summary>
        Public Sub Print(showPrintDialog As Boolean, showPrintProgressDialog As Boolean, usePrintingThread As Boolean)
            Printer.Spool(Pages)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Pages.Clear()
        End Sub
    End Class

End Namespace

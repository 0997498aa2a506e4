' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.ActiveReport.
Namespace Global.DataDynamics.ActiveReports

    Public Class ActiveReport
        Public Shared Function CmToInch(cm As Single) As Single
            Throw New NotImplementedException()
        End Function
        Public Property DataSource As Object
        Public Sub Dispose()
        End Sub
        Public ReadOnly Property Document As Global.DataDynamics.ActiveReports.Document.Document
        Public ReadOnly Property Fields As Global.DataDynamics.ActiveReports.FieldCollection
        Public Property LayoutAction As Global.DataDynamics.ActiveReports.LayoutAction
        Public Sub LoadLayout(reader As System.Xml.XmlReader)
        End Sub
        Public Event PageStart As EventHandler
        Public Event ReportStart As EventHandler
        Public Sub Run()
        End Sub
        Public ReadOnly Property Sections As Global.DataDynamics.ActiveReports.SectionCollection
    End Class

End Namespace

' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.ARControl.
Namespace Global.DataDynamics.ActiveReports

    Public Class ARControl
        Public Sub BringToFront()
        End Sub
        Public Property DataField As String
        Public Property Left As Single
        Public Property Location As Global.System.Drawing.PointF
        Public Property Name As String
        Public Sub SendToBack()
        End Sub
        Public Property Size As Global.System.Drawing.SizeF
        Public Property Tag As Object
        Public Property Top As Single
        Public Property Visible As Boolean
    End Class

End Namespace

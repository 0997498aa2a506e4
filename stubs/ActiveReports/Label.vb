' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Label.
Namespace Global.DataDynamics.ActiveReports

    Public Class Label
        Inherits ARControl
        Public Property Alignment As Global.DataDynamics.ActiveReports.TextAlignment
        Public Property BackColor As Global.System.Drawing.Color
        Public Property Font As Global.System.Drawing.Font
        Public Property ForeColor As Global.System.Drawing.Color
        Public Property Text As String
        Public Property VerticalAlignment As Global.DataDynamics.ActiveReports.VerticalTextAlignment
    End Class

End Namespace

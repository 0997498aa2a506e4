' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Shape.
Namespace Global.DataDynamics.ActiveReports

    Public Class Shape
        Inherits ARControl
        Public Property BackColor As Global.System.Drawing.Color
        Public ReadOnly Property Border As Global.DataDynamics.ActiveReports.Border
        Public Property LineStyle As Global.DataDynamics.ActiveReports.LineStyle
    End Class

End Namespace

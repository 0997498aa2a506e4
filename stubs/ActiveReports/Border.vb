' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Border.
Namespace Global.DataDynamics.ActiveReports

    Public Class Border
        Public Property Color As Global.System.Drawing.Color
    End Class

End Namespace

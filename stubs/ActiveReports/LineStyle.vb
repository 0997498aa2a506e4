' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.LineStyle.
Namespace Global.DataDynamics.ActiveReports

    Public Enum LineStyle
        Transparent
    End Enum

End Namespace

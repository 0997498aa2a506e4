' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.TextAlignment.
Namespace Global.DataDynamics.ActiveReports

    Public Enum TextAlignment
        Center
    End Enum

End Namespace

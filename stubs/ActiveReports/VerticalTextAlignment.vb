' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.VerticalTextAlignment.
Namespace Global.DataDynamics.ActiveReports

    Public Enum VerticalTextAlignment
        Middle
    End Enum

End Namespace

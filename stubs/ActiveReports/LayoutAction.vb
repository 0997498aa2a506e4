' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.LayoutAction.
Namespace Global.DataDynamics.ActiveReports

    Public Enum LayoutAction
        NextRecord
    End Enum

End Namespace

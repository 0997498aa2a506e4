' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Section.
Namespace Global.DataDynamics.ActiveReports

    Public Class Section
        Public ReadOnly Property Controls As Global.DataDynamics.ActiveReports.ControlCollection
    End Class

End Namespace

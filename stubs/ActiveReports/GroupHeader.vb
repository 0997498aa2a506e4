' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.GroupHeader.
Namespace Global.DataDynamics.ActiveReports

    Public Class GroupHeader
        Inherits Section
        Public Event Format As EventHandler
    End Class

End Namespace

' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.GroupFooter.
Namespace Global.DataDynamics.ActiveReports

    Public Class GroupFooter
        Inherits Section
        Public Event Format As EventHandler
    End Class

End Namespace

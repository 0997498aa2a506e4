' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Detail.
Namespace Global.DataDynamics.ActiveReports

    Public Class Detail
        Inherits Section
        Public Event BeforePrint As EventHandler
        Public Event Format As EventHandler
    End Class

End Namespace

' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Picture.
Namespace Global.DataDynamics.ActiveReports

    Public Class Picture
        Inherits ARControl
    End Class

End Namespace

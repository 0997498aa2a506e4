' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.Field.
Namespace Global.DataDynamics.ActiveReports

    Public Class Field
        Public Property Value As Object
    End Class

End Namespace

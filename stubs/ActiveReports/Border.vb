' Stands in for DataDynamics.ActiveReports.Border (outside framework): the border colour of a Shape.
Namespace Global.DataDynamics.ActiveReports

    Public Class Border
        Public Property Color As Color = Color.Black
    End Class

End Namespace

' Stands in for DataDynamics.ActiveReports.GroupHeader (outside framework): a group header section; Format is raised once, before the first record.
Namespace Global.DataDynamics.ActiveReports

    Public Class GroupHeader
        Inherits Section
        Public Event Format As EventHandler

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

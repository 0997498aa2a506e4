' Stands in for DataDynamics.ActiveReports.GroupFooter (outside framework): a group footer section; Format is raised once, after the last record.
Namespace Global.DataDynamics.ActiveReports

    Public Class GroupFooter
        Inherits Section
        Public Event Format As EventHandler

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

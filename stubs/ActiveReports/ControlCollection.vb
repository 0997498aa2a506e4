' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.ControlCollection.
Namespace Global.DataDynamics.ActiveReports

    Public Class ControlCollection
        Implements System.Collections.IEnumerable
        Public Sub Add(control As Global.DataDynamics.ActiveReports.ARControl)
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.SectionCollection.
Namespace Global.DataDynamics.ActiveReports

    Public Class SectionCollection
        Implements System.Collections.IEnumerable
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

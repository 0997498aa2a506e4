' Stands in for DataDynamics.ActiveReports.SectionCollection (outside framework): the report's sections in layout order.
Namespace Global.DataDynamics.ActiveReports

    Public Class SectionCollection
        Implements IEnumerable
        Friend ReadOnly List As New List(Of Section)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

End Namespace

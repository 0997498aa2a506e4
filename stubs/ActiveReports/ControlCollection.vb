' Stands in for DataDynamics.ActiveReports.ControlCollection (outside framework): a section's controls in
' drawing order (first drawn first, so behind). Adding a control already present changes nothing.
Namespace Global.DataDynamics.ActiveReports

    Public Class ControlCollection
        Implements IEnumerable
        Private ReadOnly _owner As Section
        Private ReadOnly _list As New List(Of ARControl)

        Friend Sub New(owner As Section)
            _owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Public Sub Add(control As ARControl)
            If _list.Contains(control) Then Return
            _list.Add(control)
            control.Parent = _owner
        End Sub

        ''' <summary>Moves a control to an index; -1 is the end.</summary>
        Friend Sub Move(control As ARControl, index As Integer)
            If Not _list.Remove(control) Then Return
            _list.Insert(If(index < 0, _list.Count, index), control)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

End Namespace

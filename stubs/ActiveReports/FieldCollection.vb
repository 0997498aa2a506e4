' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.FieldCollection.
Namespace Global.DataDynamics.ActiveReports

    Public Class FieldCollection
        Public Function Contains(name As String) As Boolean
            Throw New NotImplementedException()
        End Function
        Default Public ReadOnly Property Item(name As String) As Global.DataDynamics.ActiveReports.Field
            Get
                Throw New NotImplementedException()
            End Get
        End Property
    End Class

End Namespace

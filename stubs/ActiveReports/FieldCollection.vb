' Stands in for DataDynamics.ActiveReports.FieldCollection (outside framework): one Field per DataSource
' column (names compared ignoring case), set to the current record while the report runs.
Namespace Global.DataDynamics.ActiveReports

    Public Class FieldCollection
        Private ReadOnly _fields As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Function Contains(name As String) As Boolean
            Return _fields.ContainsKey(name)
        End Function

        Default Public ReadOnly Property Item(name As String) As Field
            Get
                Return _fields(name)
            End Get
        End Property

        Friend Sub Load(row As DataRow)
            For Each col As DataColumn In row.Table.Columns
                If Not _fields.ContainsKey(col.ColumnName) Then _fields(col.ColumnName) = New Field()
                _fields(col.ColumnName).Value = row(col)
            Next
        End Sub
    End Class

End Namespace

' Stands in for DataDynamics.ActiveReports.Field (outside framework): one data column, holding the current record's value.
Namespace Global.DataDynamics.ActiveReports

    Public Class Field
        Public Property Value As Object
    End Class

End Namespace

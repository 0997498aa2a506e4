' Stands in for DataDynamics.ActiveReports.Detail (outside framework): the section drawn once per record at
' each label position; ColumnCount label columns across the page, filled across then down for "AcrossDown".
Namespace Global.DataDynamics.ActiveReports

    Public Class Detail
        Inherits Section
        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler
        Friend ColumnCount As Integer = 1
        Friend AcrossDown As Boolean

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnBeforePrint()
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

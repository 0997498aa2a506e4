' Stands in for DataDynamics.ActiveReports.Section (outside framework): a report section (rpx Section) with its height in inches and its controls.
Namespace Global.DataDynamics.ActiveReports

    Public Class Section
        Public Property Name As String = String.Empty
        Public Property Height As Single
        Public ReadOnly Property Controls As ControlCollection

        Public Sub New()
            Controls = New ControlCollection(Me)
        End Sub
    End Class

End Namespace

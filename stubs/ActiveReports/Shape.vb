' Stands in for DataDynamics.ActiveReports.Shape (outside framework): a filled rectangle (rpx AR.Shape) with a border.
Namespace Global.DataDynamics.ActiveReports

    ''' <summary>
    ''' This stub always draws a rectangle with a one-pixel outline. The ActiveReports Shape can
    ''' also be an ellipse or a rounded rectangle, with a set line weight.
    ''' </summary>
    Public Class Shape
        Inherits ARControl
        Public ReadOnly Property Border As New Border()
        Public Property LineStyle As LineStyle = LineStyle.Solid

        Public Property BackColor As Color
            Get
                Return Fill
            End Get
            Set(value As Color)
                Fill = value
            End Set
        End Property

        Friend Overrides Function Snapshot(dx As Single, dy As Single) As ARControl
            Dim copy As ARControl = MyBase.Snapshot(dx, dy)
            copy.Outline = If(LineStyle = LineStyle.Transparent, Color.Transparent, Border.Color)
            Return copy
        End Function
    End Class

End Namespace

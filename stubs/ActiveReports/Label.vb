' Stands in for DataDynamics.ActiveReports.Label (outside framework): a text control (rpx AR.Label) with its alignment and colours.
Namespace Global.DataDynamics.ActiveReports

    Public Class Label
        Inherits ARControl
        Public Property Text As String = String.Empty

        Public Property Font As Font
            Get
                Return TextFont
            End Get
            Set(value As Font)
                TextFont = value
            End Set
        End Property

        ''' <summary>
        ''' Justify is stored here but drawn left-aligned, because Draw maps it to Near.
        ''' ActiveReports spreads justified text across the control's width.
        ''' </summary>
        Public Property Alignment As TextAlignment
            Get
                Return TextAlign
            End Get
            Set(value As TextAlignment)
                TextAlign = value
            End Set
        End Property

        Public Property VerticalAlignment As VerticalTextAlignment
            Get
                Return VAlign
            End Get
            Set(value As VerticalTextAlignment)
                VAlign = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return TextColor
            End Get
            Set(value As Color)
                TextColor = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return Fill
            End Get
            Set(value As Color)
                Fill = value
            End Set
        End Property

        Friend Overrides ReadOnly Property DrawnText As String
            Get
                Return Text
            End Get
        End Property
    End Class

End Namespace

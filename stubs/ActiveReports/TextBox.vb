' Stands in for DataDynamics.ActiveReports.TextBox (outside framework): a text control (rpx AR.Field), filled from its DataField per record.
Namespace Global.DataDynamics.ActiveReports

    Public Class TextBox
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

        Friend Overrides ReadOnly Property DrawnText As String
            Get
                Return Text
            End Get
        End Property
    End Class

End Namespace

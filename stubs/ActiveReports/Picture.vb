' Stands in for DataDynamics.ActiveReports.Picture (outside framework): an image control (rpx AR.Image), such as the pre-printed form.
Namespace Global.DataDynamics.ActiveReports

    Public Class Picture
        Inherits ARControl

        Public Property Image As Image
            Get
                Return Img
            End Get
            Set(value As Image)
                Img = value
            End Set
        End Property
    End Class

End Namespace

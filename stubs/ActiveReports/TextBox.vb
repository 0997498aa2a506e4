' SKELETON (to be replaced): stands in for DataDynamics.ActiveReports.TextBox.
Namespace Global.DataDynamics.ActiveReports

    Public Class TextBox
        Inherits ARControl
        Public Property Font As Global.System.Drawing.Font
        Public Property Text As String
    End Class

End Namespace

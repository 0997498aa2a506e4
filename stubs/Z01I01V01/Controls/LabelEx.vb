' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx (outside framework): a caption label whose Value is its text.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class LabelEx
        Inherits System.Windows.Forms.Label
        Implements System.ComponentModel.ISupportInitialize
        Public Property Group As Short
        Public Property GuideText As String
        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = If(value Is Nothing, String.Empty, value.ToString())
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

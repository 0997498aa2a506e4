' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditBase.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class EditBase
        Inherits System.Windows.Forms.TextBox
        Implements IControlEx
        Public ReadOnly Property Id As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property
        Public Property GuideText As String
        Public Property IsRequired As Boolean
    End Class

End Namespace

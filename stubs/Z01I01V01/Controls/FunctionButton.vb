' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class FunctionButton
        Inherits System.Windows.Forms.Button
        Implements IControlEx
        Public ReadOnly Property Id As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property
        Public Property Assembly As String
        Public Property CanCustomilze As Boolean
        Public Property Group As Short
        Public Property GuideText As String
        Public Property Method As String
        Public Property Parameter As String
        Public Property Value As Object
    End Class

End Namespace

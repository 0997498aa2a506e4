' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class CheckBoxEx
        Inherits System.Windows.Forms.CheckBox
        Implements IControlEx
        Public ReadOnly Property Id As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property
        Public Property CanCustomilze As Boolean
        Public Property Group As Short
        Public Property GuideText As String
        Public Property Value As Object
    End Class

End Namespace

' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class DropDown
        Inherits System.Windows.Forms.ComboBox
        Implements IControlEx
        Public ReadOnly Property Id As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property
        Public Property BgColor As Global.System.Drawing.Color
        Public Property CanCustomilze As Boolean
        Public Property FocusColor As Global.System.Drawing.Color
        Public Property Group As Short
        Public Property GuideText As String
        Public Property IsRequired As Boolean
        Public Property KBN_NAME As String
        Public Sub SetItems(items As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDownItems)
        End Sub
        Public Property Value As Object
    End Class

End Namespace

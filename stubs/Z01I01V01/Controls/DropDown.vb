' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown (outside framework): a combo box filled from DropDownItems (SelectedValue is the key, the text the value).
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

        ''' <summary>Lists the items: each shows its value and selects to its key.</summary>
        Public Sub SetItems(items As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDownItems)
            DataSource = Nothing
            DisplayMember = "Value"
            ValueMember = "Key"
            DataSource = items
        End Sub

        ''' <summary>The selected key.</summary>
        Public Property Value As Object
            Get
                Return SelectedValue
            End Get
            Set(value As Object)
                If DataSource IsNot Nothing Then SelectedValue = value
            End Set
        End Property
    End Class

End Namespace

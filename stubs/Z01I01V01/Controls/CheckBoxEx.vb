' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx (outside framework): a check box whose Value is its checked state.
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
        ''' <summary>The checked state (Boolean).</summary>
        Public Property Value As Object
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = value IsNot Nothing AndAlso CBool(value)
            End Set
        End Property
    End Class

End Namespace

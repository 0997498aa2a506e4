' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditBase (outside framework): the text box the base form's required check reads.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class EditBase
        Inherits System.Windows.Forms.TextBox
        Implements IControlEx, System.ComponentModel.ISupportInitialize

        Public ReadOnly Property Id As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property
        ''' <summary>The field's caption, put into the messages about it.</summary>
        Public Property GuideText As String
        ''' <summary>True when a blank entry fails the check.</summary>
        Public Property IsRequired As Boolean
        ''' <summary>The entered text.</summary>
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

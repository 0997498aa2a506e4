' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton (outside framework): a command button of the forms.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class FunctionButton
        Inherits System.Windows.Forms.Button
        Implements IControlEx, System.ComponentModel.ISupportInitialize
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

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

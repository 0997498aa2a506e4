' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText (outside framework): the input box of the forms (an EditBase with the Designer's settings).
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class EditText
        Inherits EditBase
        Public Property AllowSpace As Boolean
        Public Property BgColor As Global.System.Drawing.Color
        Public Property CanCustomilze As Boolean
        Public Property FocusColor As Global.System.Drawing.Color
        Public Property Format As Object
        Public Property Group As Short
        Public Property HighLightText As Boolean
        Public Property LinkLabelControl As Object
    End Class

End Namespace

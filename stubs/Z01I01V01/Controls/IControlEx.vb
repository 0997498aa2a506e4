' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.IControlEx (outside framework): a control the base form can check, known by its Id.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Interface IControlEx
        ''' <summary>The control's name, used by CheckItem to tell the controls apart.</summary>
        ReadOnly Property Id As String
    End Interface

End Namespace

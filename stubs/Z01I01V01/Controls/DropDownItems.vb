' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDownItems (outside framework): the key/text pairs a DropDown lists, in order.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Controls

    Public Class DropDownItems
        Inherits List(Of KeyValuePair(Of String, String))
        Public Overloads Sub Add(key As String, value As String)
            Add(New KeyValuePair(Of String, String)(key, value))
        End Sub
    End Class

End Namespace

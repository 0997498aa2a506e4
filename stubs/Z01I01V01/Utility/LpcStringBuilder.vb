' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.LpcStringBuilder.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class LpcStringBuilder
        Public Function Append(value As String) As Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility.LpcStringBuilder
            Throw New NotImplementedException()
        End Function
        Public ReadOnly Property LpcLength As Integer
        Public Sub New(encoding As System.Text.Encoding)
        End Sub
        Public Function substringB(startIndex As Integer) As String
            Throw New NotImplementedException()
        End Function
        Public Function substringB(startIndex As Integer, length As Integer) As String
            Throw New NotImplementedException()
        End Function
        Public Overrides Function ToString() As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

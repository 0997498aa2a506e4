' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class Core
        Public Shared Function In_Tax_Calc(amount As Decimal, taxRate As Decimal, calcKbn As String) As Decimal
            Throw New NotImplementedException()
        End Function
        Public Shared Function IsNullOrWhiteSpace(value As String) As Boolean
            Throw New NotImplementedException()
        End Function
        Public Shared Function ReplaceNullValueAsInteger(value As Object, defaultValue As Integer) As Integer
            Throw New NotImplementedException()
        End Function
        Public Shared Function ReplaceNullValueAsLong(value As Object, defaultValue As Long) As Long
            Throw New NotImplementedException()
        End Function
        Public Shared Function ReplaceNullValueAsString(value As Object, defaultValue As String) As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

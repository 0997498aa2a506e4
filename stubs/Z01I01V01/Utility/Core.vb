' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core (outside framework): null-safe conversions and the tax share of a tax-inclusive amount.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class Core
        ''' <summary>The tax contained in a tax-inclusive amount at rate percent, rounded by calcKbn:
        ''' "1" half up, "2" up, otherwise ("0") down.</summary>
        Public Shared Function In_Tax_Calc(amount As Decimal, taxRate As Decimal, calcKbn As String) As Decimal
            Dim tax As Decimal = amount * taxRate / (100D + taxRate)
            Select Case calcKbn
                Case "1" : Return Int(tax + 0.5D)
                Case "2" : Return Int(tax + 0.999D)
                Case Else : Return Int(tax)
            End Select
        End Function
        Public Shared Function IsNullOrWhiteSpace(value As String) As Boolean
            Return String.IsNullOrWhiteSpace(value)
        End Function
        ''' <summary>The value as Integer; null, DBNull or non-numeric give the default.</summary>
        Public Shared Function ReplaceNullValueAsInteger(value As Object, defaultValue As Integer) As Integer
            If IsNothingOrNotNumeric(value) Then Return defaultValue
            Return CInt(value)
        End Function
        ''' <summary>The value as Long; null, DBNull or non-numeric give the default.</summary>
        Public Shared Function ReplaceNullValueAsLong(value As Object, defaultValue As Long) As Long
            If IsNothingOrNotNumeric(value) Then Return defaultValue
            Return CLng(value)
        End Function
        ''' <summary>The value as text; null or DBNull give the default.</summary>
        Public Shared Function ReplaceNullValueAsString(value As Object, defaultValue As String) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
            Return value.ToString()
        End Function
        Private Shared Function IsNothingOrNotNumeric(value As Object) As Boolean
            Return value Is Nothing OrElse IsDBNull(value) OrElse Not IsNumeric(value)
        End Function
    End Class

End Namespace

' Stands in for Byd.Connection.DBHelper (outside framework): null-safe conversions of database values.
Namespace Global.Byd.Connection

    Public Class DBHelper
        ''' <summary>The value as Decimal; 0 for Nothing, DBNull or text that is not a number.</summary>
        Public Shared Function GetDecimal(value As Object) As Decimal
            Dim result As Decimal
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return 0D
            Decimal.TryParse(Convert.ToString(value), result)
            Return result
        End Function
        ''' <summary>The value as Integer; 0 for Nothing, DBNull or text that is not a number.</summary>
        Public Shared Function GetInt(value As Object) As Integer
            Return CInt(Decimal.Truncate(GetDecimal(value)))
        End Function
        ''' <summary>The value as String; "" for Nothing or DBNull.</summary>
        Public Shared Function GetString(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return String.Empty
            Return value.ToString()
        End Function
    End Class

End Namespace

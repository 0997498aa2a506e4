' SKELETON (to be replaced): stands in for Byd.Connection.DBHelper.
Namespace Global.Byd.Connection

    Public Class DBHelper
        Public Shared Function GetDecimal(value As Object) As Decimal
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetInt(value As Object) As Integer
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetString(value As Object) As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

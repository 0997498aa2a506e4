' SKELETON (to be replaced): stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.SqlHelper.
Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class SqlHelper
        Public Shared Function ConvertSingleQuot(value As String) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function ConvertSqlDataToLng() As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetNowDate() As Date
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetNowDateTime() As Date
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetSqlCharForDate(value As Object) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetSqlCharForDate(value As Object, flag As Boolean) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetSqlCharForNumber(value As Object) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function GetSqlCharForString(value As Object) As String
            Throw New NotImplementedException()
        End Function
        Public Shared Function LockTableRow() As String
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace

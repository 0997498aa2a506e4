' Stands in for jp.pelrora.LabelPrintClient.Z01I01V01.Utility.SqlHelper (outside framework): SQL literals
' for the SQLite database, and the clock the code compares dates with.
Imports System.Globalization
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Global.jp.pelrora.LabelPrintClient.Z01I01V01.Utility

    Public Class SqlHelper
        ''' <summary>Doubles single quotes (for DataTable.Select filters).</summary>
        Public Shared Function ConvertSingleQuot(value As String) As String
            If value Is Nothing Then Return String.Empty
            Return value.Replace("'", "''")
        End Function
        ''' <summary>The login user's ID as the store-name lookup takes it.</summary>
        Public Shared Function ConvertSqlDataToLng() As String
            Return SystemContext.LoginUserID
        End Function
        Public Shared Function GetNowDate() As Date
            Return Date.Today
        End Function
        Public Shared Function GetNowDateTime() As Date
            Return Date.Now
        End Function
        ''' <summary>A date literal 'yyyy/MM/dd HH:mm:ss'; null for Nothing, DBNull or blank.</summary>
        Public Shared Function GetSqlCharForDate(value As Object) As String
            Return GetSqlCharForDate(value, True)
        End Function
        ''' <summary>A date literal, with the time when withTime; text that is not a date is quoted as it is.</summary>
        Public Shared Function GetSqlCharForDate(value As Object, withTime As Boolean) As String
            If IsBlank(value) Then Return "null"
            Dim d As Date
            If TypeOf value Is Date Then
                d = CDate(value)
            ElseIf Not Date.TryParse(value.ToString(), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                Return GetSqlCharForString(value)
            End If
            Return "'" & d.ToString(If(withTime, "yyyy/MM/dd HH:mm:ss", "yyyy/MM/dd"), CultureInfo.InvariantCulture) & "'"
        End Function
        ''' <summary>A number literal; null for Nothing, DBNull, blank or text that is not a number.</summary>
        Public Shared Function GetSqlCharForNumber(value As Object) As String
            Dim number As Decimal
            If IsBlank(value) OrElse Not Decimal.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture), NumberStyles.Number, CultureInfo.InvariantCulture, number) Then Return "null"
            Return number.ToString(CultureInfo.InvariantCulture)
        End Function
        ''' <summary>A quoted string literal; '' for Nothing or DBNull.</summary>
        Public Shared Function GetSqlCharForString(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return "''"
            Return "'" & value.ToString().Replace("'", "''") & "'"
        End Function
        ''' <summary>No row-lock hint in SQLite: a transaction there already locks the database for writing.</summary>
        Public Shared Function LockTableRow() As String
            Return String.Empty
        End Function
        Private Shared Function IsBlank(value As Object) As Boolean
            Return value Is Nothing OrElse TypeOf value Is DBNull OrElse (TypeOf value Is String AndAlso CStr(value).Trim() = "")
        End Function
    End Class

End Namespace

' Helpers for moving values between DataRows, prepared queries and SQL literal text. GetValue
' reads a typed column value and falls back to a default; Bind chooses a typed setter on the
' prepared query from the value's runtime type. The GetSqlString overloads all pass into
' _GetSqlString, which picks a string, number or date formatter from SqlHelper. How Bind sends
' dates depends on the SQL type in the shared system configuration.
Option Strict On
Option Explicit On
Option Infer Off

''' <summary>
''' SQL関連のユーティリティクラス
''' </summary>
Module SqlUtility

    ''' <summary>
    ''' DataRowから指定されたColumnNameの値を取得する
    ''' </summary>
    Public Function GetValue(Of T)(ByVal row As DataRow, ByVal columnName As String) As T

        ' Returns Nothing, meaning the default of T (0 for Integer), when the row has no table,
        ' the column is absent or the cell holds DBNull.
        If row.Table IsNot Nothing AndAlso row.Table.Columns.Contains(columnName) AndAlso Not TypeOf row(columnName) Is DBNull Then
            ' CType unboxes or converts the stored value, and a cell that cannot convert to T
            ' throws InvalidCastException.
            Return CType(row(columnName), T)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' クエリオブジェクトに対して値を設定していきます。
    ''' </summary>
    Public Sub Bind(ByVal query As Byd.Connection.PreparedQuery, ByVal bindname As String, ByVal value As Object)

        ' These checks test the runtime type, so a Nothing value fails every TypeOf test and
        ' reaches the Nothing branch below.
        If TypeOf value Is Int16 OrElse TypeOf value Is Int32 OrElse TypeOf value Is UInt16 OrElse TypeOf value Is UInt32 Then
            query.SetInt(bindname, CInt(value))
        ElseIf TypeOf value Is Int64 OrElse TypeOf value Is UInt64 Then
            query.SetLong(bindname, CLng(value))
        ElseIf TypeOf value Is Single OrElse TypeOf value Is Double Then
            query.SetDouble(bindname, CDbl(value))
        ElseIf TypeOf value Is Decimal Then
            query.SetDecimal(bindname, CDec(value))
        ElseIf TypeOf value Is DateTime Then
            ' When the configured SQL type is 0, the date is sent as text with a 24-hour time, so
            ' 2:07:09 PM is written as 14:07:09 after the yyyy/MM/dd part.
            If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
                query.SetString(bindname, CDate(value).ToString("yyyy/MM/dd HH:mm:ss"))
            Else
                query.SetDate(bindname, CDate(value))
            End If
        ElseIf TypeOf value Is String Then
            query.SetString(bindname, CStr(value))
        ElseIf value Is Nothing Then
            ' Nothing is bound as an empty string, not as a null.
            query.SetString(bindname, String.Empty)
        Else
            ' Any other type, such as Boolean, is bound by its ToString text, for example "True".
            query.SetString(bindname, value.ToString)
        End If

    End Sub

    ''' <summary>
    ''' settingに文字列をsqlに設定するための型を設定します
    ''' </summary>
    ''' <param name="obj">parameterをparam1に設定します</param>
    ''' <returns>文字列</returns>
    Public Function GetSqlString(ByVal obj As String) As String

        Return _GetSqlString(obj)

    End Function

    ''' <summary>
    ''' settingにvalueTypeを数字としてsqlに設定するための型を設定します
    ''' </summary>
    ''' <param name="obj">parameterをparam1に設定します</param>
    ''' <returns>文字列</returns>
    Public Function GetSqlString(ByVal obj As ValueType) As String

        ' The ValueType argument is boxed, so _GetSqlString dispatches on the caller's actual
        ' structure type.
        Return _GetSqlString(obj)

    End Function

    ''' <summary>
    ''' settingにvalue値のオブジェクトをsqlに設定するための型を設定します
    ''' </summary>
    ''' <param name="dic">an type Dictionary(Of K, V)</param>
    ''' <param name="key">parameterをparam1に設定します</param>
    ''' <returns>文字列</returns>
    Public Function GetSqlString(Of K, V)(ByVal dic As Dictionary(Of K, V), ByVal key As K) As String

        If dic.ContainsKey(key) Then
            ' A missing key is formatted as if the value were Nothing.
            Return _GetSqlString(dic(key))
        Else
            Return _GetSqlString(Nothing)
        End If

    End Function

    ''' <summary>
    ''' settingに取得したobjをsqlに設定するための型を設定します
    ''' </summary>
    ''' <param name="obj">objの型に応じて文字列、数値又は日付として変換する</param>
    ''' <returns>文字列</returns>
    Private Function _GetSqlString(ByVal obj As Object) As String

        Dim val As String = String.Empty

        If obj Is Nothing Then
            ' Unlike Bind, this treats every integer width, Decimal and floating type alike
            ' through one number formatter.
            val = Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Nothing)
        ElseIf TypeOf obj Is Int16 OrElse TypeOf obj Is Int32 OrElse _
              TypeOf obj Is Int64 OrElse TypeOf obj Is UInt16 OrElse _
              TypeOf obj Is UInt32 OrElse TypeOf obj Is UInt64 OrElse _
              TypeOf obj Is Decimal OrElse TypeOf obj Is Single OrElse _
              TypeOf obj Is Double Then
            val = Z01I01V01.Utility.SqlHelper.GetSqlCharForNumber(obj)
        ElseIf TypeOf obj Is DateTime Then
            val = Z01I01V01.Utility.SqlHelper.GetSqlCharForDate(obj, True)
        ElseIf TypeOf obj Is String Then
            val = Z01I01V01.Utility.SqlHelper.GetSqlCharForString(obj)
        Else
            ' Unlisted types, such as Boolean, go through the string formatter as their ToString
            ' text.
            val = Z01I01V01.Utility.SqlHelper.GetSqlCharForString(obj.ToString)
        End If

        Return val

    End Function

End Module

' Finds and uses up number ranges in T070TsuisekiNo for the current member and PC, keyed by
' TsuisekiNoShikibetsuCD and KamotsuShohinCD. selectTsuisekiNoWaku reads ranges that are in date,
' not flagged deleted and still have numbers left, polling if asked to. DeleteTsuisekiNoWaku moves
' tsuiseki_no_now past TsuisekiNoTo, which drops that range from later reads. SQL text varies with
' SystemContext.SysInfo.SQLType.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Public Class EntT070TsuisekiNo
    Inherits Z01I01V01.Entity.T070TsuisekiNo

    '
    ' カンターへの送信が終わっている追跡枠の取得
    '
    Public Overloads Shared Function selectTsuisekiNoWaku(ByVal accessor As DataAccess, TsuisekiNoShikibetsuCD As String, KamotsuShohinCD As String, AfterTsuisekiWaku As Boolean) As DataTable

        Dim Dt As New DataTable
        Dim sql As String = selectTsuisekiNoWakuSql(TsuisekiNoShikibetsuCD, KamotsuShohinCD)
        Dim i As Integer = 0
        ' When AfterTsuisekiWaku is True and nothing is found, the query repeats. i starts at 0,
        ' and each empty pass sleeps 100 ms and increments it, so at most 41 queries and about 4.1
        ' s of sleep happen before an empty table returns. With False, one query runs. The same
        ' DataTable is reused, which is harmless since passes repeat only while it is empty.
        Do
            Using Query As PreparedQuery = accessor.CreatePreparedQuery(sql)
                Try
                    Query.Fill(Dt)
                Catch ex As Exception
                    Throw ex
                Finally
                    Query.Close()
                End Try
            End Using
            If AfterTsuisekiWaku = False OrElse Dt.Rows.Count > 0 Then
                Exit Do
            End If
            System.Threading.Thread.Sleep(100)
            i = i + 1
        Loop While i <= 40

        Return Dt

    End Function

    '
    ' カンターへの送信が終わっている追跡枠を取得するSQL文。
    '
    Private Shared Function selectTsuisekiNoWakuSql(ByVal TsuisekiNoShikibetsuCD As String, KamotsuShohinCD As String) As String


        Dim sqlBuilder As New Text.StringBuilder

        sqlBuilder.Append("select")
        sqlBuilder.Append("  tsu.com_member_id")
        sqlBuilder.Append(", tsu.com_pc_id")
        sqlBuilder.Append(", tsu.TsuisekiNoShikibetsuCD")
        sqlBuilder.Append(", tsu.KamotsuShohinCD")
        sqlBuilder.Append(", tsu.TsuisekiNoFrom")
        sqlBuilder.Append(", tsu.TsuisekiNoTo")
        sqlBuilder.Append(", tsu.tsuiseki_no_now")

        sqlBuilder.Append(", tsu.conp_ymd")
        sqlBuilder.Append(", tsu.keikoku_ymd")
        sqlBuilder.Append(", tsu.get_ymd as get_ymd")

        sqlBuilder.Append(", tsu.canter_send_flg")
        sqlBuilder.Append(", tsu.canter_delete_flg")
        sqlBuilder.Append(" from ")
        sqlBuilder.Append("T070TsuisekiNo tsu")
        sqlBuilder.Append(" " & SqlHelper.LockTableRow())
        sqlBuilder.Append(" where ")
        sqlBuilder.Append("tsu.com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sqlBuilder.Append(" and tsu.com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        sqlBuilder.Append(" and tsu.TsuisekiNoShikibetsuCD = " & SqlHelper.GetSqlCharForString(TsuisekiNoShikibetsuCD))
        sqlBuilder.Append(" and tsu.KamotsuShohinCD = " & SqlHelper.GetSqlCharForString(KamotsuShohinCD))

        ' Dates are compared as yyyyMMdd strings, which sort in date order. A missing conp_ymd
        ' becomes '99999999' and never excludes the row. Missing apply start and end dates become
        ' '00000000' and '99999999', leaving that side open.
        sqlBuilder.Append(" and " & SqlHelper.GetSqlCharForString(SqlHelper.GetNowDate.ToString("yyyyMMdd")) & " <= " & nvlFunction("tsu.conp_ymd", "'99999999'"))
        sqlBuilder.Append(" and " & SqlHelper.GetSqlCharForString(SqlHelper.GetNowDate.ToString("yyyyMMdd")) & " between " & nvlFunction("tsu.RcdAplSttYmd", "'00000000'") & " and " & nvlFunction("tsu.RcdAplTmtYmd", "'99999999'"))

        sqlBuilder.Append(" and tsu.canter_delete_flg = '0'")

        ' 追跡番号の残がある
        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' A range stays while TsuisekiNoTo minus tsuiseki_no_now is zero or more. For example,
            ' To 100 with now 100 is kept, but now 101 is excluded.
            sqlBuilder.Append(" and (val(tsu.TsuisekiNoTo) - val(tsu.tsuiseki_no_now)) >= 0 ")
        Else
            sqlBuilder.Append(" and (convert(decimal,tsu.TsuisekiNoTo) - convert(decimal,tsu.tsuiseki_no_now)) >= 0 ")
        End If

        sqlBuilder.Append(" order by ")
        ' Earliest conp_ymd first, then earliest get_ymd.
        sqlBuilder.Append("  tsu.conp_ymd")
        sqlBuilder.Append(" ,tsu.get_ymd")


        Return sqlBuilder.ToString

    End Function


    ' 印字をしたら、追跡枠を消費する
    Public Overloads Shared Sub DeleteTsuisekiNoWaku(ByVal accessor As DataAccess, TsuisekiNoShikibetsuCD As String, KamotsuShohinCD As String, TsuisekiNo As String)
        Dim sql As New Text.StringBuilder
        ' Normalizes the number through Decimal, so '000123' becomes '123'. Non-integer text
        ' throws here before any SQL runs. The result goes in unquoted, so it is compared as a
        ' number.
        Dim tsuisekiNoNumber As String = Decimal.Parse(TsuisekiNo, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)

        sql.Append(" update T070TsuisekiNo set ")
        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' The current number becomes TsuisekiNoTo + 1 whatever TsuisekiNo is. With To 100, now
            ' becomes 101, and 100 - 101 < 0 makes selectTsuisekiNoWakuSql exclude the range.
            sql.Append(" tsuiseki_no_now = str(val(TsuisekiNoTo) + 1) ")
        Else
            sql.Append(" tsuiseki_no_now = convert(char, convert(decimal,TsuisekiNoTo) + 1) ")
        End If
        sql.Append(" where ")
        sql.Append("     com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sql.Append(" and com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        sql.Append(" and TsuisekiNoShikibetsuCD = " & SqlHelper.GetSqlCharForString(TsuisekiNoShikibetsuCD))
        sql.Append(" and KamotsuShohinCD = " & SqlHelper.GetSqlCharForString(KamotsuShohinCD))

        If Z01I01V01.Configuration.SystemContext.SysInfo.SQLType = 0 Then
            ' まだ、使われていない追跡番号かをチェック
            sql.Append(" and val(TsuisekiNoFrom) <= " & tsuisekiNoNumber)
            sql.Append(" and val(TsuisekiNoTo) >= " & tsuisekiNoNumber)
        Else
            sql.Append(" and convert(decimal,TsuisekiNoFrom) <= " & tsuisekiNoNumber)
            sql.Append(" and convert(decimal,TsuisekiNoTo) >= " & tsuisekiNoNumber)
        End If

        Using Query As PreparedQuery = accessor.CreatePreparedQuery(sql.ToString)
            Try
                Query.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                Query.Close()
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Returns an expression that yields replaceValue when value is null. For example, SQLType 1
    ''' with tsu.conp_ymd and '99999999' gives isnull(tsu.conp_ymd, '99999999'). SQLType 0 also
    ''' treats blank text as null through trim. Other types return the column unchanged.
    ''' </summary>
    Private Shared Function nvlFunction(ByVal value As String, ByVal replaceValue As String) As String
        Dim expression As String = String.Empty
        Select Case Z01I01V01.Configuration.SystemContext.SysInfo.SQLType
            Case 0
                expression = String.Format("iif(isnull({0}) or trim({0}) = '', {1}, {0})", value, replaceValue)
            Case 1
                expression = String.Format("isnull({0}, {1})", value, replaceValue)
            Case Else
                If value Is Nothing Then
                    expression = "null"
                Else
                    expression = value
                End If
        End Select
        Return expression
    End Function

End Class

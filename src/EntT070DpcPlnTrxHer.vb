' Reads and updates delivery-plan transaction rows that are split across the tables
' T070DpcPlnTrxHer_1, _2 and _3, scoped to the current session's member and PC IDs. The update
' functions build their statement with SimpleUpdateSql, which names each parameter v_<column> for
' SET values and c_<column> for WHERE terms. They then bind values with SqlUtility.Bind under
' those same names, so the two must stay in step. SelectKanriNo joins the three tables in one
' query, while SelectTransactionData loads each table separately and merges them in memory on a
' primary_key column. Both UpdateTransactionHeader functions and SelectTransactionData log
' failures and report 0 or False, whereas SelectKanriNo logs and rethrows.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Common
Imports Byd.Connection

Public Class EntT070DpcPlnTrxHer
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Entity.DeliveryPlanTransaction

    Private Shared ReadOnly primaryKeys As IEnumerable(Of KeyValuePair(Of String, Object)) = New Dictionary(Of String, Object)() From {
      {"com_member_id", SystemContext.ComMemberID},
      {"com_pc_id", SystemContext.ComPcID},
      {"login_group_id", SystemContext.LoginGroupID},
      {"login_user_id", SystemContext.LoginUserID},
      {"kanri_no", DBNull.Value},
      {"meisai_no", DBNull.Value}
    }

    ''' <summary>
    ''' 取引一覧１を１レコード更新
    ''' </summary>
    ''' <param name="accessor"></param>
    ''' <param name="kanriNo">管理No</param>
    ''' <param name="meisaiNo">明細No</param>
    ''' <param name="hassouYmd">発送ymd</param>
    ''' <param name="tsuisekiNo">追跡No</param>
    ''' <param name="daihyoTsuisekiNo">代表追跡no</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateTransactionHeader1(accessor As DataAccess, _
                                                    kanriNo As String, _
                                                    meisaiNo As Integer, _
                                                    hassouYmd As String, _
                                                    tsuisekiNo As String, _
                                                    daihyoTsuisekiNo As String) As Integer

        ' Only hassou_ymd is optional: an empty string leaves the column out of the SET list, so
        ' its stored value is kept. A Nothing hassouYmd throws here, before the Try, and that
        ' error reaches the caller.
        Dim values = New Dictionary(Of String, Object)()
        If Not hassouYmd.Equals(String.Empty) Then
            values.Add("hassou_ymd", hassouYmd)
        End If
        values.Add("tsuiseki_no", tsuisekiNo)
        values.Add("daihyo_tsuiseki_no", daihyoTsuisekiNo)

        ' Rows are matched on the session's member and PC IDs plus kanriNo and meisaiNo; login
        ' group and login user are not part of this match.
        Dim conditions = New Dictionary(Of String, Object)() From {
                {"com_member_id", SystemContext.ComMemberID},
                {"com_pc_id", SystemContext.ComPcID},
                {"kanri_no", kanriNo},
                {"meisai_no", meisaiNo}
                }

        Dim ret As Integer = 0
        ' For example, with hassouYmd empty this yields "update T070DpcPlnTrxHer_1 set tsuiseki_no
        ' = :v_tsuiseki_no, daihyo_tsuiseki_no = :v_daihyo_tsuiseki_no where com_member_id =
        ' :c_com_member_id and com_pc_id = :c_com_pc_id and kanri_no = :c_kanri_no and meisai_no =
        ' :c_meisai_no".
        Dim query = SimpleUpdateSql("T070DpcPlnTrxHer_1", values, conditions)

        Using prepared = DataAccess.GetInstance().CreatePreparedQuery(query)
            Try
                ' Bound names repeat the v_ and c_ prefixes that SimpleUpdateSql put in the text,
                ' and they loop over the same dictionaries it read.
                For Each name In values.Keys
                    SqlUtility.Bind(prepared, String.Format("v_{0}", name), values(name))
                Next

                For Each name In conditions.Keys
                    SqlUtility.Bind(prepared, String.Format("c_{0}", name), conditions(name))
                Next

                ' Returns the affected row count; the Finally block still closes the query before
                ' the value leaves the function.
                Return prepared.ExecuteNoQuery()

            Catch ex As Exception
                ' On any failure the error is logged and 0 is returned, which is the same value as
                ' when no row matched.
                ret = 0
                jp.pelrora.LabelPrintClient.Z01I01V01.Utility.WriteErrLog.WriteErrLog(ex)
            Finally
                prepared.Close()
            End Try
        End Using
        Return ret

    End Function

    ''' <summary>
    ''' 取引一覧３を１レコード更新
    ''' </summary>
    ''' <param name="accessor"></param>
    ''' <param name="kanriNo">管理No</param>
    ''' <param name="meisaiNo">明細No</param>
    ''' <param name="params">更新するカラムリスト</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateTransactionHeader3(accessor As DataAccess, _
                                                    kanriNo As String, _
                                                    meisaiNo As Integer, _
                                                    ParamArray params As ValueSet(Of String, Object)()) As Integer

        ' Each ValueSet gives Item1 as the column name and Item2 as its value. A column named
        ' twice makes Dictionary.Add throw before the Try, so that error reaches the caller
        ' unlogged.
        Dim values = New Dictionary(Of String, Object)()
        For Each param In params
            values.Add(param.Item1, param.Item2)
        Next

        Dim conditions = New Dictionary(Of String, Object)() From {
                {"com_member_id", SystemContext.ComMemberID},
                {"com_pc_id", SystemContext.ComPcID},
                {"kanri_no", kanriNo},
                {"meisai_no", meisaiNo}
            }

        Dim ret As Integer = 0
        Dim query = SimpleUpdateSql("T070DpcPlnTrxHer_3", values, conditions)

        ' Unlike UpdateTransactionHeader1, the query is prepared on the accessor passed in.
        Using prepared = accessor.CreatePreparedQuery(query)
            Try
                For Each name In values.Keys
                    SqlUtility.Bind(prepared, String.Format("v_{0}", name), values(name))
                Next

                For Each name In conditions.Keys
                    SqlUtility.Bind(prepared, String.Format("c_{0}", name), conditions(name))
                Next

                Return prepared.ExecuteNoQuery()

            Catch ex As Exception
                ret = 0
                jp.pelrora.LabelPrintClient.Z01I01V01.Utility.WriteErrLog.WriteErrLog(ex)
            Finally
                prepared.Close()
            End Try
        End Using
        Return ret

    End Function


    ''' <summary>
    ''' 取引一覧SQL作成メソッド
    ''' </summary>
    ''' <param name="tableName">テーブル名</param>
    ''' <param name="values">カラム:値</param>
    ''' <param name="conditions">条件</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Shared Function SimpleUpdateSql(tableName As String, _
                                            values As Dictionary(Of String, Object), _
                                            conditions As Dictionary(Of String, Object)) As String
        Dim sb = New Text.StringBuilder()
        ' SET terms use a v_ prefix and WHERE terms a c_ prefix, so a column that appears in both
        ' lists still gets two distinct parameters. Term order follows dictionary enumeration and
        ' only affects the text, since binding is by name.
        Dim sets = From x In values Select String.Format("{0} = :v_{0}", x.Key)
        Dim terms = From y In conditions Select String.Format("{0} = :c_{0}", y.Key)
        sb.Append("update " + tableName + " set ")
        sb.Append(String.Join(", ", sets.ToArray()))
        sb.Append(" where ")
        sb.Append(String.Join(" and ", terms.ToArray()))

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' 管理NO一覧を取得する
    ''' </summary>
    ''' <param name="conditions">検索条件</param>
    ''' <param name="RePrint">管理NO再印刷モードフラグ</param>
    ''' <returns>一覧制御テーブルの情報</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectKanriNo(conditions As Dictionary(Of String, Object), ByVal RePrint As Boolean) As DataTable
        Dim result As New DataTable
        ' Dotted keys become parameter names by replacing the dot, e.g. key "hh1.kanri_no" gives
        ' the term "hh1.kanri_no = :hh1_kanri_no". Keys should carry an hh1, hh2 or hh3 alias
        ' wherever the joined tables share a column name.
        Dim terms = From item In conditions Select String.Format("{0} = :{1}", item.Key, item.Key.Replace(".", "_"))
        Dim sql As New Text.StringBuilder
        sql.Append("select")
        sql.Append("  hh1.kanri_no")
        sql.Append(", hh1.syuyaku_kanri_no")
        sql.Append(", hh2.yuso_kosu_syuyaku_no")
        sql.Append(", hh2.yuso_kosu_eda_no")
        sql.Append(", hh2.sou_kosu")
        sql.Append(", hh2.yuso_kosu")
        sql.Append(", hh3.daibiki_shinadai_kingaku")
        sql.Append(", hh3.daibiki_shinashohizei_kingaku")
        sql.Append(", hh3.daibiki_shinakazei_kingaku")
        sql.Append(", hh3.daibiki_matome_kbn")
        sql.Append(", hh3.hikikaekin_syuyaku_kbn")
        sql.Append(" from ")
        ' All three tables are joined on the same seven key columns, so a row appears only when
        ' matching rows exist in every table.
        sql.Append(" (T070DpcPlnTrxHer_1 as hh1 ")
        sql.Append(" inner join T070DpcPlnTrxHer_2 as hh2 on (")
        sql.Append(" hh1.com_member_id = hh2.com_member_id")
        sql.Append(" and hh1.com_pc_id = hh2.com_pc_id")
        sql.Append(" and hh1.login_group_id = hh2.login_group_id")
        sql.Append(" and hh1.login_user_id = hh2.login_user_id")
        sql.Append(" and hh1.kanri_no = hh2.kanri_no")
        sql.Append(" and hh1.meisai_no = hh2.meisai_no")
        sql.Append(" and hh1.meisai_eda_no = hh2.meisai_eda_no")
        sql.Append(" ) ")
        sql.Append(" ) inner join T070DpcPlnTrxHer_3 as hh3 on (")
        sql.Append(" hh1.com_member_id = hh3.com_member_id")
        sql.Append(" and hh1.com_pc_id = hh3.com_pc_id")
        sql.Append(" and hh1.login_group_id = hh3.login_group_id")
        sql.Append(" and hh1.login_user_id = hh3.login_user_id")
        sql.Append(" and hh1.kanri_no = hh3.kanri_no")
        sql.Append(" and hh1.meisai_no = hh3.meisai_no")
        sql.Append(" and hh1.meisai_eda_no = hh3.meisai_eda_no")
        '再印刷モード→okuriprint_ymdがNULL以外、通常モード→NULL
        If RePrint Then
            ' The okuriprint_ymd test is part of the inner join to hh3, so rows failing it are
            ' dropped exactly as if the test were in the WHERE clause.
            sql.Append(" and hh3.okuriprint_ymd is not null ")
        Else
            sql.Append(" and hh3.okuriprint_ymd is null ")
        End If
        sql.Append(" ) ")
        ' With an empty conditions dictionary no WHERE clause is added, and every joined row that
        ' passes the print-date filter is returned.
        If (terms.Count() > 0) Then
            sql.Append(" where ")
            sql.Append(String.Join(" and ", terms.ToArray()))
        End If


        Using prepared = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            Try
                For Each key In From item In conditions Select itemKey = item.Key
                    ' Rebuilds the same underscore name that was written into the SQL text above.
                    Dim tempKey As String = key.Replace(".", "_")

                    Dim value = conditions.Item(key)
                    ' The setter is chosen from the runtime type: Short and Integer share SetInt,
                    ' and Single and Double share SetDouble. Nothing is bound as an empty string,
                    ' and any other type is bound through its ToString text.
                    If TypeOf (value) Is Short OrElse TypeOf (value) Is Integer Then
                        prepared.SetInt(tempKey, Convert.ToInt32(value))
                    ElseIf TypeOf (value) Is Long Then
                        prepared.SetLong(tempKey, Convert.ToInt64(value))
                    ElseIf TypeOf (value) Is Single OrElse TypeOf (value) Is Double Then
                        prepared.SetDouble(tempKey, Convert.ToDouble(value))
                    ElseIf TypeOf (value) Is Decimal Then
                        prepared.SetDecimal(tempKey, Convert.ToDecimal(value))
                    ElseIf TypeOf (value) Is String Then
                        prepared.SetString(tempKey, Convert.ToString(value))
                    ElseIf TypeOf (value) Is Date Then
                        prepared.SetDate(tempKey, Convert.ToDateTime(value))
                    ElseIf value Is Nothing Then
                        prepared.SetString(tempKey, String.Empty)
                    Else
                        prepared.SetString(tempKey, value.ToString())
                    End If

                Next
                prepared.Fill(result)
            Catch ex As Exception
                WriteErrLog.WriteErrLog(ex)
                ' Unlike the update functions, a failed select is logged and then rethrown, so the
                ' caller does not receive the table.
                Throw ex
            Finally
                prepared.Close()
            End Try
        End Using

        Return result
    End Function

    ''' <summary>
    '''  取引
    ''' </summary>
    ''' <param name="conditionList"></param>
    ''' <param name="data">データセット</param>
    ''' <returns></returns>
    Public Shared Function SelectTransactionData(ByRef data As DataTable, ByVal ParamArray conditionList As String()) As Boolean
        Dim result As Boolean = False
        Dim dataBfr As New DataTable
        Dim dpcPlanTransactionHeaderData1 As DataTable = Nothing
        Dim dpcPlanTransactionHeaderData2 As DataTable = Nothing
        Dim dpcPlanTransactionHeaderData3 As DataTable = Nothing
        Try
            Dim whereStr As String
            ' Conditions are raw SQL fragments joined with " and " and prefixed with " and ". For
            ' example, {"kanri_no = 'A1'", "meisai_no = 2"} gives " and kanri_no = 'A1' and
            ' meisai_no = 2", which is handed unchanged to each of the three Get...Data calls.
            whereStr = String.Join(" and ", conditionList)
            whereStr = " and " + whereStr

            dpcPlanTransactionHeaderData1 = EntT070DpcPlnTrxHer.GetT070DpcPlnTrxHerData1(DataAccess.GetInstance(), whereStr, String.Empty)
            ' Each later table is read only when the previous one returned rows, and result
            ' becomes True only when all three are non-empty. Otherwise data ends up as a new
            ' empty table.
            If 0 < dpcPlanTransactionHeaderData1.Rows.Count Then
                '2:取引テーブル
                dpcPlanTransactionHeaderData2 = EntT070DpcPlnTrxHer.GetT070DpcPlnTrxHerData2(DataAccess.GetInstance(), whereStr, String.Empty)
                If 0 < dpcPlanTransactionHeaderData2.Rows.Count Then
                    '3:取引テーブル
                    dpcPlanTransactionHeaderData3 = EntT070DpcPlnTrxHer.GetT070DpcPlnTrxHerData3(DataAccess.GetInstance(), whereStr, String.Empty)
                    If 0 < dpcPlanTransactionHeaderData3.Rows.Count Then
                        'DataTable結合
                        'プライマリキー設定
                        dpcPlanTransactionHeaderData1.PrimaryKey = New DataColumn() {dpcPlanTransactionHeaderData1.Columns("primary_key")}
                        dpcPlanTransactionHeaderData2.PrimaryKey = New DataColumn() {dpcPlanTransactionHeaderData2.Columns("primary_key")}
                        dpcPlanTransactionHeaderData3.PrimaryKey = New DataColumn() {dpcPlanTransactionHeaderData3.Columns("primary_key")}
                        'マージのため、変更クリア
                        dpcPlanTransactionHeaderData1.AcceptChanges()
                        dpcPlanTransactionHeaderData2.AcceptChanges()
                        dpcPlanTransactionHeaderData3.AcceptChanges()
                        'データセット結合
                        dpcPlanTransactionHeaderData1.Merge(dpcPlanTransactionHeaderData2)
                        dpcPlanTransactionHeaderData1.Merge(dpcPlanTransactionHeaderData3)
                        dpcPlanTransactionHeaderData1.AcceptChanges()
                        ' The merged table is accepted and then copied, so the caller gets a table
                        ' that outlives the Dispose calls in the Finally block.
                        dataBfr = dpcPlanTransactionHeaderData1.Copy()
                        result = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown; the function then returns False, with data set
            ' to the empty table.
            WriteErrLog.WriteErrLog(ex)
        Finally
            If dpcPlanTransactionHeaderData1 IsNot Nothing Then
                dpcPlanTransactionHeaderData1.Dispose()
            End If
            If dpcPlanTransactionHeaderData2 IsNot Nothing Then
                dpcPlanTransactionHeaderData2.Dispose()
            End If
            If dpcPlanTransactionHeaderData3 IsNot Nothing Then
                dpcPlanTransactionHeaderData3.Dispose()
            End If
            dpcPlanTransactionHeaderData1 = Nothing
            dpcPlanTransactionHeaderData2 = Nothing
            dpcPlanTransactionHeaderData3 = Nothing
        End Try
        ' data is ByRef and is assigned on every path that reaches here, receiving either the
        ' merged copy or the empty table.
        data = dataBfr
        Return result
    End Function

    ''' <summary>
    ''' 連携送信日時クリア
    ''' </summary>
    ''' <param name="data"></param>
    ''' <remarks></remarks>
    Public Shared Sub ClearRenkeiSoshin(ByVal data As DataTable)
        Dim sql = New Text.StringBuilder()
        Dim prepared As PreparedQuery = Nothing

        ' Resets saki_renkeisoshin_ymd to NULL for rows identified by all seven key columns.
        sql.AppendLine("UPDATE T070DpcPlnTrxHer_3 SET")
        sql.AppendLine("    saki_renkeisoshin_ymd = NULL ")
        sql.AppendLine("WHERE com_member_id = :com_member_id")
        sql.AppendLine("AND com_pc_id = :com_pc_id")
        sql.AppendLine("AND login_group_id = :login_group_id")
        sql.AppendLine("AND login_user_id = :login_user_id")
        sql.AppendLine("AND kanri_no = :kanri_no")
        sql.AppendLine("AND meisai_no = :meisai_no")
        sql.AppendLine("AND meisai_eda_no = :meisai_eda_no")
        Try
            prepared = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            ' Parameters are declared by name only, with no value here; the rows of data are then
            ' handed to prepared.Insert.
            prepared.SetString("com_member_id")
            prepared.SetString("com_pc_id")
            prepared.SetString("login_group_id")
            prepared.SetString("login_user_id")
            prepared.SetString("kanri_no")
            prepared.SetString("meisai_no")
            prepared.SetString("meisai_eda_no")
            prepared.Insert(data)
        Catch ex As Exception
            ' Errors are rethrown without being logged here.
            Throw ex
        Finally
            If prepared IsNot Nothing Then
                prepared.Close()
            End If
        End Try
    End Sub
 

End Class

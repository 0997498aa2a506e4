' Lookup and parsing helpers for the label-print processor, plus the step that turns source
' shipment rows into rows carrying piece counts. Names from the constant master are read straight
' from SettingMaster. Code names are loaded from CodeMaster once per code group and kept as tables
' in the shared codeSet, so later lookups only filter the cached copy. TryParse and
' TryParseDateTime convert text to value types and dates and report failure instead of throwing.
' SetItemCnt groups a copy of the source rows by syuyaku_kanri_no, yuso_kosu_syuyaku_no or
' kanri_no, writes sou_kosu, yuso_kosu and the daibiki amounts into the matching rows, and moves
' those rows into the table handed back through dest.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports jp.pelrora.LabellingTool

Imports jp.pelrora.LabelPrintClient.Z01I01V01.ActReportUtility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Common
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Log
Imports jp.pelrora.LabelPrintClient.Z01I01V01.DAC

Imports System.Globalization
Imports jp.pelrora.LabelPrintClient.Z02I01V01.DAC
Imports jp.pelrora.LabelPrintClient.Z02I01V01.Common

Partial Public Class ItemLabelPrintProcessor

#Region " 変数定義 "


#End Region
#Region " 定期事項（項目名等）取得 "
    ''' <summary>
    ''' 定数マスタより項目名を取得する
    ''' </summary>
    Friend Function GetLocalSettingData(ByVal syscode As String, _
                                     ByVal code As String) As String
        ' This overload always reads the constant01 column.
        Return GetLocalSettingData(syscode, code, "constant01")
    End Function

    ''' <summary>
    ''' 定数マスタより指定された項目を取得する
    ''' </summary>
    Friend Function GetLocalSettingData(ByVal syscode As String, _
                                     ByVal code As String, _
                                     ByVal columnName As String) As String
        ' Falls back to an empty string when the key has no row or the table lacks the requested
        ' column, so an unknown code or column name gives "" instead of an exception.
        Dim result As String = String.Empty
        Dim row As DataRow = SettingMaster.FindByPrimaryKey(syscode, code)

        If row IsNot Nothing AndAlso row.Table.Columns.Contains(columnName) Then
            ' TrimEnd drops trailing spaces, and a DBNull value becomes an empty string through
            ' ToString.
            result = row(columnName).ToString.TrimEnd()
        Else
            result = String.Empty
        End If

        Return result
    End Function

#End Region
#Region " コード名称 "
    ''' <summary>
    ''' Defaults to the full name in code_nm rather than the abbreviated code_ryaku_nm.
    ''' </summary>
    Friend Function GetCodeName(ByVal syscode1 As String, ByVal codeNo As String) As String
        Return GetCodeName(syscode1, codeNo, False)
    End Function
    Friend Function GetCodeName(ByVal syscode1 As String, ByVal codeNo As String, ByVal IsRyakusyo As Boolean) As String
        Dim result As String = String.Empty
        Dim t As DataTable = Nothing

        ' Tables are cached in codeSet by syscode1. GetCodeName2 caches its full lists under
        ' another name, so the two methods never search each other's rows.
        If codeSet.Tables.Contains(syscode1) Then
            t = codeSet.Tables(syscode1)
        Else
            ' The first request for a syscode1 loads its list with both extra arguments empty; the
            ' table then stays in codeSet for as long as that DataSet lives, so later changes in
            ' the master are not seen here.
            Dim dt As DataTable = CodeMaster.GetCodeList(syscode1, String.Empty, String.Empty)
            ' The table name is the key that Tables.Contains checks above, and adding a second
            ' table with the same name would throw, so the two must match exactly.
            dt.TableName = syscode1
            codeSet.Tables.Add(dt)
            codeSet.AcceptChanges()
            t = dt
        End If
        ' Only the first matching row is used, and no match leaves the result empty. Example:
        ' codeNo "01" with IsRyakusyo True returns that row's code_ryaku_nm.
        Dim r As DataRow() = t.Select(String.Format("syscode1 = '{0}' and code_no = '{1}'", syscode1, codeNo))
        If r.Count > 0 Then
            If IsRyakusyo Then
                result = r(0)("code_ryaku_nm").ToString()
            Else
                result = r(0)("code_nm").ToString()
            End If
        End If


        Return result
    End Function

    Friend Function GetCodeName2(ByVal syscode1 As String, ByVal codeNo As String, ByVal IsRyakusyo As Boolean) As String
        Dim result As String = String.Empty
        Dim t As DataTable = Nothing

        If codeSet.Tables.Contains(syscode1 & "_all") Then
            t = codeSet.Tables(syscode1 & "_all")
        Else
            Dim dt As DataTable = CodeMaster.GetCodeListAll(syscode1)
            dt.TableName = syscode1 & "_all"
            codeSet.Tables.Add(dt)
            codeSet.AcceptChanges()
            t = dt
        End If
        ' Values pass through ToString, so a DBNull name gives an empty string, the same result as
        ' a code that is not found.
        Dim r As DataRow() = t.Select(String.Format("syscode1 = '{0}' and code_no = '{1}'", syscode1, codeNo))
        If r.Count > 0 Then
            If IsRyakusyo Then
                result = r(0)("code_ryaku_nm").ToString()
            Else
                result = r(0)("code_nm").ToString()
            End If
        End If


        Return result
    End Function

#End Region
#Region " 文字列のParseと日付としてParse "
    ''' <summary>
    ''' 文字列をParseしてみる
    ''' Ex.Integer [TryParse(String, Int32)]
    ''' </summary>
    ''' <typeparam name="T">値型(構造体)のGenericsTypeを指定</typeparam>
    ''' <param name="value">指定されたタイプへの変換元値</param>
    ''' <param name="res">指定されたタイプに変換した値(失敗時は[default(T)])</param>
    ''' <returns>対象タイプのTryParseメソッドの返却値(変換成功なら,[True]を返す)</returns>
    ''' <remarks></remarks>
    Friend Shared Function TryParse(Of T As {Structure, IComparable, IFormattable, IConvertible, IComparable(Of T), IEquatable(Of T)})(value As String, ByRef res As T) As Boolean
        Dim result As Boolean = False
        Dim target As T = Nothing
        ' target holds default(T), for example 0 for Integer; because T must be a Structure,
        ' GetType on it yields T itself and never fails on Nothing.
        Dim targetType As Type = target.GetType()
        Dim bindingFlag As BindingFlags = BindingFlags.Public Or BindingFlags.Static

        ' The second parameter type must be the by-ref form of T, or GetMethod will not match the
        ' TryParse(String, ByRef T) overload.
        Dim paramTypesArray As Type() = New Type() {GetType(String), target.GetType().MakeByRefType()}

        Dim paramModClass As New ParameterModifier(2)
        paramModClass(0) = False
        paramModClass(1) = True
        Dim paramModArray As ParameterModifier() = New ParameterModifier() {paramModClass}

        ' If T has no such public static overload, mi is Nothing and the method returns False with
        ' res set to default(T).
        Dim mi As System.Reflection.MethodInfo = targetType.GetMethod("TryParse", bindingFlag, Nothing, paramTypesArray, paramModArray)
        If mi IsNot Nothing Then
            Dim args As Object() = New Object() {value, target}

            ' Invoke writes the out parameter back into args(1), which is why the parsed value is
            ' read from the array and not from target. Example: T = Integer and value "42" call
            ' Int32.TryParse, which returns True with 42 in args(1); value "4x" returns False and
            ' res stays 0.
            Dim resValue As Object = mi.Invoke(Nothing, args)
            If TypeOf resValue Is Boolean AndAlso CBool(resValue) Then
                target = CType(args(1), T)
                result = True
            End If

        End If
        ' res is assigned on every path, so a failed parse leaves default(T) and never a partial
        ' value.
        res = target
        Return result
    End Function

    ''' <summary>
    ''' 値を日付としてParseしてみる
    ''' </summary>
    ''' <param name="obj">日付への変換元値</param>
    ''' <param name="value">日付に変換した値(失敗時は現在日時)</param>
    ''' <returns>変換成功なら,[True]を返す</returns>
    ''' <remarks></remarks>
    Friend Shared Function TryParseDateTime(obj As Object, ByRef value As DateTime) As Boolean


        Dim result As Boolean = False
        ' Unlike TryParse, the fallback here is the current time, so callers must check the return
        ' value before trusting value.
        Dim target As DateTime = DateTime.Now
        Try
            ' A DateTime passes through unchanged; Nothing falls through both branches and returns
            ' False with the current time.
            If TypeOf obj Is DateTime Then
                target = DirectCast(obj, DateTime)
                result = True
            ElseIf obj Is Nothing Then
            Else
                Dim res As DateTime = DateTime.Now
                Dim style As DateTimeStyles = DateTimeStyles.AllowLeadingWhite Or _
                                                      DateTimeStyles.AllowTrailingWhite Or _
                                                      DateTimeStyles.AssumeLocal
                ' Only the exact formats in _DateFormatArray are accepted, read with the current
                ' culture; leading and trailing whitespace is ignored and a time without an offset
                ' is taken as local. A DBNull converts to an empty string and fails here.
                If DateTime.TryParseExact(obj.ToString(), _DateFormatArray.ToArray(), CultureInfo.CurrentCulture, style, res) Then
                    target = res
                    result = True
                End If
            End If
        Catch ex As Exception
            ' Any exception is logged and swallowed, so the method reports False instead of
            ' throwing.
            WriteErrLog.WriteErrLog(ex)
        End Try

        value = target
        Return result
    End Function
#End Region
#Region " 文字列のValidate "
    ''' <summary>
    ''' 文字列が空(全角半角スペース含む),NULLである場合に[True]を返す
    ''' </summary>
    ''' <param name="value">値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function IsNullOrWhiteSpace(ByVal value As String) As Boolean
        ' Whitespace that String.Trim removes is ignored, so a value made only of such characters
        ' counts as empty. Example: "  " trims to "" and returns True, while " a " returns False.
        If Not String.IsNullOrEmpty(value) AndAlso Not String.IsNullOrEmpty(value.Trim()) Then
            Return False
        End If
        Return True
    End Function
#End Region


    ''' <summary>本数を設定する</summary>
    ''' <param name="src">元データ</param>
    ''' <param name="dest">本数を設定したデータ</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function SetItemCnt(ByVal src As DataTable, ByRef dest As DataTable) As Boolean

        ' Any exception is logged and rethrown, so a caller sees either True with dest set or an
        ' exception with dest untouched.
        Dim result As Boolean = True
        Dim movedRows As DataTable = Nothing
        Try
            '''小物統括集計処理
            Dim checkedSyuyakuKanriNoList As New List(Of String)
            Dim checkedSyuyakuNoList As New List(Of String)
            ' All edits are made on this copy; src itself is only read, through the views built
            ' below.
            Dim execData As DataTable = src.Copy
            ' movedRows has execData's columns but no rows. It collects the updated rows and becomes
            ' dest.
            movedRows = execData.Clone
            Dim taxRat As Decimal = Decimal.Zero

            '消費税率の設定
            Dim dt021 As DataTable = T021ExciseRate.GetTaxRate
            If Not dt021 Is Nothing AndAlso dt021.Rows.Count > 0 AndAlso dt021.Columns.Contains("CspTaxRat") Then
                If Decimal.TryParse(dt021.Rows(0).Item("CspTaxRat").ToString, NumberStyles.Any, CultureInfo.CurrentCulture, taxRat) Then
                    taxRat = taxRat / 100D
                Else
                    taxRat = Decimal.Zero
                End If
            End If

            '集約管理番号、輸送個数集約番号、管理番号の順にデータを抽出する
            Dim groupHakkoData = From row In src _
                  Order By row("syuyaku_kanri_no").ToString, row("yuso_kosu_syuyaku_no").ToString, row("kanri_no").ToString _
                  Select New With { _
                    .syuyakuKanriNo = row("syuyaku_kanri_no").ToString, _
                    .yusoKosuSyuyakuNo = row("yuso_kosu_syuyaku_no").ToString, _
                    .yusoKosu = row("yuso_kosu").ToString, _
                    .kanriNo = row("kanri_no").ToString.TrimEnd}
            'データがあるか
            If groupHakkoData.Count > 0 Then
                ' kosuData and sortData are cleared at the end of each entry, so one group's rows
                ' never carry into the next.
                Dim kosuData As DataTable
                kosuData = Nothing
                For Each postData In groupHakkoData.Distinct
                    '重複取得した送り区分管理番号毎にチェック、処理を行う
                    With postData
                        ' Without a yuso_kosu the yuso_kosu_syuyaku_no is ignored, so such a row
                        ' falls through to the syuyaku_kanri_no or kanri_no branch.
                        If .yusoKosu.Trim.Equals(String.Empty) Then
                            .yusoKosuSyuyakuNo = String.Empty
                        End If

                        '検索条件に使用
                        Dim syuyakuKanriNo As String = .syuyakuKanriNo.Trim
                        Dim syuyakuNo As String = .yusoKosuSyuyakuNo.Trim
                        Dim sortData As EnumerableRowCollection(Of DataRow) = Nothing

                        ' Empty numbers are never added to either checked list, so these Exists
                        ' tests only skip a non-empty number that an earlier entry already
                        ' handled.
                        If Not checkedSyuyakuKanriNoList.Exists(Function(kanriNo) kanriNo = syuyakuKanriNo) Then
                            '集約管理番号がリストにない場合、集約管理番号の件数を元に本数を取得

                            If Not checkedSyuyakuNoList.Exists(Function(kanriNo) kanriNo = syuyakuNo) Then
                                'すでに集約番号がチェック済の場合は処理をすましている為、本数取得は行わない
                                'スキップ

                                'まだチェックしていない場合

                                If syuyakuKanriNo <> String.Empty Then
                                    '集約管理番号がある場合は集約管理番号で処理

                                    '集約管理番号での処理
                                    Dim sql As New Text.StringBuilder
                                    ' The filter keeps only rows with del_kbn '0'; RePrint picks
                                    ' rows that already have okuriprint_ymd set, otherwise only
                                    ' rows without it.
                                    sql.Append(" syuyaku_kanri_no = '" & postData.syuyakuKanriNo & "' ")

                                    'Viewにて全件取得する。
                                    sql.Append(" and del_kbn = '0' ")
                                    If RePrint Then
                                        sql.Append(" and okuriprint_ymd is not null ")
                                    Else
                                        sql.Append(" and okuriprint_ymd is null ")
                                    End If
                                    ' The view reads src, not execData, so the amounts come from
                                    ' the source rows; ToTable copies the listed columns into a
                                    ' separate table whose rows can be edited without touching
                                    ' src.
                                    Dim SyuyakuView As DataView = New DataView(src, sql.ToString, "kanri_no", DataViewRowState.CurrentRows)
                                    kosuData = SyuyakuView.ToTable(False, "kanri_no", "syuyaku_kanri_no", _
                                                        "yuso_kosu_syuyaku_no", "yuso_kosu_eda_no", "sou_kosu", "yuso_kosu", _
                                                        "daibiki_shinadai_kingaku", "daibiki_shinashohizei_kingaku", "daibiki_shinakazei_kingaku", "daibiki_matome_kbn", "hikikaekin_syuyaku_kbn").Copy()

                                    If Not kosuData Is Nothing AndAlso kosuData.Rows.Count > 0 Then
                                        ' Ordered as strings by yuso_kosu_syuyaku_no,
                                        ' yuso_kosu_eda_no and kanri_no, so a yuso_kosu_eda_no of
                                        ' "10" sorts before "9" in this branch.
                                        sortData = From row In kosuData _
                                                    Order By row("yuso_kosu_syuyaku_no").ToString, row("yuso_kosu_eda_no").ToString, row("kanri_no").ToString _
                                                    Select row
                                    End If
                                    '取得した集約管理番号毎にリスト化する
                                    checkedSyuyakuKanriNoList.Add(syuyakuKanriNo)

                                ElseIf Not syuyakuNo = String.Empty Then
                                    '上記以外で輸送個数集約番号がある場合は輸送個数集約番号で処理

                                    '輸送個数集約番号での処理
                                    Dim sql As New Text.StringBuilder
                                    sql.Append(" yuso_kosu_syuyaku_no = '" & postData.yusoKosuSyuyakuNo & "' ")

                                    'Viewにて全件取得する。
                                    sql.Append(" and del_kbn = '0' ")
                                    If RePrint Then
                                        sql.Append(" and okuriprint_ymd is not null ")
                                    Else
                                        sql.Append(" and okuriprint_ymd is null ")
                                    End If
                                    Dim SyuyakuEdabanView As DataView = New DataView(src, sql.ToString, "kanri_no", DataViewRowState.CurrentRows)
                                    kosuData = SyuyakuEdabanView.ToTable(False, "kanri_no", "syuyaku_kanri_no", _
                                                        "yuso_kosu_syuyaku_no", "yuso_kosu_eda_no", "sou_kosu", "yuso_kosu", _
                                                        "daibiki_shinadai_kingaku", "daibiki_shinashohizei_kingaku", "daibiki_shinakazei_kingaku", "daibiki_matome_kbn", "hikikaekin_syuyaku_kbn").Copy()
                                    If Not kosuData Is Nothing AndAlso kosuData.Rows.Count > 0 Then
                                        ' Branch numbers are padded to three digits before
                                        ' sorting, so "7" becomes "007" and sorts before "12"
                                        ' ("012"); a longer number keeps only its last three
                                        ' digits, so "1234" sorts as "234".
                                        sortData = From row In kosuData _
                                                     Order By Right("000" & row("yuso_kosu_eda_no").ToString, 3) _
                                                     Select row
                                    End If
                                    '取得した集約番号毎にリスト化する
                                    checkedSyuyakuNoList.Add(syuyakuNo)

                                Else
                                    '集約がないものは、管理番号での本数取得
                                    '管理番号での処理
                                    Dim sql As New Text.StringBuilder

                                    '通常小物は基本的に管理番号での処理
                                    Dim targetKanriNo As String = postData.kanriNo
                                    ' Rows without either collection number are handled one
                                    ' kanri_no at a time; the number is not recorded in a checked
                                    ' list, so each entry with the same kanri_no reaches this
                                    ' branch again.
                                    sql.Append(" kanri_no = '" & targetKanriNo & "' ")

                                    'Viewにて全件取得する。
                                    sql.Append(" and del_kbn = '0' ")
                                    If RePrint Then
                                        sql.Append(" and okuriprint_ymd is not null ")
                                    Else
                                        sql.Append(" and okuriprint_ymd is null ")
                                    End If
                                    Dim KanriView As DataView = New DataView(src, sql.ToString, "kanri_no", DataViewRowState.CurrentRows)
                                    kosuData = KanriView.ToTable(False, "kanri_no", "syuyaku_kanri_no", _
                                                        "yuso_kosu_syuyaku_no", "yuso_kosu_eda_no", "sou_kosu", "yuso_kosu", _
                                                        "daibiki_shinadai_kingaku", "daibiki_shinashohizei_kingaku", "daibiki_shinakazei_kingaku", "daibiki_matome_kbn", "hikikaekin_syuyaku_kbn").Copy()
                                    If Not kosuData Is Nothing AndAlso kosuData.Rows.Count > 0 Then
                                        ' Keeps rows whose trimmed kanri_no equals the already
                                        ' trimmed target, in the view's kanri_no order.
                                        sortData = From row In kosuData _
                                                    Where row("kanri_no").ToString.TrimEnd = targetKanriNo _
                                                    Select row
                                    End If
                                End If
                            End If

                        End If

                        ' Commits the row states copied from src or left by the previous entry, so
                        ' the ModifiedCurrent selection below finds only the rows edited for this
                        ' entry.
                        execData.AcceptChanges()
                        If Not sortData Is Nothing AndAlso sortData.Count > 0 Then
                            '取得したデータを件数分バラし、本数と送り個数を設定する
                            For i As Integer = 0 To sortData.Count - 1

                                ' sou_kosu must be read from yuso_kosu before yuso_kosu is
                                ' overwritten, or both would end up holding the branch number.
                                ' Example: yuso_kosu 3 and yuso_kosu_eda_no 2 give sou_kosu 3 and
                                ' yuso_kosu 2; an empty yuso_kosu and an empty branch number give
                                ' 1 and 1.
                                If String.IsNullOrEmpty(sortData(i)("yuso_kosu").ToString) Then
                                    '送り個数が取得できなかった場合
                                    sortData(i)("sou_kosu") = 1
                                Else
                                    sortData(i)("sou_kosu") = sortData(i)("yuso_kosu")
                                End If

                                If String.IsNullOrEmpty(sortData(i)("yuso_kosu_eda_no").ToString) Then
                                    '送り枝番号がなかった場合は過去のデータと判断し、
                                    '送り個数(1)とする
                                    sortData(i)("yuso_kosu") = 1
                                Else
                                    '送り枝番号がある場合は、その送り枝番号を送り個数とする
                                    sortData(i)("yuso_kosu") = sortData(i)("yuso_kosu_eda_no")
                                End If

                            Next

                            kosuData.AcceptChanges()

                            '取得したデータの管理番号にて検索し、本数と代引金額を反映する

                            For Each chkSaveDataRow As DataRow In sortData
                                'chkSaveDataRowの管理番号にて再検索
                                Dim chkKanriNo As Object = chkSaveDataRow("kanri_no")
                                ' Every execData row with this kanri_no is updated and later
                                ' moved to movedRows, whatever its del_kbn or print date, because
                                ' execData itself is not filtered.
                                Dim groupHakkoData2 As EnumerableRowCollection(Of DataRow) =
                                    From row In execData _
                                    Where row("kanri_no") = chkKanriNo _
                                    Select row
                                For Each chkRow In groupHakkoData2
                                    ' Assigning these columns marks the execData row Modified,
                                    ' which is how the ModifiedCurrent selection below finds it.
                                    chkRow("sou_kosu") = chkSaveDataRow("sou_kosu")
                                    chkRow("yuso_kosu") = chkSaveDataRow("yuso_kosu")
                                    chkRow("daibiki_shinadai_kingaku") = chkSaveDataRow("daibiki_shinadai_kingaku")
                                    chkRow("daibiki_shinashohizei_kingaku") = chkSaveDataRow("daibiki_shinashohizei_kingaku")
                                    chkRow("daibiki_shinakazei_kingaku") = chkSaveDataRow("daibiki_shinakazei_kingaku")
                                Next
                            Next

                            'まずは更新したレコードを抽出してから
                            Dim delData As DataRow() = execData.Select(String.Empty, "yuso_kosu_eda_no", DataViewRowState.ModifiedCurrent)

                            '現データにクローン、その後元データを削除
                            For Each row As DataRow In delData
                                ' ItemArray copies the values, so the new row in movedRows stays
                                ' independent of the execData row deleted next.
                                movedRows.Rows.Add(row.ItemArray)
                                ' Each row is deleted from execData once it is moved. A later
                                ' group or a repeated kanri_no then finds nothing to copy, so
                                ' no row is added to movedRows twice.
                                row.Delete()
                            Next

                            '再度データを精査
                            movedRows.AcceptChanges()
                            ' AcceptChanges physically removes the deleted rows from execData;
                            ' reading kanri_no from a row still in the Deleted state in a later
                            ' query would throw.
                            execData.AcceptChanges()

                        End If
                        ' Releases this entry's working copy before the next entry builds its own.
                        If Not kosuData Is Nothing Then kosuData.Dispose()
                        kosuData = Nothing
                        sortData = Nothing

                    End With
                Next
            End If
        Catch ex As Exception
            result = False
            ' movedRows is discarded so no partial result reaches the caller, because dest is
            ' assigned only after the Try block.
            movedRows.Dispose()
            movedRows = Nothing
            WriteErrLog.WriteErrLog(ex)
            Throw ex
        End Try
        ' dest holds only the rows that were moved into movedRows, sorted by yuso_kosu_eda_no within
        ' each group.
        dest = movedRows
        ' With an empty src the loop never runs, and dest receives an empty table with src's
        ' columns while the result stays True.
        Return result
    End Function

End Class

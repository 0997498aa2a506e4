' Prepares item-label print data for the rest of ItemLabelPrintProcessor. It stamps a shared
' tracking number onto grouped rows of the print table, appends check digits to numbers, and
' decides where print output breaks. It also builds the small tables handed to the receipt and
' copy print routines. SetDaihyoTsuisekiNo edits the caller's DataTable in place, then commits or
' rolls back that table's pending changes as one unit. IsPrintBreak and GetJuryoshoKey read the
' same _BreakCheckColumnArray in the same order and trim values the same way. PrintJuryosho relies
' on _JuryoshoKeyTable and _JuryoshoSortTable already being set up on the class.
Imports jp.pelrora.LabelPrintClient.DpcPlanTransaction
Imports System.Data.DataTable
Imports System.Data.DataRow
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.l01P01V01
Imports System.Collections.Generic
Imports System.Collections.ObjectModel

Partial Public Class ItemLabelPrintProcessor

#Region "プライベート変数"


#End Region

#Region "内部関数"
    ''' <summary>
    ''' 代表追跡No項目を設定する。
    ''' </summary>
    ''' <param name="printdata">代表追跡No項目の設定に用いる印字対象データ</param>
    Friend Function SetDaihyoTsuisekiNo(ByVal printdata As DataTable, ByRef errorTodokeKokyakuName As String) As Boolean
        ' Stays True when no group qualifies. The Finally block reads it to choose between
        ' AcceptChanges and RejectChanges, so a failure in either pass discards every
        ' daihyo_tsuiseki_no already written in this call.
        Dim result As Boolean = True
        Const DAIHYO_TSUISEKI_NO_BARCODE_FIELD_NAME As String = "daihyo_tsuiseki_no"
        Dim todoke_kokyaku1_nm As String
        Dim todoke_kokyaku2_nm As String

        Try
            ' First pass: collect the bundle keys of rows that have a syuyaku_kanri_no, the
            ' matching yubin_sbt and a non-empty daihyo_tsuiseki_no. Distinct below makes each key
            ' handled once, even though every row of a bundle yields it.
            Dim groupingOkuriNoList = From row As DataRow In printdata _
                               Let syuyakuKanriNo = row("syuyaku_kanri_no").ToString.Trim _
                               Where Not String.IsNullOrEmpty(syuyakuKanriNo) AndAlso row("yubin_sbt").ToString.Trim.Equals(ConstYubinSbt.KoduTsumiawaseOrHaitatsu) AndAlso Not String.IsNullOrEmpty(row("daihyo_tsuiseki_no").ToString.Trim) _
                               Order By syuyakuKanriNo _
                               Select syuyakuKanriNo

            For Each syuyaku_kanri_no As String In groupingOkuriNoList.Distinct
                ' Sorting by branch number puts the lowest yuso_kosu_eda_no first, so
                ' groupingRowList(0) is the candidate parent. Rows with an empty branch number are
                ' dropped from the group.
                Dim groupingRowList = From row As DataRow In printdata _
                                      Where row("yuso_kosu_eda_no") <> "" AndAlso row("syuyaku_kanri_no").ToString.Trim.Equals(syuyaku_kanri_no) AndAlso _
                                      row("yubin_sbt").ToString.Trim.Equals(ConstYubinSbt.KoduTsumiawaseOrHaitatsu) AndAlso Not String.IsNullOrEmpty(row("daihyo_tsuiseki_no").ToString.Trim) _
                                      Order By row("yuso_kosu_eda_no") Select row

                ' A bundle with a single row is left untouched and keeps whatever
                ' daihyo_tsuiseki_no it already had.
                If groupingRowList.Count > 1 Then
                    Dim tsuiseki_no As String = String.Empty
                    ' A null branch number becomes -1. A value of 0 or below matches no branch
                    ' that sets tsuiseki_no, so such a group fails below.
                    Dim yuso_kosu_eda_no As Integer = Core.ReplaceNullValueAsString(groupingRowList(0)("yuso_kosu_eda_no"), -1)
                    ' Branch 1 means the parent row is in the print data, so its own tracking
                    ' number is the representative one. Example: rows with branches 1, 2 and 3 all
                    ' get row 1's tsuiseki_no.
                    If yuso_kosu_eda_no = 1 Then
                        tsuiseki_no = Core.ReplaceNullValueAsString(groupingRowList(0)("tsuiseki_no"), String.Empty).Trim
                    ElseIf yuso_kosu_eda_no > 1 Then
                        'この場合、同梱親レコードが印字情報として渡ってこない場合があるため、DBから取得して参照
                        Dim oyaRecs As DataTable = Nothing
                        ' Parent lookup conditions: branch 1 of the same bundle, and del_kbn "0".
                        ' Only the first returned row is used.
                        Dim conditions As New List(Of String)
                        conditions.Add(String.Format("{0} = {1}", "T070DpcPlnTrxHer_2.yuso_kosu_eda_no", SqlHelper.GetSqlCharForNumber(1)))
                        conditions.Add(String.Format("{0} = {1}", "T070DpcPlnTrxHer_2.syuyaku_kanri_no", SqlHelper.GetSqlCharForString(syuyaku_kanri_no)))
                        conditions.Add(String.Format("{0} = {1}", "T070DpcPlnTrxHer_3.del_kbn", SqlHelper.GetSqlCharForString("0")))
                        ' A failed select or an empty result leaves tsuiseki_no empty, which fails
                        ' the group just like a missing parent row.
                        If EntT070DpcPlnTrxHer.SelectTransactionData(oyaRecs, conditions.ToArray) Then
                            If oyaRecs IsNot Nothing AndAlso oyaRecs.Rows.Count > 0 Then
                                tsuiseki_no = Core.ReplaceNullValueAsString(oyaRecs.Rows(0)("tsuiseki_no"), String.Empty).Trim
                            End If
                        End If
                    ElseIf yuso_kosu_eda_no < 0 Then
                        'No Operation
                    End If
                    ' On failure the first row's two customer names, joined by a full-width space,
                    ' go back through errorTodokeKokyakuName for the caller. The loop stops at
                    ' this first failing bundle.
                    If String.IsNullOrEmpty(tsuiseki_no) Then
                        result = False

                        Dim todokeKokyakuName As String = String.Empty
                        todoke_kokyaku1_nm = Core.ReplaceNullValueAsString(groupingRowList(0)("todoke_kokyaku1_nm"), String.Empty).Trim
                        todokeKokyakuName &= todoke_kokyaku1_nm
                        todokeKokyakuName &= "　"
                        todoke_kokyaku2_nm = Core.ReplaceNullValueAsString(groupingRowList(0)("todoke_kokyaku2_nm"), String.Empty).Trim
                        todokeKokyakuName &= todoke_kokyaku2_nm
                        errorTodokeKokyakuName = todokeKokyakuName

                        Exit For
                    Else
                        ' Every row of the group, parent included, gets the same representative
                        ' number.
                        For Each row As DataRow In groupingRowList
                            row(DAIHYO_TSUISEKI_NO_BARCODE_FIELD_NAME) = tsuiseki_no
                        Next
                        result = True
                    End If
                End If
            Next
            ' A bundle without a parent number fails the whole setting, so the second pass is
            ' not run.
            If Not result Then Return result

            ' Second pass: rows that have no syuyaku_kanri_no but do have a yuso_kosu_syuyaku_no
            ' are grouped by that number instead, so no row is handled by both passes.
            Dim groupingYusoNoList = From row As DataRow In printdata _
                               Let syuyakuKanriNo = row("syuyaku_kanri_no").ToString.Trim _
                               Let yusoKosuSyuyakuNo = row("yuso_kosu_syuyaku_no").ToString.Trim _
                               Where String.IsNullOrEmpty(syuyakuKanriNo) AndAlso Not String.IsNullOrEmpty(yusoKosuSyuyakuNo) AndAlso _
                               row("yubin_sbt").ToString.Trim.Equals(ConstYubinSbt.KoduTsumiawaseOrHaitatsu) AndAlso Not String.IsNullOrEmpty(row("daihyo_tsuiseki_no").ToString.Trim) _
                               Order By yusoKosuSyuyakuNo _
                               Select yusoKosuSyuyakuNo

            For Each yuso_kosu_syuyaku_no As String In groupingYusoNoList.Distinct
                Dim groupingRowList = From row As DataRow In printdata _
                                      Where row("yuso_kosu_eda_no") <> "" AndAlso String.IsNullOrEmpty(row("syuyaku_kanri_no").ToString.Trim) AndAlso _
                                      row("yuso_kosu_syuyaku_no").ToString.Trim.Equals(yuso_kosu_syuyaku_no) AndAlso _
                                      row("yubin_sbt").ToString.Trim.Equals(ConstYubinSbt.KoduTsumiawaseOrHaitatsu) AndAlso Not String.IsNullOrEmpty(row("daihyo_tsuiseki_no").ToString.Trim) _
                                      Order By row("yuso_kosu_eda_no") Select row

                If groupingRowList.Count > 1 Then
                    Dim tsuiseki_no As String = String.Empty
                    ' Same parent resolution as the first pass, except that the database lookup
                    ' matches on yuso_kosu_syuyaku_no.
                    Dim yuso_kosu_eda_no As Integer = Core.ReplaceNullValueAsString(groupingRowList(0)("yuso_kosu_eda_no"), -1)
                    If yuso_kosu_eda_no = 1 Then
                        tsuiseki_no = Core.ReplaceNullValueAsString(groupingRowList(0)("tsuiseki_no"), String.Empty).Trim
                    ElseIf yuso_kosu_eda_no > 1 Then
                        'この場合、同梱親レコードが印字情報として渡ってこない場合があるため、DBから取得して参照
                        Dim oyaRecs As DataTable = Nothing
                        Dim conditions As New List(Of String)
                        conditions.Add(String.Format("{0} = {1}", "T070DpcPlnTrxHer_2.yuso_kosu_eda_no", SqlHelper.GetSqlCharForNumber(1)))
                        conditions.Add(String.Format("{0} = {1}", "T070DpcPlnTrxHer_2.yuso_kosu_syuyaku_no", SqlHelper.GetSqlCharForString(yuso_kosu_syuyaku_no)))
                        conditions.Add(String.Format("{0} = {1}", "T070DpcPlnTrxHer_3.del_kbn", SqlHelper.GetSqlCharForString("0")))
                        If EntT070DpcPlnTrxHer.SelectTransactionData(oyaRecs, conditions.ToArray) Then
                            If oyaRecs IsNot Nothing AndAlso oyaRecs.Rows.Count > 0 Then
                                tsuiseki_no = Core.ReplaceNullValueAsString(oyaRecs.Rows(0)("tsuiseki_no"), String.Empty).Trim
                            End If
                        End If
                    ElseIf yuso_kosu_eda_no < 0 Then
                        'No Operation
                    End If
                    If String.IsNullOrEmpty(tsuiseki_no) Then
                        result = False

                        Dim todokeKokyakuName As String = String.Empty
                        todoke_kokyaku1_nm = Core.ReplaceNullValueAsString(groupingRowList(0)("todoke_kokyaku1_nm"), String.Empty).Trim
                        todokeKokyakuName &= todoke_kokyaku1_nm
                        todokeKokyakuName &= "　"
                        todoke_kokyaku2_nm = Core.ReplaceNullValueAsString(groupingRowList(0)("todoke_kokyaku2_nm"), String.Empty).Trim
                        todokeKokyakuName &= todoke_kokyaku2_nm
                        errorTodokeKokyakuName = todokeKokyakuName

                        Exit For
                    Else
                        For Each row As DataRow In groupingRowList
                            row(DAIHYO_TSUISEKI_NO_BARCODE_FIELD_NAME) = tsuiseki_no
                        Next
                        result = True
                    End If
                End If
            Next
        Catch ex As Exception
            ' エラーが出たら、取り消し
            Call Utility.WriteErrLog.WriteErrLog(ex, False)
            ' An exception counts as failure, so the Finally block rolls the table back.
            result = False
        Finally
            If result = True Then
                ' AcceptChanges and RejectChanges act on the whole table, so they also commit or
                ' undo edits the caller made to it before this call.
                printdata.AcceptChanges()
            Else
                printdata.RejectChanges()
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns okuriNo with one check digit appended, chosen by the trimmed kind. For "7" and "9"
    ''' it appends the remainder after division by 7 or 9. For "103" and "1031" it appends a
    ''' modulus-10 digit. For "0" it returns the number unchanged, and any other kind throws
    ''' ApplicationException.
    ''' </summary>
    Friend Shared Function AddDigit(ByVal okuriNo As Decimal, ByVal kind As String) As Decimal
        Dim result As Decimal
        Try
            If kind.Trim.Equals("7") Then
                ' okuriNo - Int(okuriNo / 7) * 7 is the remainder mod 7. Example: 100 gives 1000 +
                ' 100 - 98 = 1002.
                result = okuriNo * 10 + okuriNo - Int(okuriNo / 7) * 7
            ElseIf kind.Trim.Equals("9") Then
                ' Same calculation with 9. Example: 100 gives 1000 + 100 - 99 = 1001.
                result = okuriNo * 10 + okuriNo - Int(okuriNo / 9) * 9
            ElseIf kind.Trim.Equals("103") Then
                Dim i As Integer
                Dim j As Integer
                Dim weightedSum As Long
                Dim remainder As Integer
                Dim checkDigit As Integer

                ' Digits are read from the rightmost one leftward, each with weight 3. The text of
                ' okuriNo must therefore be digits only, since CInt cannot convert a sign or
                ' decimal point.
                j = okuriNo.ToString.Length - 1
                weightedSum = 0
                For i = 0 To okuriNo.ToString.Length - 1
                    weightedSum = weightedSum + CInt(okuriNo.ToString.Substring(j, 1)) * 3
                    j = j - 1
                Next
                remainder = weightedSum Mod 10
                ' The check digit is 10 minus the remainder, or 0 when the sum is a multiple of
                ' 10. Example: 123 gives (3+2+1)*3 = 18, remainder 8, digit 2, result 1232.
                If remainder <> 0 Then
                    checkDigit = 10 - remainder
                Else
                    checkDigit = 0
                End If
                result = okuriNo * 10 + checkDigit
            ElseIf kind.Trim.Equals("1031") Then
                Dim i As Integer
                Dim j As Integer
                Dim weightedSum As Long
                Dim remainder As Integer
                Dim checkDigit As Integer
                Dim fugou As Boolean

                '''---------------------------------------------------------------
                ' パラメータ設定
                '''---------------------------------------------------------------
                j = okuriNo.ToString.Length - 1
                weightedSum = 0
                ' fugou alternates the weights 3, 1, 3, ... starting from the rightmost digit.
                fugou = True
                For i = 0 To okuriNo.ToString.Length - 1
                    If fugou Then
                        weightedSum = weightedSum + CInt(okuriNo.ToString.Substring(j, 1)) * 3
                        fugou = False
                    Else
                        weightedSum = weightedSum + CInt(okuriNo.ToString.Substring(j, 1))
                        fugou = True
                    End If
                    j = j - 1
                Next
                '''---------------------------------------------------------------
                ' チャックデジット算出
                '''---------------------------------------------------------------
                remainder = weightedSum Mod 10
                ' Example: 123 gives 3*3 + 2*1 + 1*3 = 14, remainder 4, digit 6, result 1236.
                If remainder <> 0 Then
                    checkDigit = 10 - remainder
                Else
                    checkDigit = 0
                End If
                result = okuriNo * 10 + checkDigit
            ElseIf kind.Trim.Equals("0") Then
                result = okuriNo
            Else
                Throw New ApplicationException("存在しないモジュラスチェック方法")
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' 現在の印字データの項目を参照し、印字対象データを分割する処理か否かを判定する
    ''' </summary>
    ''' <param name="curPrtRow">印字データ（レコード）</param>
    ''' <param name="bfrPrtRow">前回の印字データ（レコード）</param>
    ''' <returns>True:いずれかの項目値とbfrPrtRowの対応項目値が異なる場合、False:等しい場合</returns>
    Friend Shared Function IsPrintBreak(ByVal curPrtRow As DataRow, ByVal bfrPrtRow As DataRow) As Boolean
        ' Returns False when either row is Nothing, so the first row of a run never triggers a
        ' break.
        Dim result As Boolean = False
        Dim itemValue As String = String.Empty
        Dim bfrItemValue As String = String.Empty

        '何れかでも異なっていることで判定
        If Not curPrtRow Is Nothing AndAlso Not bfrPrtRow Is Nothing Then
            itemValue = curPrtRow.Item("yubin_sbt").ToString.Trim
            ' Compares the trimmed text of each column in _BreakCheckColumnArray and stops at the
            ' first difference. Values that differ only by surrounding spaces count as equal.
            For Each columnName As String In _BreakCheckColumnArray
                itemValue = curPrtRow.Item(columnName).ToString.Trim
                bfrItemValue = bfrPrtRow.Item(columnName).ToString.Trim
                If Not itemValue.Equals(bfrItemValue) Then
                    result = True
                    Exit For
                End If
            Next
        End If
        Return result
    End Function

    ''' <summary>
    ''' Joins the trimmed break-check column values with "|" in array order. Example: values "A", "
    ''' B" and "C" give "A|B|C".
    ''' </summary>
    Friend Shared Function GetJuryoshoKey(ByVal curPrtRow As DataRow) As String
        Dim result As String = String.Empty
        Dim separator As String = String.Empty

        For Each columnName As String In _BreakCheckColumnArray
            result = result & separator & curPrtRow.Item(columnName).ToString.Trim
            separator = "|"
        Next

        Return result
    End Function
    ''' <summary>
    ''' 受領書印字処理
    ''' </summary>
    ''' <param name="juryoshoID">受領書ID</param>
    ''' <param name="printDataTable">2次元バ−コードデータ</param>
    Friend Shared Sub PrintJuryosho(ByVal juryoshoID As String, ByVal printDataTable As DataTable)
        ' Clone copies only the key table's columns, not its rows, so each call starts from an
        ' empty table. Each print row then adds its kanri_no with an empty second value.
        Dim juryoshoKeyTable As DataTable = _JuryoshoKeyTable.Clone
        Dim tsuisekiNoTable As New DataTable

        tsuisekiNoTable.Columns.Add("kanri_no", GetType(String))
        tsuisekiNoTable.Columns.Add("tsuiseki_no", GetType(String))
        tsuisekiNoTable.Columns.Add("juryosyo_id", GetType(String))

        For Each prtRow As DataRow In printDataTable.Rows
            juryoshoKeyTable.Rows.Add(prtRow.Item("kanri_no").ToString, String.Empty)
            tsuisekiNoTable.Rows.Add(
                                                          prtRow.Item("kanri_no").ToString _
                                                        , prtRow.Item("tracking_no_fmt").ToString _
                                                        , prtRow.Item("juryosyo_id").ToString _
                                                        )
        Next

        ' Rows are marked unchanged before the tables go to the print routine.
        juryoshoKeyTable.AcceptChanges()
        Ent420107l01P01V01.Print420107I01R07(juryoshoID, juryoshoKeyTable, _JuryoshoSortTable, tsuisekiNoTable)
    End Sub

    Friend Shared Sub PrintHaiSiteiHikae(ByVal printDataTable As DataTable)
        ' The copy uses an ID obtained for the current member rather than one passed in.
        Dim haiSiteiHikaeId As String = Ent420107I01R14.GetJURYOSYO_ID(SystemContext.ComMemberID)
        Dim haiSiteiHikaeTable As New DataTable

        haiSiteiHikaeTable.Columns.Add("kanri_no", GetType(String))
        haiSiteiHikaeTable.Columns.Add("tsuiseki_no", GetType(String))
        haiSiteiHikaeTable.Columns.Add("tsuiseki_no_barcode", GetType(String))

        For Each prtRow As DataRow In printDataTable.Rows
            ' tsuiseki_no fills both the text column and the barcode column.
            haiSiteiHikaeTable.Rows.Add(
                                                          prtRow.Item("kanri_no").ToString _
                                                        , prtRow.Item("tsuiseki_no").ToString _
                                                        , prtRow.Item("tsuiseki_no").ToString _
                                                        )
        Next

        Ent420107l01P01V01.Print420107I01R14(haiSiteiHikaeId, haiSiteiHikaeTable)
    End Sub

    ''' <summary>
    ''' 2次元バーコードのデータを作成する。
    ''' </summary>
    ''' <returns>作成した2次元バーコード用データ</returns>
    Friend Shared Function CreateCustomerBarcodeValue(ByVal values As Dictionary(Of String, String)) As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Row で示される現レコード印字対象データの追跡番号の支払要否区分を返す
    ''' </summary>
    ''' <param name="row">印字対象データ（レコード）</param>
    Friend Shared Function GetTsuisekiNoPaymentType(ByVal row As DataRow) As TsuisekiNoPaymentType
        ' None is only the starting value. Every branch below replaces it, so the function returns
        ' either Necessary or ExistsWaku.
        Dim result As TsuisekiNoPaymentType = TsuisekiNoPaymentType.None
        ' Null columns become empty strings. For daibiki_sbt and kakitome_security_sbt, an empty
        ' value is treated the same as "0".
        Dim yubinSbt As String = Core.ReplaceNullValueAsString(row("yubin_sbt"), String.Empty)
        Dim daibikiSbt As String = Core.ReplaceNullValueAsString(row("daibiki_sbt"), String.Empty)
        Dim kakitomeSecuritySbt As String = Core.ReplaceNullValueAsString(row("kakitome_security_sbt"), String.Empty)

        'この処理で、支払の要否の区分、及び枠の表示有無を設定する
        If yubinSbt.Equals("0") Then
            ' Payment is needed when yubin_sbt is "0" or "9", or when daibiki_sbt or
            ' kakitome_security_sbt holds any value other than empty or "0". The checks run in
            ' this order and the first match wins; otherwise the result is ExistsWaku.
            result = TsuisekiNoPaymentType.Necessary
        ElseIf yubinSbt.Equals("9") Then
            result = TsuisekiNoPaymentType.Necessary
        ElseIf Not String.IsNullOrEmpty(daibikiSbt) AndAlso Not daibikiSbt.Equals("0") Then
            result = TsuisekiNoPaymentType.Necessary
        ElseIf Not String.IsNullOrEmpty(kakitomeSecuritySbt) AndAlso Not kakitomeSecuritySbt.Equals("0") Then
            result = TsuisekiNoPaymentType.Necessary
        Else
            result = TsuisekiNoPaymentType.ExistsWaku
        End If

        Return result
    End Function

#End Region

End Class

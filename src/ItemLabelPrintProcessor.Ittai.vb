' Builds, for each row of a print table, the numbered ittai_shohin_* columns from the detail lines
' that share its kanri_no, along with the invoice total, the 8% and 10% subtotals and the
' consumption tax. Detail lines first receive a remark from estimate data. They are then sorted so
' that equal lines sit together, folded into one summed line each, and reordered by their smallest
' seq_no. When there are more than ten lines, consecutive rows with the same kanri_no suffix each
' take the next block of ten, using counters kept across loop passes. Rows marked for deletion are
' removed after the loop.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility


Partial Public Class ItemLabelPrintProcessor

    ''' <summary>
    ''' 一体伝票の制御データ作成
    ''' 一体伝票とは
    '''   アグレゲーション対象の伝票グループのことで、
    '''   アグレゲーションキーが一致する伝票のこと　
    '''    対象は、請求書のみ対象です（送り状に対しては行わない）
    ''' 内容説明—
    ''' ・作成データの内容
    '''   帳票出力に必要なデータ（請求書の制御のみ特殊参照）
    ''' ・制御動作
    '''   メモリ上でグルーピングの内容編集　個数により出力判定処理を行う
    '''   請求書の制御は一体伝票にて出力されるキーに関し（アグレッションキーが一致する
    '''   ときに請求書の制御を対象とする）の制御を行う
    ''' </summary>
    ''' <param name="argDT">shohin_cdのデータについての制御されたデータ</param>
    ''' <returns>作成出力データ</returns>
    Private Function IttaiControl(ByVal argDT As DataTable)
        ' Work is done on a copy so argDT keeps its rows, because rows below are changed and some
        ' are removed.
        Dim dt As DataTable = argDT.Copy

        Dim itt_dt As New DataTable
        Dim print_dt As New DataTable
        Dim print_srt_dt As New DataTable
        Dim print_itt_tbl As List(Of Object) = Nothing
        Dim sum_row As DataRow = Nothing
        Dim before_itt_str As String = String.Empty
        Dim dba As DataAccess = Nothing
        ' These three counters define the current block of ten lines. item_cnt*10 is its first
        ' line index, item_record_max - 1 its last, and item_max shifts indices so the block lands
        ' in slots 1 to 10.
        Dim item_record_max As Integer = 20 ' 一体伝票の制御件数10件を超えた場合に作成
        Dim item_max = 0
        Dim item_cnt As Integer = 1


        Dim kanriNoSuffix As Decimal = 0
        Dim kanri_no As String
        Dim prevKanriNoSuffix As Decimal
        Dim kanriNoSuffixText As String
        Dim i As Integer

        Dim TaxRatekbnTbl As Hashtable
        Dim CodeMstDt As DataTable

        Try
            dba = DataAccess.GetInstance


            Dim T070UsrLinMstRow As DataRow = T070UsrLinMst.FindByPrimaryKey()

            ' Maps each trimmed code_no of the tax rate code list to its code_ryaku_nm as a
            ' number, later handed to In_Tax_Calc for the keys "8" and "10". Hashtable.Add throws
            ' ArgumentException if two codes trim to the same text.
            TaxRatekbnTbl = New Hashtable
            '消費税率区分
            CodeMstDt = CodeMaster.GetCodeListAll("消費税率区分")
            For i = 0 To CodeMstDt.Rows.Count - 1
                TaxRatekbnTbl.Add(Utility.Core.ReplaceNullValueAsString(CodeMstDt.Rows(i).Item("code_no"), "").Trim(), Utility.Core.ReplaceNullValueAsLong(CodeMstDt.Rows(i).Item("code_ryaku_nm"), 0))
            Next


            ' Rows are handled in dt order, and the block counters carry over from one pass to the
            ' next, so paging continues only across adjacent rows with the same suffix.
            For i = 0 To dt.Rows.Count - 1
                Dim printRow As DataRow = dt.Rows(i)
                kanri_no = printRow("kanri_no").ToString.Trim '管理№
                ' Single quotes in kanri_no are doubled so the value stays inside the SQL literal.
                Dim strKanriWhere As String = "and kanri_no = '" & kanri_no.Replace("'", "''") & "'"

                ' Mid is 1-based, so the suffix is everything from the ninth character on:
                ' "ABCDEFGH0012" gives "0012", which becomes 12. A kanri_no of eight characters or
                ' fewer gives an empty string, and that or any non-numeric text makes
                ' Convert.ToDecimal throw a FormatException that reaches the caller.
                kanriNoSuffixText = Mid(Utility.Core.ReplaceNullValueAsString(printRow("kanri_no"), String.Empty).Trim, 9)
                kanriNoSuffix = Convert.ToDecimal(kanriNoSuffixText)

                ' The counters restart only when the part of kanri_no from the 9th character
                ' on changes, so consecutive rows with the same suffix share the paging state.
                ' prevKanriNoSuffix is set only for rows that are kept, not for rows marked for
                ' deletion.
                If Decimal.Compare(kanriNoSuffix, prevKanriNoSuffix) <> 0 Then
                    ' prevKanriNoSuffix starts at 0, so a first row whose suffix is 0 skips this
                    ' reset. The counters already hold these starting values in that case.
                    item_record_max = 20 ' 一体伝票の制御件数10件を超えた場合に作成
                    item_max = 0
                    item_cnt = 1
                End If

                '一体伝票対象のデータを取得する
                itt_dt = EntT070WrkTblPriIvc.SelectIttaiPrintData(strKanriWhere)

                ' The added column receives the remark taken from estimate data, and it is part of
                ' both the sort order and the grouping key below.
                itt_dt.Columns.Add("shohin_biko01", GetType(String))

                For n As Integer = 0 To itt_dt.Rows.Count - 1
                    Dim T070TmpRow As DataRow = itt_dt.Rows(n)
                    Dim ShohinCd = SqlHelper.GetSqlCharForString(T070TmpRow("shohin_cd").ToString.Trim)
                    Dim ShohinNm = SqlHelper.GetSqlCharForString(T070TmpRow("shohin_nm").ToString.Trim)
                    ' Estimate rows are matched on kanri_no plus product code and name, each
                    ' turned into an SQL literal by SqlHelper.GetSqlCharForString.
                    Dim strJoken As String = "and kanri_no = '" & kanri_no.Replace("'", "''") & "' and shohin_cd = " & ShohinCd & " and shohin_nm = " & ShohinNm

                    Dim EstimateDT As System.Data.DataTable = Nothing
                    ' When the helper returns an empty string for the code, the condition uses
                    ' shohin_cd is null so lines without a code still find their estimate rows.
                    If ShohinCd = String.Empty Then
                        strJoken = "and kanri_no = '" & kanri_no.Replace("'", "''") & "' and shohin_cd is null and shohin_nm = " & ShohinNm
                    End If
                    EstimateDT = T070DpcPlnTrxBDw.GetT070DpcPlnTrxBDwData(dba, strJoken, "")
                    '見積原価内訳更新
                    For Each Estimaterow As DataRow In EstimateDT.Rows
                        ' Only non-empty remarks overwrite, and each later match replaces an
                        ' earlier one, so the last non-empty shohin_biko01 among the estimate rows
                        ' is kept.
                        If Core.ReplaceNullValueAsString(Estimaterow("shohin_biko01"), String.Empty) <> String.Empty Then
                            T070TmpRow("shohin_biko01") = Estimaterow("shohin_biko01")
                        End If
                    Next
                Next


                '2012.08.30 既にグループ化されているので、クローンを作成、カレントの行と合体させる
                print_dt = itt_dt.Clone()
                ' Clone copies only the schema, so print_dt starts empty with the same columns,
                ' including shohin_biko01.
                itt_dt.AcceptChanges()

                'ソート
                print_itt_tbl = (From row In itt_dt.Rows Order By row.Item("shohin_cd").ToString, row.Item("shohin_nm").ToString, _
                                 row.Item("shohin_tanka").ToString, row.Item("shohin_biko01").ToString, row.Item("tax_rate_kbn").ToString _
                                 Select row).ToList
                ' Group state is reset for every dt row so that a pending group from the previous
                ' kanri_no is never merged into this one.
                sum_row = Nothing
                before_itt_str = String.Empty
                'グルーピング
                Dim seikyugoukei As Integer = 0
                ' The 8% total takes lines coded "8", and the 10% total takes lines coded "10" or
                ' blank. Any other code counts only toward seikyugoukei.
                Dim Zeirituhasu8Goukei As Integer = 0
                Dim Zeirituhasu10Goukei As Integer = 0


                'ソートした内容でグルーピング
                For Each rowData As DataRow In print_itt_tbl

                    ' The key joins the five sort columns, with a blank tax code treated as "10",
                    ' so a blank line and a "10" line of the same product form one group. Because
                    ' a blank sorts just before "10", such lines are adjacent after the sort.
                    Dim _BreakKeyIttai As String = String.Empty

                    '(10%)
                    If Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), "").Trim = "" Then
                        _BreakKeyIttai = rowData.Item("shohin_cd").ToString _
                                   & rowData.Item("shohin_nm").ToString _
                                   & rowData.Item("shohin_tanka").ToString _
                                   & rowData.Item("shohin_biko01").ToString _
                                   & "10"
                    Else
                        _BreakKeyIttai = rowData.Item("shohin_cd").ToString _
                                   & rowData.Item("shohin_nm").ToString _
                                   & rowData.Item("shohin_tanka").ToString _
                                   & rowData.Item("shohin_biko01").ToString _
                                   & rowData.Item("tax_rate_kbn").ToString
                    End If


                    '新商品単位で品数をカウントし入れる
                    If rowData.Item("shohin_cd").ToString.Trim <> String.Empty Then
                        ' A new key flushes the group built so far into print_dt and starts a new
                        ' group with this row. sum_row points at the itt_dt row itself, so later
                        ' sums change that row before ImportRow copies it.
                        If before_itt_str <> _BreakKeyIttai Then
                            If Not sum_row Is Nothing Then
                                print_dt.ImportRow(sum_row)
                            End If
                            before_itt_str = _BreakKeyIttai
                            sum_row = rowData
                        Else
                            If sum_row Is Nothing Then
                                sum_row = rowData
                            End If
                            ' The merged line keeps the smallest seq_no of its members, which
                            ' later sets its position when lines are ordered by seq_no. For
                            ' example, members with 7 and 3 end with 3.
                            If sum_row.Item("seq_no") > Core.ReplaceNullValueAsLong(rowData.Item("seq_no"), 0) Then
                                sum_row.Item("seq_no") = Core.ReplaceNullValueAsLong(rowData.Item("seq_no"), 0)
                            End If
                            sum_row.Item("shohin_cd") = Core.ReplaceNullValueAsString(rowData.Item("shohin_cd"), String.Empty)
                            sum_row.Item("shohin_nm") = Core.ReplaceNullValueAsString(rowData.Item("shohin_nm"), String.Empty)
                            sum_row.Item("shohin_biko01") = Core.ReplaceNullValueAsString(rowData.Item("shohin_biko01"), String.Empty)
                            sum_row.Item("shohin_tanka") = Core.ReplaceNullValueAsLong(rowData.Item("shohin_tanka"), 0)
                            ' Counts and amounts are added with nulls taken as 0. For example, 2
                            ' pieces for 1000 plus 3 pieces for 1500 become 5 pieces for 2500.
                            sum_row.Item("shohin_cnt") = Core.ReplaceNullValueAsLong(sum_row.Item("shohin_cnt"), 0) _
                                                                     + Core.ReplaceNullValueAsLong(rowData.Item("shohin_cnt"), 0)
                            sum_row.Item("shohin_amt") = Core.ReplaceNullValueAsLong(sum_row.Item("shohin_amt"), 0) _
                                                                     + Core.ReplaceNullValueAsLong(rowData.Item("shohin_amt"), 0)

                            ' A blank tax code becomes "10" only when a second line joins the
                            ' group, so a group of one line keeps its code as fetched.
                            If Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), "").Trim = "" Then
                                sum_row.Item("tax_rate_kbn") = "10"
                            Else
                                sum_row.Item("tax_rate_kbn") = Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), String.Empty)
                            End If

                        End If
                    Else
                        '品名=空白データの場合、そのままプリントテーブルにIMPORT
                        sum_row = rowData
                        ' Lines without a code are never merged; each is imported alone with nulls
                        ' replaced by defaults. Order By places a null or empty shohin_cd before
                        ' any non-empty one, so these lines come first while no group is pending,
                        ' and overwriting and then clearing sum_row drops nothing.
                        If sum_row.Item("seq_no") > Core.ReplaceNullValueAsLong(rowData.Item("seq_no"), 0) Then
                            sum_row.Item("seq_no") = Core.ReplaceNullValueAsLong(rowData.Item("seq_no"), 0)
                        End If
                        sum_row.Item("shohin_cd") = Core.ReplaceNullValueAsString(rowData.Item("shohin_cd"), String.Empty)
                        sum_row.Item("shohin_nm") = Core.ReplaceNullValueAsString(rowData.Item("shohin_nm"), String.Empty)
                        sum_row.Item("shohin_biko01") = Core.ReplaceNullValueAsString(rowData.Item("shohin_biko01"), String.Empty)
                        sum_row.Item("shohin_tanka") = Core.ReplaceNullValueAsLong(rowData.Item("shohin_tanka"), 0)
                        sum_row.Item("shohin_cnt") = Core.ReplaceNullValueAsLong(rowData.Item("shohin_cnt"), 0)
                        sum_row.Item("shohin_amt") = Core.ReplaceNullValueAsLong(rowData.Item("shohin_amt"), 0)
                        If Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), "").Trim = "" Then
                            sum_row.Item("tax_rate_kbn") = "10"
                        Else
                            sum_row.Item("tax_rate_kbn") = Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), String.Empty)
                        End If

                        print_dt.ImportRow(sum_row)
                        sum_row = Nothing
                    End If
                    ' ①請求先毎（請求書を対象）に
                    '①-(a)請求書用を編集
                    ' 各データを従来のデータ制御を行った後に合計金額を算定する

                    ' 請求合計
                    seikyugoukei = seikyugoukei + Core.ReplaceNullValueAsLong(rowData.Item("shohin_amt"), 0)

                    ' 軽減税率(8%)合計
                    If Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), "").Trim = "8" Then

                        ' Totals are taken from every fetched line, not from the merged rows, so
                        ' merging never changes them. For example, 1000 at "8", 500 blank and 300
                        ' at "10" give 1800 in total, 1000 at 8% and 800 at 10%.
                        Zeirituhasu8Goukei += Core.ReplaceNullValueAsLong(rowData.Item("shohin_amt"), 0)

                        '標準税率(10%)合計
                    ElseIf Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), "").Trim = "10" Then

                        Zeirituhasu10Goukei += Core.ReplaceNullValueAsLong(rowData.Item("shohin_amt"), 0)

                    ElseIf Core.ReplaceNullValueAsString(rowData.Item("tax_rate_kbn"), "").Trim = "" Then

                        Zeirituhasu10Goukei += Core.ReplaceNullValueAsLong(rowData.Item("shohin_amt"), 0)

                    End If

                Next
                ' The last group has no following key change to flush it, so it is imported here.
                If Not sum_row Is Nothing Then
                    print_dt.ImportRow(sum_row)
                End If

                '一体データの請求先毎のITEM数(請求先も含める)
                print_dt.AcceptChanges()

                print_srt_dt = print_dt.Clone()
                ' Select with a null filter returns every row sorted by seq_no, so printed lines
                ' follow the earliest original line of each group rather than the code sort.
                For Each itt_row As DataRow In print_dt.Select(Nothing, "seq_no ASC")
                    print_srt_dt.ImportRow(itt_row)
                Next

                ' The row is marked for removal when its okurijoprint flag is "0",
                ' m_Ittai_TenOverMeisaiFlg is set, and the grouped lines fit within item_cnt*10.
                ' For example, with item_cnt 1, eight lines give 8 <= 10 and the row is dropped.
                If dt.Rows(i).Item("ittai_okurijoprint_flg") = "0" And LabelPrintService.m_Ittai_TenOverMeisaiFlg AndAlso print_srt_dt.Rows.Count <= item_cnt * 10 Then
                    '20170605 UPD START
                    dt.Rows(i).Item("ittai_okurijoprint_delflg") = "1"
                    '20170605 UPD END
                Else

                    ' AcceptChanges commits every pending change in dt, including delete flags set
                    ' on earlier rows. The rows themselves are removed only after the loop.
                    dt.AcceptChanges()
                    ' When item_cnt_bunshi is 2 or more, no slot is written, but the row still
                    ' gets the totals and tax below.
                    If dt.Rows(i).Item("item_cnt_bunshi") < 2 Then

                        ' Up to ten lines fit in one row: slots 1 to count are filled, and
                        ' ittai_seikyuprint_flg "1" marks that the whole list is on this row.
                        If print_srt_dt.Rows.Count <= 10 Then
                            dt.Rows(i).Item("ittai_seikyuprint_flg") = "1"
                            For j As Integer = 0 To print_srt_dt.Rows.Count - 1
                                Dim drSrt As DataRow = print_srt_dt.Rows(j)
                                ' The format writes at least one digit, so indices 1 to 10 give
                                ' column names ending in 1 to 10, such as ittai_shohin_cd10.
                                dt.Rows(i).Item(String.Format("ittai_shohin_cd{0,1:D1}", j + 1)) = drSrt("shohin_cd")
                                dt.Rows(i).Item(String.Format("ittai_shohin_nm{0,1:D1}", j + 1)) = drSrt("shohin_nm")
                                dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j + 1)) = Core.ReplaceNullValueAsLong(drSrt("shohin_tanka"), 0)
                                ' A zero unit price is stored as DBNull so the slot prints empty
                                ' instead of 0. The amount below follows the same rule.
                                If Not (dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j + 1)) = 0) Then
                                Else
                                    dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j + 1)) = System.DBNull.Value
                                End If
                                dt.Rows(i).Item(String.Format("ittai_shohin_cnt{0,1:D1}", j + 1)) = drSrt("shohin_cnt")
                                dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j + 1)) = Core.ReplaceNullValueAsLong(drSrt("shohin_amt"), 0)
                                If Not (dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j + 1)) = 0) Then
                                Else
                                    dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j + 1)) = System.DBNull.Value
                                End If
                                dt.Rows(i).Item(String.Format("ittai_shohin_biko{0,1:D1}", j + 1)) = drSrt("shohin_biko01")
                                '20170526 ADD START
                                dt.Rows(i).Item(String.Format("ittai_shohin_tax_rate_kbn{0,1:D1}", j + 1)) = drSrt("tax_rate_kbn")
                                ' Lines at tax code "8" get the ★ mark, and all other lines get an
                                ' empty string.
                                If Core.ReplaceNullValueAsString(drSrt("tax_rate_kbn"), "").Trim = "8" Then
                                    dt.Rows(i).Item(String.Format("ittai_shohin_reduced_tax_sign{0,1:D1}", j + 1)) = "★"
                                Else
                                    dt.Rows(i).Item(String.Format("ittai_shohin_reduced_tax_sign{0,1:D1}", j + 1)) = ""
                                End If
                                '20170526 ADD END
                            Next

                        Else

                            ' With more than ten lines and an okurijoprint flag of "1", the row
                            ' shows only the first ten lines, and its flag "0" says the list
                            ' continues elsewhere.
                            If dt.Rows(i).Item("ittai_okurijoprint_flg") = "1" Then
                                dt.Rows(i).Item("ittai_seikyuprint_flg") = "0"
                                For j As Integer = 0 To 9
                                    Dim drSrt As DataRow = print_srt_dt.Rows(j)
                                    dt.Rows(i).Item(String.Format("ittai_shohin_cd{0,1:D1}", j + 1)) = drSrt("shohin_cd")
                                    dt.Rows(i).Item(String.Format("ittai_shohin_nm{0,1:D1}", j + 1)) = drSrt("shohin_nm")
                                    dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j + 1)) = Core.ReplaceNullValueAsLong(drSrt("shohin_tanka"), 0)
                                    If Not (dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j + 1)) = 0) Then
                                    Else
                                        dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j + 1)) = System.DBNull.Value
                                    End If
                                    dt.Rows(i).Item(String.Format("ittai_shohin_cnt{0,1:D1}", j + 1)) = drSrt("shohin_cnt")
                                    dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j + 1)) = Core.ReplaceNullValueAsLong(drSrt("shohin_amt"), 0)
                                    If Not (dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j + 1)) = 0) Then
                                    Else
                                        dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j + 1)) = System.DBNull.Value
                                    End If
                                    dt.Rows(i).Item(String.Format("ittai_shohin_biko{0,1:D1}", j + 1)) = drSrt("shohin_biko01")
                                    '20170526 ADD START
                                    dt.Rows(i).Item(String.Format("ittai_shohin_tax_rate_kbn{0,1:D1}", j + 1)) = drSrt("tax_rate_kbn")
                                    If Core.ReplaceNullValueAsString(drSrt("tax_rate_kbn"), "").Trim = "8" Then
                                        dt.Rows(i).Item(String.Format("ittai_shohin_reduced_tax_sign{0,1:D1}", j + 1)) = "★"
                                    Else
                                        dt.Rows(i).Item(String.Format("ittai_shohin_reduced_tax_sign{0,1:D1}", j + 1)) = ""
                                    End If
                                    '20170526 ADD END
                                Next
                            Else

                                ' Writes the current block. The first pass maps indices 10 to 19
                                ' into slots 1 to 10 (j - 9); after the counters grow, the next
                                ' row with the same suffix maps 20 to 29 (j - 19), and so on.
                                For j As Integer = item_cnt * 10 To item_record_max - 1
                                    ' The flag "1" marks the row that holds the final line. For
                                    ' example, with 23 lines, indices 10 to 19 leave the flag at
                                    ' "0"; the next row takes 20 to 22, sets "1" at index 22 and
                                    ' exits at 23.
                                    If j > print_srt_dt.Rows.Count - 1 Then
                                        dt.Rows(i).Item("ittai_seikyuprint_flg") = "1"
                                        Exit For
                                    End If
                                    If print_srt_dt.Rows.Count - 1 = j Then
                                        dt.Rows(i).Item("ittai_seikyuprint_flg") = "1"
                                    Else
                                        dt.Rows(i).Item("ittai_seikyuprint_flg") = "0"
                                    End If

                                    Dim drSrt As DataRow = print_srt_dt.Rows(j)
                                    dt.Rows(i).Item(String.Format("ittai_shohin_cd{0,1:D1}", j - (9 + item_max))) = drSrt("shohin_cd")
                                    dt.Rows(i).Item(String.Format("ittai_shohin_nm{0,1:D1}", j - (9 + item_max))) = drSrt("shohin_nm")
                                    dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j - (9 + item_max))) = Core.ReplaceNullValueAsLong(drSrt("shohin_tanka"), 0)
                                    If Not (dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j - (9 + item_max))) = 0) Then
                                    Else
                                        dt.Rows(i).Item(String.Format("ittai_shohin_tanka{0,1:D1}", j - (9 + item_max))) = System.DBNull.Value
                                    End If
                                    dt.Rows(i).Item(String.Format("ittai_shohin_cnt{0,1:D1}", j - (9 + item_max))) = drSrt("shohin_cnt")
                                    dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j - (9 + item_max))) = Core.ReplaceNullValueAsLong(drSrt("shohin_amt"), 0)
                                    If Not (dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j - (9 + item_max))) = 0) Then
                                    Else
                                        dt.Rows(i).Item(String.Format("ittai_shohin_kingaku{0,1:D1}", j - (9 + item_max))) = System.DBNull.Value
                                    End If
                                    dt.Rows(i).Item(String.Format("ittai_shohin_biko{0,1:D1}", j - (9 + item_max))) = drSrt("shohin_biko01")
                                    '20170526 ADD START
                                    dt.Rows(i).Item(String.Format("ittai_shohin_tax_rate_kbn{0,1:D1}", j - (9 + item_max))) = drSrt("tax_rate_kbn")
                                    If Core.ReplaceNullValueAsString(drSrt("tax_rate_kbn"), "").Trim = "8" Then
                                        dt.Rows(i).Item(String.Format("ittai_shohin_reduced_tax_sign{0,1:D1}", j - (9 + item_max))) = "★"
                                    Else
                                        dt.Rows(i).Item(String.Format("ittai_shohin_reduced_tax_sign{0,1:D1}", j - (9 + item_max))) = ""
                                    End If
                                    '20170526 ADD END
                                Next
                                ' Moves to the next block of ten for the following row with the
                                ' same suffix. The reset near the top of the loop undoes this when
                                ' the suffix changes.
                                item_record_max = item_record_max + 10
                                item_max = item_max + 10
                                item_cnt = item_cnt + 1

                            End If
                        End If
                    End If
                    ' Totals come from all lines of the kanri_no, so every row that carries part
                    ' of a long list gets the same totals.
                    dt.Rows(i).Item("ittai_seikyugoukei_amt") = seikyugoukei
                    dt.Rows(i).Item("ittai_percent8_goukei_amt") = Zeirituhasu8Goukei
                    dt.Rows(i).Item("ittai_percent10_goukei_amt") = Zeirituhasu10Goukei

                    Dim Zeirituhasu8Calc As Decimal = 0
                    Dim Zeirituhasu10Calc As Decimal = 0

                    '2016.9.20 add
                    If Not TaxRatekbnTbl("8") Is Nothing Then
                        ' If the tax code table has no "8" or "10" entry, the Hashtable indexer
                        ' returns Nothing and that rate's tax stays 0. The calc kind passed to
                        ' In_Tax_Calc comes from the user line master: reduced_tax_calc_kbn for 8%
                        ' and seikyu_tax_calc_kbn for 10%.
                        Zeirituhasu8Calc = Core.In_Tax_Calc(Zeirituhasu8Goukei, TaxRatekbnTbl("8"), Core.ReplaceNullValueAsString(T070UsrLinMstRow("reduced_tax_calc_kbn"), ""))
                    End If
                    '10%-----------
                    If Not TaxRatekbnTbl("10") Is Nothing Then
                        Zeirituhasu10Calc = Core.In_Tax_Calc(Zeirituhasu10Goukei, TaxRatekbnTbl("10"), Core.ReplaceNullValueAsString(T070UsrLinMstRow("seikyu_tax_calc_kbn"), ""))
                    End If

                    ' Tax is computed separately for each rate and then added, rather than
                    ' computed once on the combined total.
                    dt.Rows(i).Item("ittai_seikyushohizei_amt") = Zeirituhasu8Calc + Zeirituhasu10Calc
                    prevKanriNoSuffix = kanriNoSuffix
                    ' Writing "0" overwrites any incoming value, so the removal pass below keeps
                    ' this row.
                    dt.Rows(i).Item("ittai_okurijoprint_delflg") = "0"
                End If

            Next

            ' Removal waits until after the loop because removing inside the index-based loop
            ' would shift dt.Rows. Select returns a separate array, so its rows can be removed
            ' while that array is iterated.
            Dim DelRows() As DataRow = dt.Select("ittai_okurijoprint_delflg = '1'")
            For Each DelRow As DataRow In DelRows
                dt.Rows.Remove(DelRow)
            Next
            dt.AcceptChanges()

            ' The work tables hold only the last row's data, and clearing them leaves dt
            ' unchanged.
            itt_dt.Clear()
            print_dt.Clear()
            print_srt_dt.Clear()

        Catch ex As Exception
            ' Throw without an argument rethrows the same exception with its original stack trace.
            Throw
        End Try

        ' Any exception in the Try is passed to the caller, so only a completed copy is
        ' returned.
        Return dt

    End Function

End Class

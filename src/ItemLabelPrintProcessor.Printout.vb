' Builds the print data for item labels and then prints them. Small shared helpers join columns,
' and they split zip codes, strings and right-aligned numbers into one character per numbered
' column (name_1, name_2 … or name1, name2 …). SetSignValue turns code columns on a print row into
' boolean flag columns. setPrintShohinDataToPrintTable and setCustomizeData2PrintTable copy item
' lines and composed free-text items into the print row. printout then finds the layout file,
' reshapes the data through the LabelPrintService switches, applies printer and font settings,
' runs the report, and either hands it back for preview or prints it.
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z02I01V01

Partial Public Class ItemLabelPrintProcessor

#Region "ヘルパー関数"

#Region "DivideZipCode"

    ''' <summary>
    ''' 複数列の値を連結します。
    ''' </summary>
    ''' <param name="row">連結元のDataRow</param>
    ''' <param name="columnNames">連結する列名</param>
    Private Shared Function ConnectMultiColumnData(ByVal row As DataRow, ByVal ParamArray columnNames As String()) As String
        ' Each column's value has only its trailing spaces trimmed before appending. For example,
        ' "AB  " and " C" give "AB C".
        Dim result As String = String.Empty

        ' Columns are read in argument order. With no names the result stays empty.
        For Each column As String In columnNames
            result &= row(column).ToString().TrimEnd()
        Next

        Return result
    End Function

    ''' <summary>
    ''' 郵便番号の文字列を分割します。
    ''' </summary>
    ''' <param name="row">分割結果を格納するDataRow</param>
    ''' <param name="columnName">格納先列名</param>
    ''' <param name="zipcode">分割対象郵便番号</param>
    Private Shared Sub DivideZipCode(ByVal row As DataRow, ByVal columnName As String, ByVal zipcode As String)
        ' Hyphens are removed first, so "123-4567" becomes "1234567" and fills columnName_1 to
        ' columnName_7. zipcode must not be Nothing, because Replace is called on it directly.
        Dim tmpZipCode As String = zipcode.Replace("-", String.Empty)
        Dim i As Integer = 0

        ' Each digit goes to its own column, numbered from 1.
        For i = 0 To tmpZipCode.Length - 1
            ' A missing target column raises an error that is caught here, so that digit is
            ' skipped and the loop goes on with the next one.
            Try
                row(String.Format("{0}_{1}", columnName, i + 1)) = tmpZipCode.Substring(i, 1)
            Catch
            End Try
        Next
    End Sub

#End Region
#Region "DivideString"

    ''' <summary>
    ''' 文字列を分割します。
    ''' </summary>
    ''' <param name="row">分割結果を格納するDataRow</param>
    ''' <param name="columnName">格納先列名</param>
    ''' <param name="value">変換対象文字列</param>
    ''' <param name="maxLength">変換後の桁数</param>
    ''' <remarks>
    ''' 20120413 上限以上の場合の長さが実行時エラーになるのを修正
    ''' </remarks>
    Private Shared Sub DivideStringData(ByVal row As DataRow, ByVal columnName As String, ByVal value As String, ByVal maxLength As String)

        Dim index As Integer = 0
        Dim key As String
        Dim value_key As String

        ' Every existing position up to maxLength is blanked first. This keeps characters from an
        ' earlier, longer value from staying in the trailing columns. Positions whose column does
        ' not exist are skipped.
        For index = 0 To maxLength - 1
            key = String.Format("{0}_{1}", columnName, index + 1)

            If row.Table.Columns.Contains(key) = True Then
                row(key) = String.Empty
            End If
        Next

        ' Characters past maxLength are dropped. For example, value "ABCDE" with maxLength 3
        ' writes _1="A", _2="B", _3="C".
        For index = 0 To value.Length - 1
            If index >= maxLength Then
                Exit For
            End If

            ' This loop does not check Contains, so the table must have a column for every
            ' position it writes.
            value_key = String.Format("{0}_{1}", columnName, index + 1)
            row(value_key) = value.Substring(index, 1)
        Next
    End Sub

    Private Shared Sub DivideNumberData_Ittai(ByVal row As DataRow, ByVal columnName As String, ByVal value As String, ByVal maxLength As String, ByVal prefixSymbol As String)
        ' Same right-alignment as DivideNumberData, but the result goes through
        ' DivideStringData_Ittai, whose column keys have no underscore.
        value = prefixSymbol & value
        ' PadLeft right-aligns to maxLength with spaces, so prefix "¥" plus "500" with maxLength 6
        ' becomes "  ¥500".
        value = value.PadLeft(maxLength)

        ' Values longer than maxLength keep only their rightmost characters, so the prefix and the
        ' leading digits are the first to go.
        If value.Length > maxLength Then
            value = value.Substring(value.Length - maxLength)
        End If

        DivideStringData_Ittai(row, columnName, value, maxLength)
    End Sub

    Private Shared Sub DivideStringData_Ittai(ByVal row As DataRow, ByVal columnName As String, ByVal value As String, ByVal maxLength As String)

        Dim index As Integer = 0
        Dim key As String
        Dim value_key As String

        ' Keys are columnName directly followed by the position, for example "kin1", "kin2",
        ' unlike the "kin_1" form used by DivideStringData.
        For index = 0 To maxLength - 1
            key = String.Format("{0}{1}", columnName, index + 1)

            If row.Table.Columns.Contains(key) = True Then
                row(key) = String.Empty
            End If
        Next

        ' Like DivideStringData, this writes at most maxLength characters and needs a column for
        ' each position written.
        For index = 0 To value.Length - 1
            If index >= maxLength Then
                Exit For
            End If

            value_key = String.Format("{0}{1}", columnName, index + 1)
            row(value_key) = value.Substring(index, 1)
        Next
    End Sub

#End Region
#Region "DivideNumberData"

    Private Shared Sub DivideNumberData(ByVal row As DataRow, ByVal columnName As String, ByVal value As String, ByVal maxLength As String)
        ' This overload uses no prefix symbol.
        DivideNumberData(row, columnName, value, maxLength, String.Empty)
    End Sub
    Private Shared Sub DivideNumberData(ByVal row As DataRow, ByVal columnName As String, ByVal value As String, ByVal maxLength As String, ByVal prefixSymbol As String)
        value = prefixSymbol & value
        ' The number is right-aligned so that its last digit always lands in column _maxLength.
        ' For example, "1200" with maxLength 6 gives "  1200", and columns _3 to _6 get
        ' "1","2","0","0".
        value = value.PadLeft(maxLength)

        If (value.Length > maxLength) Then
            ' When there is an overflow, the leftmost characters are cut. For example, "1234567"
            ' with maxLength 5 keeps "34567".
            value = value.Substring(value.Length - maxLength)
        End If

        DivideStringData(row, columnName, value, maxLength)
    End Sub

#End Region
#Region "FormatValue"
    ''' <summary>
    ''' Cuts value into consecutive parts of the given lengths and joins them with separator. For
    ''' example, "1234567" with "-" and lengths 3,4 gives "123-4567".
    ''' </summary>
    Private Shared Function FormatValue(ByVal value As String, ByVal separator As String, ByVal ParamArray partLength As Integer()) As String
        Dim tmp As New System.Collections.Generic.List(Of String)
        Dim i As Integer = 0
        For Each p In partLength
            ' A part that runs past the end takes only the remaining text, and no later parts are
            ' made. For example, "12345" with 3,4 gives "123-45", and "123" with 3,4 gives "123-"
            ' because the second part is empty.
            If value.Length < i + p Then
                tmp.Add(value.Substring(i))
                Exit For
            Else
                tmp.Add(value.Substring(i, p))
                i = i + p
            End If
        Next
        ' Characters beyond the sum of the part lengths are dropped. For example, "12345678" with
        ' 3,4 gives "123-4567".
        Return String.Join(separator, tmp.ToArray)
    End Function
#End Region

#End Region

#Region "初期処理"

#Region "印刷対象記録から印字データを作成する"

    ''' <summary>
    ''' 出力対象データの値をセットする
    ''' </summary>
    ''' <param name="dr">Entity.T070DpcPlnTrxRecに対応する印字用DataRow</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SetSignValue(ByVal dr As DataRow)
        ' Each flag is first set to False and set True only when its condition holds, so a row
        ' re-processed with changed codes does not keep stale flags.
        dr("inshi_sign") = False
        '品代金額-消費税額
        Dim price As Decimal = 0
        ' Unparseable amounts count as 0. With payment_amt 33000 and payment_tax 3000, the goods
        ' amount is 30000, so inshi_sign becomes True.
        If Not TryParse(Of Decimal)(dr("payment_amt").ToString(), price) Then
            price = 0
        End If
        Dim tax As Decimal = 0
        If Not TryParse(Of Decimal)(dr("payment_tax").ToString(), tax) Then
            tax = 0
        End If
        Dim shouhinKin As Decimal = price - tax

        If shouhinKin >= 30000 Then
            dr("inshi_sign") = True
        End If

        dr("security_sign") = False
        Dim securityVal As Long = 0
        ' security_amt must parse as a whole number above 0. Decimals or text leave security_sign
        ' False.
        If Not Long.TryParse(dr("security_amt").ToString(), securityVal) Then
            securityVal = 0
        End If
        If securityVal > 0 Then
            dr("security_sign") = True
        End If

        dr("douitsu_sign") = False
        ' This compares the raw column object with the constant, not its ToString, so the match
        ' depends on the column holding the same type as the constant. douitsu_text is only
        ' written when the flag is set.
        If (dr("yupack_douitsu_wari_kbn").Equals(Constants.YUPACK_DOUITSU_WARI_KBN_ARI)) Then
            dr("douitsu_sign") = True
            dr("douitsu_text") = "同一"
        End If

        dr("syuka_sign") = False
        dr("mochikomi_sign") = False
        ' Only one of the carry-in and pickup flags can be set. Any other code leaves both False.
        Select Case (dr("mochikomi_syuka_kbn").ToString())
            Case Constants.SASHIDASHI_KBN_SHUKA
                dr("syuka_sign") = True
            Case Constants.SASHIDASHI_KBN_MOCHIKOMI
                dr("mochikomi_sign") = True
        End Select

        dr("waremono_sign") = False
        If (dr("waremono_kbn").ToString().Equals(Constants.WAREMONO_KBN_ARI)) Then
            dr("waremono_sign") = True
        End If
        dr("namamono_sign") = False
        If (dr("namamono_kbn").ToString().Equals(Constants.NAMAMONO_KBN_ARI)) Then
            dr("namamono_sign") = True
        End If
        dr("binrui_sign") = False
        If (dr("binrui_kbn").ToString().Equals(Constants.BINRUI_KBN_ARI)) Then
            dr("binrui_sign") = True
        End If
        dr("sakasama_ng_sign") = False
        If (dr("sakasama_ng_kbn").ToString().Equals(Constants.SAKASAMA_NG_KBN_ARI)) Then
            dr("sakasama_ng_sign") = True
        End If
        dr("shitadumi_ng_sign") = False
        If (dr("shitadumi_ng_kbn").ToString().Equals(Constants.SHITADUMI_NG_KBN_ARI)) Then
            dr("shitadumi_ng_sign") = True
        End If

        ' notice_sign is set True when a postcard or a mail notice is needed. It is not reset to
        ' False beforehand, so otherwise it keeps the value the row already had.
        If (dr("todokehagaki_kbn").ToString().Equals(Constants.TODOKEHAGAKI_KBN_NECESSITY) OrElse dr("todokemail_kbn").ToString().Equals(Constants.TODOKEMAIL_KBN_NECESSITY)) Then
            dr("notice_sign") = True
        End If

        dr("reizou_sign") = False
        dr("reitou_sign") = False
        ' The none code matches on purpose without setting anything, so both cooling flags stay
        ' False. Unknown codes behave the same way.
        Select Case (dr("horei_sbt").ToString())
            Case Constants.HOREI_SBT_NONE   '冷凍冷蔵無し
            Case Constants.HOREI_SBT_REIZOU
                dr("reizou_sign") = True
            Case Constants.HOREI_SBT_REITOU
                dr("reitou_sign") = True
        End Select

        dr("delivery_time_sign_12_14") = False
        dr("delivery_time_sign_14_16") = False
        dr("delivery_time_sign_16_18") = False
        dr("delivery_time_sign_18_20") = False
        dr("delivery_time_sign_19_21") = False
        dr("delivery_time_sign_20_21") = False
        dr("delivery_time_sign_08_12") = False
        dr("delivery_time_sign_12_17") = False
        dr("delivery_time_sign_17_21") = False
        dr("delivery_time_sign_am") = False
        dr("delivery_time_sign_none") = False
        ' Exactly one delivery time flag is set for a known code. An unrecognised code leaves all
        ' eleven False.
        Select Case (dr("delivery_appoint_time").ToString())
            Case Constants.DELIVERY_TIME_NONE
                dr("delivery_time_sign_none") = True
            Case Constants.DELIVERY_TIME_AM
                dr("delivery_time_sign_am") = True
            Case Constants.DELIVERY_TIME_12_14
                dr("delivery_time_sign_12_14") = True
            Case Constants.DELIVERY_TIME_14_16
                dr("delivery_time_sign_14_16") = True
            Case Constants.DELIVERY_TIME_16_18
                dr("delivery_time_sign_16_18") = True
            Case Constants.DELIVERY_TIME_18_20
                dr("delivery_time_sign_18_20") = True
            Case Constants.DELIVERY_TIME_19_21
                dr("delivery_time_sign_19_21") = True
            Case Constants.DELIVERY_TIME_20_21
                dr("delivery_time_sign_20_21") = True
            Case Constants.DELIVERY_TIME_08_12
                dr("delivery_time_sign_08_12") = True
            Case Constants.DELIVERY_TIME_12_17
                dr("delivery_time_sign_12_17") = True
            Case Constants.DELIVERY_TIME_17_21
                dr("delivery_time_sign_17_21") = True
        End Select

        dr("size_60_sign") = False
        dr("size_80_sign") = False
        dr("size_100_sign") = False
        dr("size_120_sign") = False
        dr("size_140_sign") = False
        dr("size_160_sign") = False
        dr("size_170_sign") = False
        ' Size flags work the same way: at most one is True, and an unknown size_kbn leaves all of
        ' them False.
        Select Case (dr("size_kbn").ToString())
            Case Constants.SIZE_KBN_60
                dr("size_60_sign") = True
            Case Constants.SIZE_KBN_80
                dr("size_80_sign") = True
            Case Constants.SIZE_KBN_100
                dr("size_100_sign") = True
            Case Constants.SIZE_KBN_120
                dr("size_120_sign") = True
            Case Constants.SIZE_KBN_140
                dr("size_140_sign") = True
            Case Constants.SIZE_KBN_160
                dr("size_160_sign") = True
            Case Constants.SIZE_KBN_170
                dr("size_170_sign") = True
        End Select

        dr("play_time_am_sign") = False
        dr("play_time_pm_sign") = False
        dr("boarding_time_am_sign") = False
        dr("boarding_time_pm_sign") = False
        Dim play_hh As Integer = 0
        ' play_hh drives both the play flags and the boarding flags. If it does not parse as an
        ' integer, all four flags stay False.
        If (TryParse(Of Integer)(dr("play_hh").ToString(), play_hh) = True) Then
            Dim leisure_kbn As String = Core.ReplaceNullValueAsString(dr("leisure_kbn"), String.Empty)
            If (leisure_kbn.Equals("1") OrElse leisure_kbn.Equals("2")) Then
                ' Integer division splits the hours. 0 to 11 give 0, so AM, and 12 to 23 give 1 or
                ' more, so PM. For example, 13 \ 12 = 1 gives PM.
                If play_hh \ 12 <= 0 Then
                    dr("play_time_am_sign") = True
                Else
                    dr("play_time_pm_sign") = True
                End If
            End If

            ' Boarding AM/PM is checked independently of leisure_kbn and uses the same play_hh
            ' hour, so both pairs can be set for one row.
            Dim kukoriyo_kbn As String = Core.ReplaceNullValueAsString(dr("kukoriyo_kbn"), String.Empty)
            If (kukoriyo_kbn.Equals("1")) Then
                If play_hh \ 12 <= 0 Then
                    dr("boarding_time_am_sign") = True
                Else
                    dr("boarding_time_pm_sign") = True
                End If
            End If
        End If

        dr("yoyaku_sign") = False
        dr("is_yoyaku_trans") = False
        ' The code is trimmed before comparison, so " 1 " also marks the row as a reservation.
        If (dr("syuka_input_pattern_cd").ToString().Trim().Equals("1")) Then
            dr("yoyaku_sign") = True
            dr("is_yoyaku_trans") = True
        End If
    End Sub
#End Region

#End Region

#Region "後処理"

#Region "印刷対象記録からレポートデータを作成する"

#End Region

#End Region

#Region "印刷処理"

#Region "設定ファイルに基づいて、印字データを作成する"

#Region "関数化した項目をまとめて設定"
#Region "0-05. 商品情報項目をまとめて設定"
    ''' <summary>
    ''' 商品名（複数は、連結して設定）
    ''' </summary>
    ''' <param name="configSet">"420107"設定データ"</param>
    ''' <param name="recdata">"420107"印刷対象データ</param>
    ''' <param name="printrow">"420107"印刷用データ行</param>
    ''' <remarks></remarks>
    Friend Sub setPrintShohinDataToPrintTable(ByVal configSet As DataSet, ByVal recdata As DataTable, ByRef printrow As DataRow)

        ' The number of item slots on the layout comes from the first header row's item_cnt. It
        ' falls back to 1 when the header is empty or the value does not parse.
        Dim shohin_slot_cnt As Integer = 0
        Try
            ' 0.印刷サンプル
            '0-05. 商品情報
            Dim dtHeader As DataTable = configSet.Tables("T070SepDefLdgShtMstHer")
            If dtHeader.Rows.Count > 0 Then
                If (TryParse(Of Integer)(dtHeader.Rows(0)("item_cnt").ToString(), shohin_slot_cnt) = False) Then
                    shohin_slot_cnt = 1
                End If
            Else
                shohin_slot_cnt = 1
            End If

            Dim _row As DataRow
            For i As Integer = 0 To recdata.Rows.Count - 1
                ' Items beyond the slot count are not printed. The last slot may instead carry the
                ' overflow mark set below.
                If i >= shohin_slot_cnt Then
                    Exit For
                End If
                _row = recdata.Rows(i)
                ' With several slots and more items than slots, the last slot shows only "☆" as
                ' its name, to signal that more items exist. For example, 3 slots and 5 items
                ' print items 1 and 2, then "☆" in slot 3.
                If shohin_slot_cnt > 1 AndAlso i + 1 = shohin_slot_cnt AndAlso shohin_slot_cnt < recdata.Rows.Count Then
                    'レイアウトサイズに収まる最後の商品行の場合
                    printrow(String.Format("shohin_nm{0,3:D3}", i + 1)) = "☆"
                    Exit For
                Else
                    ' Column names use a three-digit, zero-padded index, for example shohin_cd001
                    ' for the first item.
                    printrow(String.Format("shohin_cd{0,3:D3}", i + 1)) = _row("shohin_cd")
                    printrow(String.Format("shohin_nm{0,3:D3}", i + 1)) = _row("shohin_nm")

                    If (i = 0 AndAlso shohin_slot_cnt = 1 AndAlso shohin_slot_cnt < recdata.Rows.Count) Then 'レイアウトサイズに収まる最後の商品行の場合(品明細欄総数１行の場合)
                        printrow(String.Format("shohin_nm{0,3:D3}", i + 1)) = _row("shohin_nm").ToString + "　☆"
                    Else
                        printrow(String.Format("shohin_nm{0,3:D3}", i + 1)) = _row("shohin_nm")
                    End If

                    printrow(String.Format("shohin_color{0,3:D3}", i + 1)) = _row("shohin_color")
                    printrow(String.Format("shohin_size_kbn{0,3:D3}", i + 1)) = _row("shohin_size_kbn")
                    printrow(String.Format("shohin_tanka{0,3:D3}", i + 1)) = _row("shohin_tanka")
                    printrow(String.Format("shohin_cnt{0,3:D3}", i + 1)) = _row("shohin_cnt")
                    printrow(String.Format("shohin_amt{0,3:D3}", i + 1)) = _row("shohin_amt")
                    printrow(String.Format("tax_rate_kbn{0,3:D3}", i + 1)) = _row("tax_rate_kbn")

                    ' Tax rate code "8", after trimming, marks the item with "★". Any other or
                    ' null code writes an empty mark so the slot is cleared.
                    If (Core.ReplaceNullValueAsString(_row("tax_rate_kbn"), "").Trim() = "8") Then
                        printrow(String.Format("shohin_reduced_tax_sign{0,3:D3}", i + 1)) = "★"
                    Else
                        printrow(String.Format("shohin_reduced_tax_sign{0,3:D3}", i + 1)) = ""
                    End If

                End If

            Next
        Catch ex As Exception
            ' The error is logged and then rethrown so the caller still sees the failure.
            WriteErrLog.WriteErrLog(ex)
            Throw ex
        End Try

    End Sub
#End Region
#End Region

#Region "任意項目を設定する"
    ''' <summary>
    ''' 任意項目　編集時
    ''' </summary>
    ''' <param name="configSet">設定データ</param>
    ''' <param name="kanriNo">管理番号</param>
    ''' <param name="printrow">"420107"印刷用データ行</param>
    ''' <remarks></remarks>
    Friend Sub setCustomizeData2PrintTable(ByVal configSet As System.Data.DataSet, ByVal kanriNo As String, ByRef printrow As DataRow)
        Dim dtDetail As System.Data.DataTable = configSet.Tables("T070SepDefLdgShtMstBDw")
        ' This first select only gates the method: if no header row has edit_kbn other than '0',
        ' custom items are not edited at all. The variable is reused below for transaction rows.
        Dim drHeader As DataRow() = configSet.Tables("T070SepDefLdgShtMstHer").Select("edit_kbn <> '0'") '37:任意項目　編集します

        If drHeader.Length = 0 Then Exit Sub

        ' Transaction data is loaded once by management number when TrnData is empty, and every
        ' row it returns becomes a candidate. When it is already loaded, it is filtered in memory,
        ' with single quotes in kanriNo doubled for the filter expression.
        If TrnData Is Nothing Then
            Dim WhereStr As String = String.Format("{0} = {1}", "T070DpcPlnTrxHer_1.kanri_no", SqlHelper.GetSqlCharForString(kanriNo))

            'Atomic SELECT実行
            EntT070DpcPlnTrxHer.SelectTransactionData(TrnData, WhereStr)

            drHeader = TrnData.Select

        Else
            drHeader = TrnData.Select("kanri_no = '" & Replace(kanriNo, "'", "''") & "'")
        End If

        If drHeader.Length > 0 Then
            ' Only the first matching transaction row is used as the source of mapped values.
            Dim _row As DataRow = drHeader(0)
            For Each rowDetail As DataRow In dtDetail.Rows
                Dim value As String = String.Empty

                '語句を結合する
                value = value + (getCustomizeData(1, _row, rowDetail))
                If (rowDetail("break_kbn01").ToString().Equals(Constants.BREAK_KBN)) Then value = value + vbCrLf
                value = value + (getCustomizeData(2, _row, rowDetail))
                If (rowDetail("break_kbn02").ToString().Equals(Constants.BREAK_KBN)) Then value = value + vbCrLf
                value = value + (getCustomizeData(3, _row, rowDetail))
                If (rowDetail("break_kbn03").ToString().Equals(Constants.BREAK_KBN)) Then value = value + vbCrLf
                value = value + (getCustomizeData(4, _row, rowDetail))

                'データフィールド
                Dim datafield As String = rowDetail("datafield").ToString()

                ' Blank results are not written, so the data field keeps whatever value the print
                ' row already had.
                If (Not IsNullOrWhiteSpace(value)) Then
                    printrow(datafield) = value
                End If

            Next
        End If


    End Sub

    ''' <param name="configSet">設定データ</param>
    ''' <param name="printrow">"420107"印刷用データ行</param>
    ''' <remarks></remarks>
    Friend Sub Free_Clear(ByVal configSet As DataSet, ByRef printrow As DataRow)
        ' Reads the first header row's edit mode, so the header table must have at least one row.
        ' Only basic and simple modes clear Free01 to Free20. Other modes leave those fields
        ' untouched.
        Dim edit_kbn As String = configSet.Tables("T070SepDefLdgShtMstHer").Rows(0)("edit_kbn").ToString()
        Select Case (edit_kbn)
            Case FilePathUtility.EDIT_KBN_BASIC, FilePathUtility.EDIT_KBN_SIMPLE
                printrow("Free01") = ""
                printrow("Free02") = ""
                printrow("Free03") = ""
                printrow("Free04") = ""
                printrow("Free05") = ""
                printrow("Free06") = ""
                printrow("Free07") = ""
                printrow("Free08") = ""
                printrow("Free09") = ""
                printrow("Free10") = ""
                printrow("Free11") = ""
                printrow("Free12") = ""
                printrow("Free13") = ""
                printrow("Free14") = ""
                printrow("Free15") = ""
                printrow("Free16") = ""
                printrow("Free17") = ""
                printrow("Free18") = ""
                printrow("Free19") = ""
                printrow("Free20") = ""
        End Select
    End Sub
    ''' <summary>
    ''' Builds one piece of a custom item from the idx-th mapping and literal columns of the detail
    ''' row. For example, idx 2 reads item_map_nm02 and item_leteral02.
    ''' </summary>
    Private Function getCustomizeData(ByVal idx As Integer, ByVal row As DataRow, ByVal detailrow As DataRow) As String
        Dim result As String = String.Empty
        Dim map As String = String.Empty
        Dim text As String = String.Empty

        '語句を作成する
        map = detailrow(String.Format("item_map_nm{0,2:D2}", idx)).ToString().Trim().ToLower()
        text = detailrow(String.Format("item_leteral{0,2:D2}", idx)).ToString().Trim()
        ' A mapping takes priority over the literal. If a mapping is given but the column is
        ' absent, the result is empty and the literal is not used.
        If Not IsNullOrWhiteSpace(map) Then
            If row.Table.Columns.Contains(map) Then
                result = row(map).ToString()
            End If
        ElseIf Not IsNullOrWhiteSpace(text) Then
            result = text
        End If

        Return result
    End Function
#End Region

#Region "レポートの印刷時に使用する"
    ''' <summary>
    ''' 印刷処理を実行する.
    ''' </summary>
    Friend Sub printout(ByVal configSet As DataSet, ByVal printdata As DataTable, ByVal isPreview As Boolean, ByVal SkipLabels As Integer, ByRef _Report As CustomReportBase)

        Dim dtHeader As DataTable = configSet.Tables("T070SepDefLdgShtMstHer")

        ' comprint_no is both the report id passed to ReportFactory and a switch: a value
        ' containing '#' forces the detail edit design directory.
        Dim printid As String = dtHeader.Rows(0)("comprint_no").ToString().Trim()

        Dim report As CustomReportBase = Nothing

        Dim edit_design As String = configSet.Tables("T070SepDefLdgShtMstHer").Rows(0)("edit_kbn").ToString()  '編集範囲
        If printid.Split(New Char() {"#"c}).Length > 1 Then
            edit_design = FilePathUtility.EDIT_KBN_DETAIL
        End If

        Dim reportfilename As String = configSet.Tables("T070SepDefLdgShtMstHer").Rows(0)("report_file_nm").ToString()

        ' Two candidate layout folders are built, one per group and one per user. The file name is
        ' the same in both.
        Dim designerDirectory As String = FilePathUtility.GetDesignerFileDirectory(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, edit_design)


        Dim designerDirectory_Userid As String = FilePathUtility.GetDesignerFileDirectory_UserID(SystemContext.ComMemberID, SystemContext.LoginUserID, edit_design)

        Dim UserGroupFilepath = System.IO.Path.Combine(designerDirectory, reportfilename)
        Dim UserIdFilepath = System.IO.Path.Combine(designerDirectory_Userid, reportfilename)
        ' With SQLType 1, a missing layout in both places is an error. Otherwise the group path is
        ' passed on even if the file does not exist.
        If SystemContext.SysInfo.SQLType = 1 Then 'F_SQLTYPE=1の場合init.xmlに指定しているレイアウトが存在しない場合Errorを返す
            If System.IO.File.Exists(UserIdFilepath) = False AndAlso System.IO.File.Exists(UserGroupFilepath) = False Then
                Throw New Exception("E0742019069")
            End If
        End If

        ' A user-specific layout takes precedence over the group layout.
        If (System.IO.File.Exists(UserIdFilepath)) Then
            report = ReportFactory.createReport(printid, UserIdFilepath)
        Else
            report = ReportFactory.createReport(printid, UserGroupFilepath)
        End If

        ' When no report could be created, nothing is printed and _Report is left unchanged.
        If report IsNot Nothing Then

            '連番冊数枚分を自分自身に複写
            If (LabelPrintService.RePrint_Hukusya = True) Then
                ' Duplication runs first, so the copied rows also go through the reshaping steps
                ' below.
                printdata = HukusyaControl(printdata, LabelPrintService.HukusuControl)
            End If

            If (LabelPrintService.m_Ittai = True) Then
                printdata = IttaiControl(printdata)
            End If

            ' With both switches on, IttaiControl runs first and IttaiMtControl is used in place
            ' of IttaiPickControl.
            If LabelPrintService.m_Ittai_mt Then
                printdata = IttaiMtControl(printdata)
            ElseIf LabelPrintService.m_Ittai Then
                printdata = IttaiPickControl(printdata)

            End If

            ' The data source is set before styles and printer settings are applied and before
            ' Run.
            report.DataSource = printdata

            setControlStyle(report, configSet)

            Dim _printArea As Boolean = False

            setPrinterInformation(report, configSet)

            ' Setting master key 41/1 with CONSTANT01 "1" also shows the background image on real
            ' prints. A missing row or null value counts as "0".
            Dim _row As DataRow = Entity.SettingMaster.FindByPrimaryKey("41", "1")
            If _row IsNot Nothing Then
                _printArea = (Core.ReplaceNullValueAsString(_row("CONSTANT01"), "0").Trim.Equals("1"))
            End If

            report.ShowBackgroundImage = isPreview Or _printArea

            report.IsPreview = isPreview
            report.SkipLabels = SkipLabels
            Try
                ' Copies are set after Run succeeds and only for real prints.
                report.Run()

                'プレビュー前に印刷部数を設定しておく
                '********************************************************************
                '印刷物のコピー設定
                '********************************************************************
                If (LabelPrintService.RePrint_Hukusya = True AndAlso isPreview = False) Then
                    report.Document.Printer.PrinterSettings.Copies = LabelPrintService.HukusuMaisu
                End If

            Catch ex As Exception
                ' In preview, a run failure is retried once with an empty printer name. If the
                ' retry also fails, or when printing for real, the error is replaced by an
                ' exception carrying a message code.
                If isPreview Then
                    Try
                        report.Document.Printer.PrinterName = ""
                        report.Run()

                    Catch ex2 As Exception
                        Throw New Exception("E0742019066_0")
                    End Try
                Else
                    Throw New Exception("E0742019066_1")
                End If


            End Try

            ' The caller gets the report back only for preview. Otherwise the document is printed
            ' here and _Report stays Nothing.
            _Report = Nothing
            If isPreview Then
                _Report = report
            Else
                report.Document.Print(False, False, True)
            End If

        End If

    End Sub

#Region "プリンター設定を設定する"

    Private Shared Sub setPrinterInformation(ByVal report As CustomReportBase, ByVal configSet As DataSet)
        Try
            ' Printer settings are applied only when the printer settings table exists and has a
            ' row. Only the first row is used.
            If configSet.Tables.Contains("T070MstPrintrStg") AndAlso configSet.Tables("T070MstPrintrStg").Rows.Count > 0 Then
                Dim printerPropRow As DataRow = configSet.Tables("T070MstPrintrStg").Rows(0)
                Dim printerName As String = printerPropRow("printer_nm").ToString()
                Dim trayNo As Integer = 0
                ' A tray code that does not parse becomes -1, which leaves the paper source
                ' unchanged.
                If Not TryParse(Of Integer)(printerPropRow("tray_cd").ToString(), trayNo) Then
                    trayNo = -1
                End If

                Dim marginTop As Decimal = 0
                Dim marginLeft As Decimal = 0
                ' Margins are stored in tenths and divided by 10 before conversion from
                ' centimetres to inches. For example, yohaku_top 25 becomes 2.5, which is passed
                ' to CmToInch. Unparseable margins become 0.
                If TryParse(Of Decimal)(printerPropRow("yohaku_top").ToString(), marginTop) Then
                    marginTop = marginTop / 10
                Else
                    marginTop = 0
                End If
                If TryParse(Of Decimal)(printerPropRow("yohaku_left").ToString(), marginLeft) Then
                    marginLeft = marginLeft / 10
                Else
                    marginLeft = 0
                End If

                report.Document.Printer.PrinterSettings.PrinterName = printerName
                If trayNo <> -1 Then
                    ' trayNo is used as an index into the printer's paper source list. An index
                    ' out of range fails and ends up in the PrinterSettingException below.
                    report.Document.Printer.DefaultPageSettings.PaperSource = report.Document.Printer.PrinterSettings.PaperSources(trayNo)
                End If

                '位置調整
                report.MarginTop = CustomReportBase.CmToInch(CType(marginTop, Single))
                report.MarginLeft = CustomReportBase.CmToInch(CType(marginLeft, Single))
            End If
        Catch ex As Exception
            ' Any failure in this method, including the tray lookup, is wrapped with a user-facing
            ' message and the original exception as its inner exception.
            Throw New PrinterSettingException("プリンタ設定の取得に失敗しました。選択した送り状のプリンタ設定を確認してください。", ex)
        End Try
    End Sub

#End Region

#Region "文字制御を設定する"
    ''' <summary>
    ''' レポートに文字制御レイアウトを設定する
    ''' </summary>
    ''' <param name="report"></param>
    ''' <param name="configSet">設定データ</param>
    ''' <remarks></remarks>
    Private Shared Sub setControlStyle(ByVal report As DataDynamics.ActiveReports.ActiveReport, ByVal configSet As DataSet)
        ' The detail edit mode is the default when the header table or its first row is missing,
        ' so fonts are only applied when simple mode is explicitly configured.
        Dim editkbn As String = FilePathUtility.EDIT_KBN_DETAIL
        If configSet.Tables.Contains("T070SepDefLdgShtMstHer") Then
            If configSet.Tables("T070SepDefLdgShtMstHer").Rows.Count > 0 Then
                editkbn = configSet.Tables("T070SepDefLdgShtMstHer").Rows(0)("edit_kbn").ToString()
            End If
        End If

        If editkbn.Equals(FilePathUtility.EDIT_KBN_SIMPLE) Then
            If configSet.Tables.Contains("T070SepDefLdgShtMstBDw") Then
                For Each dr As DataRow In configSet.Tables("T070SepDefLdgShtMstBDw").Rows
                    Dim fontName As String = dr("font_nm").ToString()
                    ' font_size must parse as a decimal. A bad value throws, and this method does
                    ' not catch it.
                    Dim fontSize As Decimal = Decimal.Parse(dr("font_size").ToString())
                    Dim fontBold As Boolean = dr("bold_kbn").ToString().Equals("1")
                    Dim fontUnderline As Boolean = dr("underline_kbn").ToString().Equals("1")
                    Dim fontItalic As Boolean = dr("italic_kbn").ToString().Equals("1")

                    Dim font As Font = Nothing
                    ' A font is built only when an installed family has exactly this name.
                    ' Otherwise the controls keep the font set in the layout.
                    If System.Array.Exists(Drawing.FontFamily.Families, Function(obj As Drawing.FontFamily) obj.Name.Equals(fontName)) Then
                        Dim style As FontStyle = FontStyle.Regular
                        If fontBold Then
                            style = style Or FontStyle.Bold
                        End If
                        If fontUnderline Then
                            style = style Or FontStyle.Underline
                        End If
                        If fontItalic Then
                            style = style Or FontStyle.Italic
                        End If
                        font = New Font(fontName, fontSize, style)

                        Dim datafield As String = dr("datafield").ToString()
                        '以下のXMLデータをもとに、合致するデータフィールドのオブジェクトにすべてフォント設定を行う
                        '<Font>
                        '<名称>ＭＳ 明朝</名称>
                        '<サイズ>9</サイズ>
                        '<Bold>false</Bold>
                        '<UnderLine>false</UnderLine>
                        '<Italic>false</Italic>
                        '</Font>
                        'フォントが存在しないものに対しては、フォント設定を行わない

                        For Each section As DataDynamics.ActiveReports.Section In report.Sections
                            ' The font is applied to every TextBox or Label, in every section,
                            ' whose DataField equals the detail row's datafield. Other control
                            ' types are skipped.
                            For Each ctrl As DataDynamics.ActiveReports.ARControl In section.Controls
                                If Not String.IsNullOrEmpty(ctrl.DataField) AndAlso ctrl.DataField.Equals(datafield) Then
                                    If TypeOf ctrl Is DataDynamics.ActiveReports.TextBox Then
                                        CType(ctrl, DataDynamics.ActiveReports.TextBox).Font = font
                                    ElseIf TypeOf ctrl Is DataDynamics.ActiveReports.Label Then
                                        CType(ctrl, DataDynamics.ActiveReports.Label).Font = font
                                    End If
                                End If
                            Next
                        Next
                    End If

                Next
            End If
        End If
    End Sub

#End Region

#End Region

#End Region

#End Region

End Class

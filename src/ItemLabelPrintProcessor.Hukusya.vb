' Returns a copy of a label data table in which whole groups of print fields are cleared, one
' group per character of a six-position flag string. First it counts how many numbered product
' column sets the table holds. It then walks every row and, for each position whose character is
' exactly "1", overwrites that group's columns. Text columns get empty strings, amounts and
' product prices get DBNull, and delivery-time signs get False. The caller's table is left
' untouched except on the short-flag path, which hands back the original object.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Partial Public Class ItemLabelPrintProcessor

#Region "複数違反時に印字有無設定をする"
    ''' <summary>複数違反時に印字有無設定をする</summary>
    ''' <param name="argDT"></param>
    ''' <param name="argCD"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HukusyaControl(ByVal argDT As DataTable, ByVal argCD As String) As Object

        ' A flag string shorter than six characters, after normalization by
        ' Core.ReplaceNullValueAsString, disables all clearing: the input table itself is
        ' returned, not a copy. Characters after the sixth are never read.
        If Core.ReplaceNullValueAsString(argCD, "").Length < 6 Then
            Return argDT
        End If

        Dim wKey As String
        Dim wDT As DataTable
        Dim i As Integer
        Dim wStop As Boolean
        Dim wCnt As Integer

        ' Every change below goes into this copy, so the caller's DataTable keeps its values when
        ' clearing happens.
        wDT = argDT.Copy

        '存在する商品列の数を数える
        i = 0
        wStop = False
        While Not wStop
            ' The format pads the one-based index to three digits, so the probe goes shohin_cd001,
            ' shohin_cd002 and so on.
            wKey = String.Format("shohin_cd{0,3:D3}", i + 1)

            ' Counting stops at the first missing number. With columns 001 to 003 present and 004
            ' absent, the count is 3. A shohin_cd005 after a gap at 004 would not be counted.
            If wDT.Columns.IndexOf(wKey) = -1 Then
                wStop = True
            Else
                i += 1
            End If
        End While
        ' wCnt bounds the product-clearing loop below. Only the shohin_cd columns were probed, so
        ' the other product columns for each counted index must also exist.
        wCnt = i


        ' Each flag position is tested on its own for every row, so any combination of groups can
        ' be cleared in one pass. A character other than "1" at a position, such as "0" or a
        ' space, leaves that group as it is.
        For i = 0 To wDT.Rows.Count - 1

            '1部:差出人 
            If Mid(argCD, 1, 1) = "1" Then
                ' Setting a value by column name on a DataRow throws when the column is absent.
                ' The table must therefore contain every column named in each group whose flag is
                ' "1".
                wDT.Rows(i)("receiver_nm") = String.Empty
                wDT.Rows(i)("receiver_nm_1") = String.Empty
                wDT.Rows(i)("receiver_nm_2") = String.Empty
                wDT.Rows(i)("todoke_keisho_kbn") = String.Empty
                wDT.Rows(i)("todoke_keisho_kbn_nm") = String.Empty
                wDT.Rows(i)("receiver_adr") = String.Empty
                wDT.Rows(i)("receiver_adr_1") = String.Empty
                wDT.Rows(i)("receiver_adr_2") = String.Empty
                wDT.Rows(i)("receiver_adr_3") = String.Empty
                wDT.Rows(i)("receiver_tel") = String.Empty
                wDT.Rows(i)("receiver_zip") = String.Empty
                wDT.Rows(i)("receiver_zip_1") = String.Empty
                wDT.Rows(i)("receiver_zip_2") = String.Empty
                wDT.Rows(i)("receiver_zip_3") = String.Empty
                wDT.Rows(i)("receiver_zip_4") = String.Empty
                wDT.Rows(i)("receiver_zip_5") = String.Empty
                wDT.Rows(i)("receiver_zip_6") = String.Empty
                wDT.Rows(i)("receiver_zip_7") = String.Empty
                wDT.Rows(i)("shiwake_no") = String.Empty
                wDT.Rows(i)("shiwake_no_fmt") = String.Empty
                wDT.Rows(i)("shiwake_no_barcode") = String.Empty

            End If

            '2部:依頼主
            If Mid(argCD, 2, 1) = "1" Then
                wDT.Rows(i)("kokyaku_nm") = String.Empty
                wDT.Rows(i)("kokyaku_nm_1") = String.Empty
                wDT.Rows(i)("kokyaku_nm_2") = String.Empty
                wDT.Rows(i)("goirai_keisho_kbn") = String.Empty
                wDT.Rows(i)("goirai_keisho_kbn_nm") = String.Empty
                wDT.Rows(i)("kokyaku_adr") = String.Empty
                wDT.Rows(i)("kokyaku_adr_1") = String.Empty
                wDT.Rows(i)("kokyaku_adr_2") = String.Empty
                wDT.Rows(i)("kokyaku_adr_3") = String.Empty
                wDT.Rows(i)("kokyaku_tel") = String.Empty
                wDT.Rows(i)("kokyaku_zip") = String.Empty
                wDT.Rows(i)("kokyaku_zip_1") = String.Empty
                wDT.Rows(i)("kokyaku_zip_2") = String.Empty
                wDT.Rows(i)("kokyaku_zip_3") = String.Empty
                wDT.Rows(i)("kokyaku_zip_4") = String.Empty
                wDT.Rows(i)("kokyaku_zip_5") = String.Empty
                wDT.Rows(i)("kokyaku_zip_6") = String.Empty
                wDT.Rows(i)("kokyaku_zip_7") = String.Empty
            End If

            '15部_16部:決済金額等 
            If Mid(argCD, 3, 1) = "1" Then
                ' The amount and tax columns are cleared to DBNull rather than to an empty string,
                ' so they print as no value instead of as zero.
                wDT.Rows(i)("payment_amt") = DBNull.Value
                wDT.Rows(i)("payment_amt_1") = DBNull.Value
                wDT.Rows(i)("payment_amt_2") = DBNull.Value
                wDT.Rows(i)("payment_amt_3") = DBNull.Value
                wDT.Rows(i)("payment_amt_4") = DBNull.Value
                wDT.Rows(i)("payment_amt_5") = DBNull.Value
                wDT.Rows(i)("payment_amt_6") = DBNull.Value
                wDT.Rows(i)("payment_amt_7") = DBNull.Value
                wDT.Rows(i)("payment_taxable_amt") = DBNull.Value
                wDT.Rows(i)("payment_tax") = DBNull.Value
                wDT.Rows(i)("payment_tax_1") = DBNull.Value
                wDT.Rows(i)("payment_tax_2") = DBNull.Value
                wDT.Rows(i)("payment_tax_3") = DBNull.Value
                wDT.Rows(i)("payment_tax_4") = DBNull.Value
                wDT.Rows(i)("payment_tax_5") = DBNull.Value
                wDT.Rows(i)("payment_tax_6") = DBNull.Value
                wDT.Rows(i)("payment_tax_7") = DBNull.Value
                wDT.Rows(i)("payment_stamp_tax") = DBNull.Value
                wDT.Rows(i)("payment_fee") = DBNull.Value

                wDT.Rows(i)("transfar_amt") = DBNull.Value
                wDT.Rows(i)("transfar_amt_1") = DBNull.Value
                wDT.Rows(i)("transfar_amt_2") = DBNull.Value
                wDT.Rows(i)("transfar_amt_3") = DBNull.Value
                wDT.Rows(i)("transfar_amt_4") = DBNull.Value
                wDT.Rows(i)("transfar_amt_5") = DBNull.Value
                wDT.Rows(i)("transfar_amt_6") = DBNull.Value
                wDT.Rows(i)("transfar_amt_7") = DBNull.Value
            End If

            '20部:添付データ
            If Mid(argCD, 4, 1) = "1" Then
                ' Runs from 1 to the counted slot count. With a count of 0 the loop does nothing,
                ' and the fourth flag has no effect.
                For j As Integer = 1 To wCnt
                    wDT.Rows(i)(String.Format("shohin_cd{0,3:D3}", j)) = String.Empty
                    wDT.Rows(i)(String.Format("shohin_nm{0,3:D3}", j)) = String.Empty
                    wDT.Rows(i)(String.Format("shohin_color{0,3:D3}", j)) = String.Empty
                    wDT.Rows(i)(String.Format("shohin_size_kbn{0,3:D3}", j)) = String.Empty
                    ' Unit price, quantity and line amount are nulled, matching the amount
                    ' handling above, while the code, name, colour, size and tax fields are
                    ' blanked as text.
                    wDT.Rows(i)(String.Format("shohin_tanka{0,3:D3}", j)) = DBNull.Value
                    wDT.Rows(i)(String.Format("shohin_cnt{0,3:D3}", j)) = DBNull.Value
                    wDT.Rows(i)(String.Format("shohin_amt{0,3:D3}", j)) = DBNull.Value
                    wDT.Rows(i)(String.Format("tax_rate_kbn{0,3:D3}", j)) = String.Empty
                    wDT.Rows(i)(String.Format("shohin_reduced_tax_sign{0,3:D3}", j)) = String.Empty
                Next
            End If

            '10部:記事欄 
            If Mid(argCD, 5, 1) = "1" Then
                wDT.Rows(i)("kiji_nm_1") = String.Empty
                wDT.Rows(i)("kiji_nm_2") = String.Empty
            End If

            '11部:配達時間帯指定  
            If Mid(argCD, 6, 1) = "1" Then
                ' The time-slot signs are booleans, so they are reset to False rather than
                ' emptied. As a result, no slot stays marked.
                wDT.Rows(i)("delivery_time_sign_12_14") = False
                wDT.Rows(i)("delivery_time_sign_14_16") = False
                wDT.Rows(i)("delivery_time_sign_16_18") = False
                wDT.Rows(i)("delivery_time_sign_18_20") = False
                wDT.Rows(i)("delivery_time_sign_19_21") = False
                wDT.Rows(i)("delivery_time_sign_20_21") = False
                wDT.Rows(i)("delivery_time_sign_08_12") = False
                wDT.Rows(i)("delivery_time_sign_12_17") = False
                wDT.Rows(i)("delivery_time_sign_17_21") = False
                wDT.Rows(i)("delivery_time_sign_am") = False
                wDT.Rows(i)("delivery_time_sign_none") = False
                ' The appointed date is cleared in every derived form along with the raw value, so
                ' no partial date is left on the label.
                wDT.Rows(i)("delivery_appoint_ymd") = String.Empty
                wDT.Rows(i)("delivery_appoint_ymd_year") = String.Empty
                wDT.Rows(i)("delivery_appoint_ymd_month") = String.Empty
                wDT.Rows(i)("delivery_appoint_ymd_day") = String.Empty
                wDT.Rows(i)("delivery_appoint_ymd_dow") = String.Empty
                wDT.Rows(i)("delivery_appoint_ymd_mmdd") = String.Empty
                wDT.Rows(i)("delivery_appoint_ymd_mmdd_Kakko") = String.Empty
                wDT.Rows(i)("delivery_appoint_time") = String.Empty
                wDT.Rows(i)("delivery_appoint_time_nm") = String.Empty

                '伝票はあえて届け先郵便局を残す
            End If
        Next

        ' Rows are changed in place within the copy, so the row count and column layout match the
        ' input.
        Return wDT

    End Function
#End Region

End Class

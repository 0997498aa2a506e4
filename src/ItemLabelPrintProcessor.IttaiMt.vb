' Builds print data for the integrated mobile slip on a copy of the caller's table, so the input
' table is left as it was. IttaiMtControl sends each row down one of three paths. Rows with
' item_cnt_bunshi of 2 or more have their print flags turned off. Rows whose shipping label prints
' get amounts, a customer code, OCR text and barcode values, drawn from the login user's network
' settings row and from QRCodeValueBuilder. Other rows get the slip flag off and the unusable-form
' message. IttaiPickControl applies only the split check, and SetlblSeikyuAmn works out the tax
' share of a total from the first excise-rate row and a rounding mode.
Imports Byd
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

#Region "※※※※※ クラス定義 ※※※※※"
''' <summary>
''' QR2024対応
''' </summary>
''' <remarks></remarks>
Partial Public Class ItemLabelPrintProcessor

#Region "戻し関係のメソッド"
    ''' <summary>'
    ''' 一体型 モバイル通常郵便引受票 戻し処理
    ''' </summary>
    ''' <param name="argDT">呼出し元のデータセット</param>
    ''' <returns>戻しデータセット</returns>
    ''' <remarks>
    ''' ・印字データを作成します。
    '''</remarks>
    Private Function IttaiMtControl(ByVal argDT As DataTable)

        'データセットのコピー
        Dim strcRetDT As DataTable = argDT.Copy

        'レイヤの設定
        Dim Layer As DataAccess = Nothing

        ' Any exception ends processing and is passed to the caller.
        Try
            'レイヤの設定
            Layer = DataAccess.GetInstance()

            ' This message ("this form cannot be used") goes into mt_hyojisya_nm on split rows and
            ' on rows whose shipping label is not printed, so the slip shows it instead of a post
            ' office name.
            Dim strHyojisyaNm As String = "「この用紙は使用できません。」"

            ' Rows are changed in place and none are added or removed, so the upper bound taken at
            ' loop start stays valid.
            For intIdx As Integer = 0 To strcRetDT.Rows.Count - 1

                ' 2分私に場合、モバイル通常は出さない
                If strcRetDT.Rows(intIdx).Item("item_cnt_bunshi") >= 2 Then
                    strcRetDT.Rows(intIdx).Item("ittai_mtprint_flg") = "0"
                    ' エラー時に表示する文言に置き換え。
                    strcRetDT.Rows(intIdx).Item("mt_hyojisya_nm") = strHyojisyaNm
                    ' The Continue below skips all amount handling, so a split row keeps the ittai
                    ' amounts it had in the caller's table.
                    strcRetDT.Rows(intIdx).Item("ittai_seikyuprint_flg") = "0" '印字しない
                    Continue For
                End If

                ' drTarget is the same row object as strcRetDT.Rows(intIdx), so whatever
                ' DivideNumberData_Ittai writes lands in the returned copy.
                Dim drTarget As DataRow = strcRetDT.Rows(intIdx)

                    Dim intOutAmt As Integer = 0
                    Dim intOutShouhizei As Integer = 0

                    ' A null becomes 0, and the Long result is narrowed to Integer, so both
                    ' amounts must fit the Integer range.
                    intOutAmt = Utility.Core.ReplaceNullValueAsLong(strcRetDT.Rows(intIdx).Item("ittai_seikyugoukei_amt"), 0)
                    intOutShouhizei = Utility.Core.ReplaceNullValueAsLong(strcRetDT.Rows(intIdx).Item("ittai_seikyushohizei_amt"), 0)

                    ' The slip is printed only when the shipping label (ittai_okurijoprint_flg) is
                    ' printed. Both branches write the same three ittai amounts.
                    If strcRetDT.Rows(intIdx).Item("ittai_okurijoprint_flg") = "1" Then

                        'モバイル通常郵便引受票は、送り状と同内容
                        strcRetDT.Rows(intIdx).Item("ittai_mtprint_flg") = "1"
                        ' mt_seikyugoukei_amt must be set before the next call because its text is
                        ' what DivideNumberData_Ittai receives, together with the column name, "7"
                        ' and an empty string.
                        strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt") = intOutAmt
                        DivideNumberData_Ittai(
                                                drTarget _
                                               , "mt_seikyugoukei_amt" _
                                               , strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt").ToString() _
                                               , "7" _
                                               , String.Empty
                                            )
                        strcRetDT.Rows(intIdx).Item("mt_seikyusyohizei_amt") = intOutShouhizei
                        ' PadRight fills to 17 characters and never shortens; for example,
                        ' tracking_no "123456789012" becomes "12345678901200000". The overrides
                        ' further down may replace this value.
                        strcRetDT.Rows(intIdx).Item("mt_okyakusama_cd") = strcRetDT.Rows(intIdx).Item("tracking_no").ToString.PadRight(17, "0")

                        '税抜請求金額の設定
                        strcRetDT.Rows(intIdx).Item("ittai_seikyusyokei_amt") = intOutAmt
                        '税込請求金額の設定
                        strcRetDT.Rows(intIdx).Item("ittai_seikyugoukei_amt") = intOutAmt
                        '消費税額の設定
                        strcRetDT.Rows(intIdx).Item("ittai_seikyushohizei_amt") = intOutShouhizei

                        '2014/03/26 郵便事業個別不具合対応 START
                        Dim ShitharaiEntCd As String = String.Empty
                        Dim ShitharaiKanriCd As String = String.Empty
                        ' "999999" stays as the deadline when no settings row matches or
                        ' shiharai_kigen_flg is not "1"; otherwise it is NowDate plus
                        ' shiharai_kigen days in yyMMdd form, and a null kigen gives today's date.
                        Dim KokkoEndDate As String = "999999"
                        Dim NowDate As DateTime = SqlHelper.GetNowDateTime()
                        Dim shiharai_kigen As Integer = 0
                        Dim tracking_kokyaku_cd As String = String.Empty
                        Dim HyojisyaNm As String = String.Empty
                        Dim OkyakuTrackingTel As String = String.Empty
                        'ログインユーザID
                        Dim LoginUserID As String = SystemContext.LoginUserID
                        'ネットワーク設定マスターDT
                        Dim DtUserLinMstData As DataTable = Nothing
                        'ネットワーク設定マスターDTDataRow()
                        Dim DrUserLinMstData() As DataRow = Nothing

                        'ネットワーク設定マスタより①契約事業所コード・料金別納管理コードを取得
                        DtUserLinMstData = Entity.T070UsrLinMst.GetUserLinMstData()
                        ' Quotes in the user ID are doubled so they cannot break the Select filter
                        ' expression. Only the first matching row is read, and with no match the
                        ' codes, name and phone number stay empty.
                        DrUserLinMstData = DtUserLinMstData.Select("login_user_id = '" & Replace(LoginUserID, "'", "''") & "'")
                        If DrUserLinMstData.Length > 0 Then

                            '請求人払込ント事業所コード
                            ShitharaiEntCd = Utility.Core.ReplaceNullValueAsString(DrUserLinMstData(0).Item("haraikomi_ent_cd"), String.Empty)
                            '払込取扱票包括委託者コード
                            ShitharaiKanriCd = Utility.Core.ReplaceNullValueAsString(DrUserLinMstData(0).Item("haraikomi_kanri_cd"), String.Empty)
                            '表示者郵便局名
                            HyojisyaNm = Utility.Core.ReplaceNullValueAsString(DrUserLinMstData(0).Item("hyojisya_nm"), String.Empty)
                            'お問い合わせ先電話番号
                            OkyakuTrackingTel = Utility.Core.ReplaceNullValueAsString(DrUserLinMstData(0).Item("okyaku_tracking_tel"), String.Empty)

                            '有効期間FLG
                            If Utility.Core.ReplaceNullValueAsString(DrUserLinMstData(0).Item("shiharai_kigen_flg"), String.Empty).Equals("1") Then
                                '支払期間
                                shiharai_kigen = Utility.Core.ReplaceNullValueAsLong(DrUserLinMstData(0).Item("shiharai_kigen"), 0)
                                '標準日数
                                KokkoEndDate = NowDate.AddDays(1 * shiharai_kigen).ToString("yyMMdd")

                            End If

                        End If

                        ' This exact kanri_no replaces the padded code from above with a fixed
                        ' 17-character value; the order matters because the padding step writes
                        ' first.
                        If strcRetDT.Rows(intIdx).Item("kanri_no") = "MemberID9999999999999999" Then
                            strcRetDT.Rows(intIdx).Item("mt_okyakusama_cd") = "99999999999900000"
                        End If

                        '送り状表示者郵便局名項目に設定
                        strcRetDT.Rows(intIdx).Item("mt_hyojisya_nm") = HyojisyaNm
                        'お問い合わせ先電話番号項目に設定
                        strcRetDT.Rows(intIdx).Item("mt_okyaku_tracking_tel") = OkyakuTrackingTel

                        '顧客コードにトラッキングNoとX入力された場合、トラッキングNo=顧客コードに値が入っており
                        'X前提で999999999999にセットされているためMobileでも999999999999とセットし
                        '送り状では999999999999を999999-9999-9999-9と変換し表示していただいている

                        '送り状MOBILEで全て連結項目チェック処理追加
                        If strcRetDT.Rows(intIdx).Item("tracking_no") = "XXXXXXXXXXXX" Then
                            ' A tracking_no of twelve X's sends twelve nines to the OCR and
                            ' barcode builders and sets the same fixed customer code as the
                            ' kanri_no case.
                            tracking_kokyaku_cd = "999999999999"
                            strcRetDT.Rows(intIdx).Item("mt_okyakusama_cd") = "99999999999900000"
                        Else
                            ' Any other tracking_no goes to the builders unchanged, not the
                            ' 17-character padded form.
                            tracking_kokyaku_cd = strcRetDT.Rows(intIdx).Item("tracking_no")
                        End If

                        ' The code reads these two values only after GetDSKOCRCode returns True.
                        Dim tmpOCR1 As String = String.Empty
                        Dim tmpOCR2 As String = String.Empty

                        '2014/03/26 郵便事業個別不具合対応 END

                        '--------------------
                        ' ＯＣＲコードの編集
                        '-------------------- 
                        If QRCodeValueBuilder.GetDSKOCRCode( _
                                                             ShitharaiEntCd _
                                                             , ShitharaiKanriCd _
                                                             , tracking_kokyaku_cd _
                                                             , intOutAmt _
                                                             , tmpOCR1 _
                                                             , tmpOCR2 _
                                                        ) Then

                            ' If GetDSKOCRCode returns False, the OCR, barcode and test-value
                            ' steps are all skipped, so those columns keep their copied values
                            ' while ittai_mtprint_flg stays "1".
                            strcRetDT.Rows(intIdx).Item("mt_ocr_cd1") = tmpOCR1
                            strcRetDT.Rows(intIdx).Item("mt_ocr_cd2") = tmpOCR2

                            '--------------------
                            ' バーコード値の編集
                            '-------------------- 
                            Dim tmpBarCode1 As String = String.Empty
                            ' The barcode builder gets both the total and the total minus tax; for
                            ' example, a total of 1100 with tax of 100 passes 1100 and 1000.
                            Dim tmpBarCode2 As String = String.Empty
                            Dim tmpBarCode3 As String = String.Empty
                            ' 2013/04/02 郵便事業送り状改修
                            Dim tmpGokeiMinusGokeishouhizei As Integer = intOutAmt - intOutShouhizei
                            ' 2013/04/02 郵便事業送り状改修
                            tmpBarCode1 = QRCodeValueBuilder.GetDSKBarCode( _
                                                                  ShitharaiEntCd _
                                                                  , tracking_kokyaku_cd _
                                                                  , KokkoEndDate _
                                                                  , intOutAmt _
                                                                  , tmpGokeiMinusGokeishouhizei _
                                                                  , tmpBarCode2 _
                                                                  , tmpBarCode3 _
                                                           )

                            ' The return value fills the barcode column, and the last two
                            ' arguments fill the two printed barcode strings.
                            strcRetDT.Rows(intIdx).Item("mt_ryokinsyunou_barcd") = tmpBarCode1
                            strcRetDT.Rows(intIdx).Item("mt_ryokinsyunou_barstring1") = tmpBarCode2
                            strcRetDT.Rows(intIdx).Item("mt_ryokinsyunou_barstring2") = tmpBarCode3

                            ' When this shared flag is True, fixed sample values overwrite the
                            ' fields just computed. This happens only on rows whose OCR call
                            ' succeeded.
                            If ShippingLabelPrintForm.OcrCopyTestFlg = True Then
                                strcRetDT.Rows(intIdx).Item("mt_ocr_cd1") = "123456789012345678901234567890123456789"
                                strcRetDT.Rows(intIdx).Item("mt_ocr_cd2") = "12345678901234567890123456789012345678901234"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt") = "1234567"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt1") = "1"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt2") = "2"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt3") = "3"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt4") = "4"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt5") = "5"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt6") = "6"
                                strcRetDT.Rows(intIdx).Item("mt_seikyugoukei_amt7") = "7"
                                strcRetDT.Rows(intIdx).Item("mt_ryokinsyunou_barcd") = "99999"
                                strcRetDT.Rows(intIdx).Item("mt_ryokinsyunou_barstring1") = "(01)012345-0123456789012345678901"
                                strcRetDT.Rows(intIdx).Item("mt_ryokinsyunou_barstring2") = "012345-6-789012-3"
                                strcRetDT.Rows(intIdx).Item("mt_okyakusama_cd") = "01234567890123456"
                                strcRetDT.Rows(intIdx).Item("mt_seikyusyohizei_amt") = "98765"
                            End If
                        End If
                    Else
                        'モバイル通常郵便引受票は印刷しない
                        strcRetDT.Rows(intIdx).Item("ittai_mtprint_flg") = "0"
                        '税抜請求金額の設定
                        strcRetDT.Rows(intIdx).Item("ittai_seikyusyokei_amt") = intOutAmt
                        '税込請求金額の設定
                        strcRetDT.Rows(intIdx).Item("ittai_seikyugoukei_amt") = intOutAmt
                        '消費税額の設定
                        strcRetDT.Rows(intIdx).Item("ittai_seikyushohizei_amt") = intOutShouhizei
                        ' エラー時に表示する文言に置き換え。
                        strcRetDT.Rows(intIdx).Item("mt_hyojisya_nm") = strHyojisyaNm
                    End If
            Next
            ' AcceptChanges marks every row of the copy Unchanged, so a caller checking RowState
            ' sees none of the edits above as pending.
            strcRetDT.AcceptChanges()
        Catch ex As Exception
            ' A bare Throw rethrows the exception with its original stack trace, and no copy is
            ' returned.
            Throw
        End Try

        ' The copy is returned even when no row was changed, including for an empty table.
        Return strcRetDT

    End Function


    ''' <summary>
    ''' 一体型 モバイル通常郵便引受票 引受処理
    ''' </summary>
    ''' <param name="argDT">呼出し元のデータセット</param>
    ''' <returns>戻しデータセット</returns>
    ''' <remarks>
    ''' ・印字データを作成します。
    '''</remarks>
    Private Function IttaiPickControl(ByVal argDT As DataTable)

        'データセットのコピー
        Dim strcRetDT As DataTable = argDT.Copy

        'レイヤの設定
        Dim Layer As DataAccess = Nothing

        ' As in IttaiMtControl, any exception is rethrown unchanged to the caller.
        Try
            'レイヤの設定
            Layer = DataAccess.GetInstance()

            For intIdx As Integer = 0 To strcRetDT.Rows.Count - 1

                ' 2分私に場合、モバイル通常は出さない
                If strcRetDT.Rows(intIdx).Item("item_cnt_bunshi") >= 2 Then
                    ' Only split rows are touched; every other row is returned exactly as it was
                    ' in the caller's table.
                    strcRetDT.Rows(intIdx).Item("ittai_seikyuprint_flg") = "0" '印字しない
                    Continue For
                End If

            Next


            ' AcceptChanges leaves every row of the returned copy in the Unchanged state.
            strcRetDT.AcceptChanges()
        Catch ex As Exception
            Throw
        End Try

        Return strcRetDT

    End Function

#End Region

#Region "請求額計算メソッド"
    ''' <summary>
    ''' 請求金額の算出
    ''' </summary>
    ''' <param name="trnNimotsu_amn"></param>
    ''' <param name="Shizai_amn"></param>
    ''' <param name="seikyu_tax_kbn"></param>
    ''' <param name="seikyu_tax_calc_kbn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetlblSeikyuAmn(ByVal trnNimotsu_amn As Integer, ByVal Shizai_amn As Integer, ByVal seikyu_tax_kbn As String, ByVal seikyu_tax_calc_kbn As String) As Integer

        ' Only row 0 of the rate table is used. If the table is empty, the method returns 0
        ' without reading the pod settings.
        Dim taxRateTable As DataTable = Entity.T021ExciseRate.GetTaxRate
        Dim result As Integer = 0

        If taxRateTable.Rows.Count > 0 Then

            Dim podStgTable As DataTable

            Dim taxAmn As Decimal
            ' The stored rate is multiplied by 100, so a stored 0.1 becomes 10 and the divisor
            ' becomes 110.
            Dim taxRatePercent As Decimal
            Dim totalAmn As Decimal

            'このメソッドはMBのユーティルコントロールに記載が無く、独自個別対応のFNCロジックです。

            '消費税増税対応
            'ユーティルに移植した方のコードに合わせるためDBHelper.GetDecimalを使用します。
            taxRatePercent = DBHelper.GetDecimal(taxRateTable.Rows(0)("CspTaxRat")) * 100

            ' taxAmn starts as Shizai_amn. That value is returned unchanged when the calc kbn
            ' is not "0" to "3", or when it is "3" with tax kbn "1".
            totalAmn = DBHelper.GetInt(trnNimotsu_amn)
            taxAmn = DBHelper.GetDecimal(Shizai_amn)

            ' Only whether this table has rows matters here; none of its values are read.
            podStgTable = Entity.T070PodStg.GetPodStgList

            If podStgTable.Rows.Count > 0 Then
                '画面の「税込請求額」か「消費税額」の選択を判定
                ' Rate 10 gives taxRatePercent 10. A tax-included 1000 then carries 1000*10/110 =
                ' 90.909 tax: "0" gives 90, "1" gives 91, "2" gives 91. Int floors toward
                ' negative infinity, so a negative total moves down, not toward zero.
                If seikyu_tax_calc_kbn = "0" Then
                    '消費税計算特例：切り捨て
                    taxAmn = Int(totalAmn * taxRatePercent / (100 + taxRatePercent))
                End If
                ' Adding 0.5 before Int rounds halves up; for example, 45.5 becomes 46 and 45.4
                ' becomes 45.
                If seikyu_tax_calc_kbn = "1" Then
                    '消費税計算特例：四捨五入
                    taxAmn = Int(totalAmn * taxRatePercent / (100 + taxRatePercent) + 0.5D)
                End If
                ' Adding 0.999 rounds up only fractions above 0.001; for example, 90.0005 plus
                ' 0.999 is 90.9995, which Int floors to 90.
                If seikyu_tax_calc_kbn = "2" Then
                    '消費税計算特例：切り上げ
                    taxAmn = Int(totalAmn * taxRatePercent / (100 + taxRatePercent) + 0.999D)
                End If
                ' General taxation (any tax kbn other than "1") forces the tax to 0, while
                ' simplified taxation keeps Shizai_amn as it was passed in.
                If seikyu_tax_calc_kbn = "3" Then
                    '消費税計算特例：課税区分による
                    If seikyu_tax_kbn = "1" Then
                        '簡易課税
                    Else
                        '一般課税
                        taxAmn = 0
                    End If
                End If
            Else
                ' With no pod settings rows the tax is 0, whatever the calc kbn.
                taxAmn = 0
            End If


            ' The value returned is the tax share worked out above, not the billed total.
            ' Decimal taxAmn already holds a whole number here, so the conversion only changes
            ' the type.
            result = Convert.ToInt32(taxAmn)

        End If

        ' This returns 0 when no rate row exists; otherwise it returns the converted tax amount.
        Return result

    End Function

#End Region

End Class

#End Region

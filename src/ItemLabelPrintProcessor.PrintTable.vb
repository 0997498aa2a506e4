' Builds the empty column layout of the label print data table and returns it with no rows. The
' shared schema in _baseTable is built on the first call only and reused afterward. Each call
' clones that schema, so columns added later in the call land on the copy and never on the cached
' table. The number of product detail column groups comes from item_cnt in the first row of the
' T070SepDefLdgShtMstHer table in configSet, falling back to 1; ten fixed groups and the totals
' follow. Callers fill rows using these exact column names and types.
Partial Public Class ItemLabelPrintProcessor

    ''' <summary>
    ''' 印刷データテーブルを作成します。
    ''' </summary>
    ''' <param name="configSet">ＤＢ検索結果の印刷定義情報</param>
    ''' <returns>印刷データテーブル</returns>
    Friend Shared Function createPrintTable(ByVal configSet As DataSet) As DataTable
        ' Starts as Nothing and is only ever assigned the clone below, so the value returned is
        ' always a fresh table for this call and never the shared _baseTable itself.
        Dim newTable As DataTable = Nothing
        ' ベース印刷テーブル作成
        If _baseTable Is Nothing Then
            ' This block runs only while _baseTable is Nothing, and every later call skips it, so
            ' a column added here appears in every table the method returns from then on. Columns
            ' are added one at a time, so their ordinal positions follow this sequence, and the
            ' clone below keeps that order.
            _baseTable = New DataTable
            ' 金額
            _baseTable.Columns.Add("amt", GetType(Integer))
            ' 受取人カナ氏名
            _baseTable.Columns.Add("receiver_kn", GetType(String))
            ' receiver_kn_1 and receiver_kn_2 are separate String columns beside receiver_kn. This
            ' method only declares them, so code that fills them must use these exact names, and
            ' nothing here links their values to receiver_kn.
            _baseTable.Columns.Add("receiver_kn_1", GetType(String))
            _baseTable.Columns.Add("receiver_kn_2", GetType(String))
            ' 通知欄の：（チェック欄）
            _baseTable.Columns.Add("notice_sign", GetType(Boolean))
            ' 出荷明細書の：（チェック欄）
            _baseTable.Columns.Add("syuka_sign", GetType(Boolean))
            ' 生物の：（チェック欄）
            _baseTable.Columns.Add("namamono_sign", GetType(Boolean))
            ' 便類の：（チェック欄）
            _baseTable.Columns.Add("binrui_sign", GetType(Boolean))
            ' 荷札枚数分子
            _baseTable.Columns.Add("nifuda_cnt_bunshi", GetType(String))
            ' ヘルプデスク電話番号　※印字させる元電話番号は元ヘッダ：お問合せ電話番号
            _baseTable.Columns.Add("helpdesk_tel", GetType(String))
            ' 持込の：（チェック欄）
            _baseTable.Columns.Add("mochikomi_sign", GetType(Boolean))
            ' 積み卸し厳禁の：（チェック欄）
            _baseTable.Columns.Add("shitadumi_ng_sign", GetType(Boolean))
            ' 割れ物の：（チェック欄）
            _baseTable.Columns.Add("waremono_sign", GetType(Boolean))
            ' 逆さま厳禁の：（チェック欄）
            _baseTable.Columns.Add("sakasama_ng_sign", GetType(Boolean))
            ' 斜めガイドの上段文字列と下段文字列
            _baseTable.Columns.Add("leteral1", GetType(String))
            ' leteral2 through leteral10 continue leteral1, giving ten String columns in all. The
            ' spelling leteral is part of each column name, so lookups must use it exactly as
            ' written.
            _baseTable.Columns.Add("leteral2", GetType(String))
            _baseTable.Columns.Add("leteral3", GetType(String))
            _baseTable.Columns.Add("leteral4", GetType(String))
            _baseTable.Columns.Add("leteral5", GetType(String))
            _baseTable.Columns.Add("leteral6", GetType(String))
            _baseTable.Columns.Add("leteral7", GetType(String))
            _baseTable.Columns.Add("leteral8", GetType(String))
            _baseTable.Columns.Add("leteral9", GetType(String))
            _baseTable.Columns.Add("leteral10", GetType(String))
            ' uketsuke_tel is a plain String column placed between the leteral columns and the
            ' first Integer amount that follows.
            _baseTable.Columns.Add("uketsuke_tel", GetType(String))
            ' kitte_amt is typed Integer, so a row value assigned to it must convert to Integer or
            ' the assignment raises an exception. DBNull is allowed by default, so an unset amount
            ' can stay empty.
            _baseTable.Columns.Add("kitte_amt", GetType(Integer))
            ' 割引追跡番号印字
            _baseTable.Columns.Add("waribiki_tracking_no", GetType(String))
            ' 配達時間チェックマーク
            ' 配達時間１２～１４
            _baseTable.Columns.Add("delivery_time_sign_12_14", GetType(Boolean))
            ' 配達時間１４～１６
            _baseTable.Columns.Add("delivery_time_sign_14_16", GetType(Boolean))
            ' 配達時間１６～１８
            _baseTable.Columns.Add("delivery_time_sign_16_18", GetType(Boolean))
            ' 配達時間１８～２０
            _baseTable.Columns.Add("delivery_time_sign_18_20", GetType(Boolean))
            ' 配達時間１９～２１
            _baseTable.Columns.Add("delivery_time_sign_19_21", GetType(Boolean))
            ' 配達時間２０～２１
            _baseTable.Columns.Add("delivery_time_sign_20_21", GetType(Boolean))
            ' 配達時間０８～１２
            _baseTable.Columns.Add("delivery_time_sign_08_12", GetType(Boolean))
            ' 配達時間１２～１７
            _baseTable.Columns.Add("delivery_time_sign_12_17", GetType(Boolean))
            ' 配達時間１７～２１
            _baseTable.Columns.Add("delivery_time_sign_17_21", GetType(Boolean))
            ' 配達時間午前
            _baseTable.Columns.Add("delivery_time_sign_am", GetType(Boolean))
            ' 配達時間指定なし
            _baseTable.Columns.Add("delivery_time_sign_none", GetType(Boolean))
            ' 窓口電話
            _baseTable.Columns.Add("delivery_tel", GetType(String))
            ' 保険価額
            _baseTable.Columns.Add("security_amt", GetType(Integer))
            ' 取扱場所
            _baseTable.Columns.Add("toriatsukai_place", GetType(String))
            ' 荷造担当者名
            _baseTable.Columns.Add("tanto_nm", GetType(String))
            ' 印紙の：（チェック欄）
            _baseTable.Columns.Add("inshi_sign", GetType(Boolean))
            ' 保険の：（チェック欄）
            _baseTable.Columns.Add("security_sign", GetType(Boolean))
            '追加 ２０１６／０５／１７ -------------------------------------------------sta
            '取扱郵便局名
            _baseTable.Columns.Add("toriatsukai_store", GetType(String))
            ' 冷蔵の：（チェック欄）
            _baseTable.Columns.Add("reizou_sign", GetType(Boolean))
            ' 冷凍の：（チェック欄）
            _baseTable.Columns.Add("reitou_sign", GetType(Boolean))
            '　同一割引区分
            _baseTable.Columns.Add("yupack_douitsu_wari_kbn", GetType(String))
            '　　同一の：区分
            _baseTable.Columns.Add("douitsu_sign", GetType(Boolean))
            '　　同一(区分対応テキスト)
            _baseTable.Columns.Add("douitsu_text", GetType(String))
            '追加 ２０１６／０５／１７ -------------------------------------------------end
            '　配達店名
            _baseTable.Columns.Add("haitatsuten_nm", GetType(String))
            '　御依頼主９桁番号
            _baseTable.Columns.Add("goirainushi_no", GetType(String))
            '　３０文字
            _baseTable.Columns.Add("thirty", GetType(String))
            '　印刷年月日
            _baseTable.Columns.Add("print_date", GetType(String))
            '　元着払区分
            _baseTable.Columns.Add("moto_tyakubarai_kbn", GetType(String))
            '　元着払区分(区分名称)
            _baseTable.Columns.Add("moto_tyakubarai_kbn_nm", GetType(String))
            '　纏め払いコード
            _baseTable.Columns.Add("matome_payment_cd", GetType(String))
            ' ２次元バーコード追跡番号
            _baseTable.Columns.Add("tracking_no_barcode", GetType(String))
            ' 追跡番号
            _baseTable.Columns.Add("tracking_no", GetType(String))
            ' 追跡番号(レイアウトフォーマット)
            _baseTable.Columns.Add("tracking_no_fmt", GetType(String))
            ' 追跡番号(後4桁)
            _baseTable.Columns.Add("tracking_no_under4", GetType(String))
            ' 袋追跡番号
            _baseTable.Columns.Add("fukuro_tracking_no", GetType(String))
            ' 袋追跡番号(レイアウトフォーマット)
            _baseTable.Columns.Add("fukuro_tracking_no_fmt", GetType(String))
            ' ２次元バーコード袋追跡番号
            _baseTable.Columns.Add("fukuro_tracking_no_barcode", GetType(String))
            ' 袋追跡番号(後4桁)
            _baseTable.Columns.Add("fukuro_tracking_no_under4", GetType(String))
            ' 顧客専用番号
            _baseTable.Columns.Add("kokyaku_senyo_no", GetType(String))
            ' 受付日時年月日
            _baseTable.Columns.Add("uketsuke_ymd", GetType(String))
            ' The year, month and day parts of uketsuke_ymd sit in three separate String columns
            ' beside the whole value. Because they are String rather than Integer, they keep
            ' whatever text is assigned: a month written as 05 stays 05.
            _baseTable.Columns.Add("uketsuke_ymd_year", GetType(String))
            _baseTable.Columns.Add("uketsuke_ymd_month", GetType(String))
            _baseTable.Columns.Add("uketsuke_ymd_day", GetType(String))
            ' 出荷年月日
            _baseTable.Columns.Add("syuka_ymd", GetType(String))
            ' The same year, month and day split as uketsuke_ymd, here for syuka_ymd.
            _baseTable.Columns.Add("syuka_ymd_year", GetType(String))
            _baseTable.Columns.Add("syuka_ymd_month", GetType(String))
            _baseTable.Columns.Add("syuka_ymd_day", GetType(String))
            ' syuka_ymd_jpn is one more String column for the shipping date; its content is
            ' decided wherever rows are filled, not here.
            _baseTable.Columns.Add("syuka_ymd_jpn", GetType(String))
            ' 注文日
            _baseTable.Columns.Add("order_ymd", GetType(String))
            ' 発行体Ｎｏ.
            _baseTable.Columns.Add("comprint_no", GetType(String))
            ' 発行体名
            _baseTable.Columns.Add("comprint_nm", GetType(String))
            ' 郵便種別
            _baseTable.Columns.Add("yubin_sbt", GetType(String))
            ' 郵便種別名称
            _baseTable.Columns.Add("yubin_sbt_nm", GetType(String))
            ' サービス種別
            _baseTable.Columns.Add("horei_sbt", GetType(String))
            ' サービス種別名称
            _baseTable.Columns.Add("horei_sbt_nm", GetType(String))
            ' ご依頼主コード
            _baseTable.Columns.Add("kokyaku_long_cd", GetType(String))
            ' ご依頼主名
            _baseTable.Columns.Add("kokyaku_nm", GetType(String))
            ' kokyaku_nm_1 and kokyaku_nm_2 follow the same whole-value-plus-numbered-parts
            ' pattern as receiver_kn, and receiver_nm below repeats it.
            _baseTable.Columns.Add("kokyaku_nm_1", GetType(String))
            _baseTable.Columns.Add("kokyaku_nm_2", GetType(String))
            ' ご依頼主敬称区分
            _baseTable.Columns.Add("goirai_keisho_kbn", GetType(String))
            ' ご依頼主敬称区分名称
            _baseTable.Columns.Add("goirai_keisho_kbn_nm", GetType(String))
            ' ご依頼主住所
            _baseTable.Columns.Add("kokyaku_adr", GetType(String))
            ' Three numbered address columns follow kokyaku_adr. receiver_adr below gets the same
            ' three, so sender and receiver addresses share one shape.
            _baseTable.Columns.Add("kokyaku_adr_1", GetType(String))
            _baseTable.Columns.Add("kokyaku_adr_2", GetType(String))
            _baseTable.Columns.Add("kokyaku_adr_3", GetType(String))
            ' ご依頼主電話
            _baseTable.Columns.Add("kokyaku_tel", GetType(String))
            ' ご依頼主郵便番号
            _baseTable.Columns.Add("kokyaku_zip", GetType(String))
            ' Seven numbered String columns follow kokyaku_zip, the same count as the digits of a
            ' Japanese postal code. receiver_zip below gets an identical set of seven.
            _baseTable.Columns.Add("kokyaku_zip_1", GetType(String))
            _baseTable.Columns.Add("kokyaku_zip_2", GetType(String))
            _baseTable.Columns.Add("kokyaku_zip_3", GetType(String))
            _baseTable.Columns.Add("kokyaku_zip_4", GetType(String))
            _baseTable.Columns.Add("kokyaku_zip_5", GetType(String))
            _baseTable.Columns.Add("kokyaku_zip_6", GetType(String))
            _baseTable.Columns.Add("kokyaku_zip_7", GetType(String))
            ' 会員バーコード
            _baseTable.Columns.Add("kokyaku_com_member_id_barcode", GetType(String))
            ' 会員ID
            _baseTable.Columns.Add("kokyaku_com_member_id", GetType(String))
            ' 届け先コード
            _baseTable.Columns.Add("receiver_long_cd", GetType(String))
            ' 届け先名
            _baseTable.Columns.Add("receiver_nm", GetType(String))
            ' The same numbered pair as kokyaku_nm_1 and kokyaku_nm_2, here for the receiver name.
            _baseTable.Columns.Add("receiver_nm_1", GetType(String))
            _baseTable.Columns.Add("receiver_nm_2", GetType(String))
            ' 受取人敬称区分
            _baseTable.Columns.Add("todoke_keisho_kbn", GetType(String))
            ' 受取人敬称区分名称
            _baseTable.Columns.Add("todoke_keisho_kbn_nm", GetType(String))
            ' 届け先住所
            _baseTable.Columns.Add("receiver_adr", GetType(String))
            ' The same three numbered parts as kokyaku_adr_1 to kokyaku_adr_3.
            _baseTable.Columns.Add("receiver_adr_1", GetType(String))
            _baseTable.Columns.Add("receiver_adr_2", GetType(String))
            _baseTable.Columns.Add("receiver_adr_3", GetType(String))
            ' 届け先電話
            _baseTable.Columns.Add("receiver_tel", GetType(String))
            ' 届け先郵便番号
            _baseTable.Columns.Add("receiver_zip", GetType(String))
            ' Seven numbered slots mirroring kokyaku_zip_1 to kokyaku_zip_7; changing one set's
            ' count leaves the other unchanged.
            _baseTable.Columns.Add("receiver_zip_1", GetType(String))
            _baseTable.Columns.Add("receiver_zip_2", GetType(String))
            _baseTable.Columns.Add("receiver_zip_3", GetType(String))
            _baseTable.Columns.Add("receiver_zip_4", GetType(String))
            _baseTable.Columns.Add("receiver_zip_5", GetType(String))
            _baseTable.Columns.Add("receiver_zip_6", GetType(String))
            _baseTable.Columns.Add("receiver_zip_7", GetType(String))
            ' 仕分けＮｏ
            _baseTable.Columns.Add("shiwake_no", GetType(String))
            ' 仕分けＮｏ(レイアウトフォーマット)
            _baseTable.Columns.Add("shiwake_no_fmt", GetType(String))
            ' ２次元バーコード仕分けＮｏ
            _baseTable.Columns.Add("shiwake_no_barcode", GetType(String))
            ' 受付店舗名
            _baseTable.Columns.Add("uketsuke_store_nm", GetType(String))
            ' 支払方法区分
            _baseTable.Columns.Add("shiharai_houhou_kbn", GetType(String))
            ' 支払方法区分名称
            _baseTable.Columns.Add("shiharai_houhou_kbn_nm", GetType(String))
            ' 荷札数（枚数）
            _baseTable.Columns.Add("nifuda_cnt_bunbo", GetType(Integer))
            ' 配達日
            _baseTable.Columns.Add("delivery_appoint_ymd", GetType(String))
            ' delivery_appoint_ymd gets six derived String columns: year, month, day, day of week
            ' and two month-day variants. The last of these is spelled with a capital K as
            ' delivery_appoint_ymd_mmdd_Kakko.
            _baseTable.Columns.Add("delivery_appoint_ymd_year", GetType(String))
            _baseTable.Columns.Add("delivery_appoint_ymd_month", GetType(String))
            _baseTable.Columns.Add("delivery_appoint_ymd_day", GetType(String))
            _baseTable.Columns.Add("delivery_appoint_ymd_dow", GetType(String))
            _baseTable.Columns.Add("delivery_appoint_ymd_mmdd", GetType(String))
            _baseTable.Columns.Add("delivery_appoint_ymd_mmdd_Kakko", GetType(String))
            ' 配達時間帯
            _baseTable.Columns.Add("delivery_appoint_time", GetType(String))
            ' 配達時間帯区分名称
            _baseTable.Columns.Add("delivery_appoint_time_nm", GetType(String))
            ' フリー項目１
            _baseTable.Columns.Add("free01", GetType(String))
            ' フリー項目２
            _baseTable.Columns.Add("free02", GetType(String))
            ' フリー項目３
            _baseTable.Columns.Add("free03", GetType(String))
            ' フリー項目４
            _baseTable.Columns.Add("free04", GetType(String))
            ' フリー項目５
            _baseTable.Columns.Add("free05", GetType(String))
            ' フリー項目６
            _baseTable.Columns.Add("free06", GetType(String))
            ' フリー項目７
            _baseTable.Columns.Add("free07", GetType(String))
            ' フリー項目８
            _baseTable.Columns.Add("free08", GetType(String))
            ' フリー項目９
            _baseTable.Columns.Add("free09", GetType(String))
            ' フリー項目１０
            _baseTable.Columns.Add("free10", GetType(String))
            ' フリー項目１１
            _baseTable.Columns.Add("free11", GetType(String))
            ' フリー項目１２
            _baseTable.Columns.Add("free12", GetType(String))
            ' フリー項目１３
            _baseTable.Columns.Add("free13", GetType(String))
            ' フリー項目１４
            _baseTable.Columns.Add("free14", GetType(String))
            ' フリー項目１５
            _baseTable.Columns.Add("free15", GetType(String))
            ' フリー項目１６
            _baseTable.Columns.Add("free16", GetType(String))
            ' フリー項目１７
            _baseTable.Columns.Add("free17", GetType(String))
            ' フリー項目１８
            _baseTable.Columns.Add("free18", GetType(String))
            ' フリー項目１９
            _baseTable.Columns.Add("free19", GetType(String))
            ' フリー項目２０
            _baseTable.Columns.Add("free20", GetType(String))
            ' 料金振替区分
            _baseTable.Columns.Add("payment_transfar_type", GetType(String))
            '　料金振替区分名称
            _baseTable.Columns.Add("payment_transfar_type_nm", GetType(String))
            '　料金
            _baseTable.Columns.Add("payment_amt", GetType(Integer))
            ' payment_amt itself is added as Integer first. Then createDivideDataColumn is called
            ' with the same name, a count of 7 and String, so payment_amt stays Integer whatever
            ' that call adds. The same Integer-then-helper pairing repeats for payment_tax and
            ' transfar_amt.
            createDivideDataColumn(_baseTable, "payment_amt", 7, GetType(String))
            '　消費税
            _baseTable.Columns.Add("payment_tax", GetType(Integer))
            ' The same pairing as payment_amt: an Integer base column, then the helper with a
            ' count of 7 and String type.
            createDivideDataColumn(_baseTable, "payment_tax", 7, GetType(String))
            '　課税対象額
            _baseTable.Columns.Add("payment_taxable_amt", GetType(Integer))
            '　印紙税
            _baseTable.Columns.Add("payment_stamp_tax", GetType(String))
            '　印紙税名称
            _baseTable.Columns.Add("payment_stamp_tax_nm", GetType(String))
            '　手数料
            _baseTable.Columns.Add("payment_fee", GetType(Integer))
            '　振替金額
            _baseTable.Columns.Add("transfar_amt", GetType(Integer))
            ' transfar_amt is the third amount given the count-7 helper call. payment_taxable_amt
            ' and payment_fee above get no such call, so each has only its single Integer column.
            createDivideDataColumn(_baseTable, "transfar_amt", 7, GetType(String))

            '　持込集荷区分
            _baseTable.Columns.Add("mochikomi_syuka_kbn", GetType(String))
            '　持込集荷区分名称
            _baseTable.Columns.Add("mochikomi_syuka_kbn_nm", GetType(String))

            '　割れ物区分
            _baseTable.Columns.Add("waremono_kbn", GetType(String))
            '　割れ物区分名称
            _baseTable.Columns.Add("waremono_kbn_nm", GetType(String))

            '　生物区分　
            _baseTable.Columns.Add("namamono_kbn", GetType(String))
            '　生物区分名称
            _baseTable.Columns.Add("namamono_kbn_nm", GetType(String))

            '　便類区分　
            _baseTable.Columns.Add("binrui_kbn", GetType(String))
            '　便類区分名称
            _baseTable.Columns.Add("binrui_kbn_nm", GetType(String))

            '　逆さま扱い厳禁区分
            _baseTable.Columns.Add("sakasama_ng_kbn", GetType(String))
            '　逆さま扱い厳禁区分名称
            _baseTable.Columns.Add("sakasama_ng_kbn_nm", GetType(String))

            '　積み卸し厳禁区分　
            _baseTable.Columns.Add("shitadumi_ng_kbn", GetType(String))
            '　積み卸し厳禁区分名称
            _baseTable.Columns.Add("shitadumi_ng_kbn_nm", GetType(String))

            '　代金引換手数料　
            _baseTable.Columns.Add("daibiki_sec_amt", GetType(Integer))
            '　割引区分　
            _baseTable.Columns.Add("discount_kbn", GetType(String))
            '　割引区分名称
            _baseTable.Columns.Add("discount_kbn_nm", GetType(String))
            '　保冷料金　
            _baseTable.Columns.Add("horei_amt", GetType(Integer))
            '　割引金額　
            _baseTable.Columns.Add("waribiki_amt", GetType(Integer))
            '　郵便料金　
            _baseTable.Columns.Add("post_amt", GetType(Integer))
            '　書留指定金額　
            _baseTable.Columns.Add("registered_amt", GetType(Integer))
            '　代引手数料　
            _baseTable.Columns.Add("daibiki_fee", GetType(Integer))
            '　棄損金額　
            _baseTable.Columns.Add("damaged_amt", GetType(Integer))
            '　その他金額　
            _baseTable.Columns.Add("sonota_amt", GetType(Integer))
            '　文書料
            _baseTable.Columns.Add("receipt_amt", GetType(Integer))
            '　届け先はがき　
            _baseTable.Columns.Add("todokehagaki_kbn", GetType(String))
            '　届け先メール区分　　
            _baseTable.Columns.Add("todokemail_kbn", GetType(String))
            '　郵便書類種別
            _baseTable.Columns.Add("koufu_sbt", GetType(String))
            '　郵便書類種別名称
            _baseTable.Columns.Add("koufu_sbt_nm", GetType(String))
            '　購入者名
            _baseTable.Columns.Add("kanyusha_nm", GetType(String))

            '　振込依頼者口座名称
            _baseTable.Columns.Add("transfar_account1", GetType(String))
            ' transfar_account1 is a String column, unlike the amounts above, and the helper is
            ' called for it with 5. transfar_account2 gets no helper call, and transfar_account3
            ' gets one with 8.
            createDivideDataColumn(_baseTable, "transfar_account1", 5, GetType(String))
            '　振込依頼支店名称
            _baseTable.Columns.Add("transfar_account2", GetType(String))
            '　振込依頼者口座番号
            _baseTable.Columns.Add("transfar_account3", GetType(String))
            ' The count here is 8, against 5 for transfar_account1. multi_account3 below uses the
            ' same 8.
            createDivideDataColumn(_baseTable, "transfar_account3", 8, GetType(String))
            '  複数請求依頼口座（名称）、支店名、口座番号
            _baseTable.Columns.Add("multi_account1", GetType(String))
            ' The multi_account group repeats the transfar_account group exactly: the name column
            ' with a count of 5, the branch column with no helper call, and the number column with
            ' a count of 8. Changing one group's counts doesn't change the other's.
            createDivideDataColumn(_baseTable, "multi_account1", 5, GetType(String))
            _baseTable.Columns.Add("multi_account2", GetType(String))
            _baseTable.Columns.Add("multi_account3", GetType(String))
            createDivideDataColumn(_baseTable, "multi_account3", 8, GetType(String))

            '　処理連番
            _baseTable.Columns.Add("order_no", GetType(String))
            '　纏め払いバーコード
            _baseTable.Columns.Add("payment_bulk_barcode", GetType(String))
            '　纏め払い印紙税
            _baseTable.Columns.Add("payment_bulk_stamp_tax", GetType(Integer))
            '　お客様コード
            _baseTable.Columns.Add("kokyaku_cd", GetType(String))
            '　品名
            _baseTable.Columns.Add("item_name", GetType(String))
            '　サイズ区分
            _baseTable.Columns.Add("size_kbn", GetType(String))
            '　サイズ区分名称
            _baseTable.Columns.Add("size_kbn_nm", GetType(String))
            '  サイズ60チェックマーク
            _baseTable.Columns.Add("size_60_sign", GetType(Boolean))
            '  サイズ80チェックマーク
            _baseTable.Columns.Add("size_80_sign", GetType(Boolean))
            '  サイズ100チェックマーク
            _baseTable.Columns.Add("size_100_sign", GetType(Boolean))
            '  サイズ120チェックマーク
            _baseTable.Columns.Add("size_120_sign", GetType(Boolean))
            '  サイズ140チェックマーク
            _baseTable.Columns.Add("size_140_sign", GetType(Boolean))
            '  サイズ160チェックマーク
            _baseTable.Columns.Add("size_160_sign", GetType(Boolean))
            '  サイズ170チェックマーク
            _baseTable.Columns.Add("size_170_sign", GetType(Boolean))
            'LCCPｹｰｽのみ 2020/03/31 Added start
            '荷札数（分子）
            _baseTable.Columns.Add("item_cnt_bunshi", GetType(Integer))
            '荷札数（分母）
            _baseTable.Columns.Add("item_cnt_bunbo", GetType(Integer))
            'カナ依頼主氏名
            _baseTable.Columns.Add("kokyaku_kn", GetType(String))
            ' kokyaku_kn_1 and kokyaku_kn_2 repeat the receiver_kn_1 and receiver_kn_2 pattern for
            ' the sender's kana name.
            _baseTable.Columns.Add("kokyaku_kn_1", GetType(String))
            _baseTable.Columns.Add("kokyaku_kn_2", GetType(String))
            '依頼主バーコード
            _baseTable.Columns.Add("customer_barcode", GetType(String))
            '取引会員ID
            _baseTable.Columns.Add("trans_member_id", GetType(String))
            '受取人会員ID
            _baseTable.Columns.Add("receiver_member_id", GetType(String))
            '重量
            _baseTable.Columns.Add("weight", GetType(Integer))
            '品代
            _baseTable.Columns.Add("item_value", GetType(Integer))
            '留置日数
            _baseTable.Columns.Add("tomeoki_kikan", GetType(Integer))
            '記事名称1
            _baseTable.Columns.Add("kiji_nm_1", GetType(String))
            '記事名称2
            _baseTable.Columns.Add("kiji_nm_2", GetType(String))
            ' ent_cod, bes_cod, dep001_cod and dep002_cod are four plain String columns with no
            ' helper call. Nothing in this method reads or fills them.
            _baseTable.Columns.Add("ent_cod", GetType(String))
            _baseTable.Columns.Add("bes_cod", GetType(String))
            _baseTable.Columns.Add("dep001_cod", GetType(String))
            _baseTable.Columns.Add("dep002_cod", GetType(String))
            '貨物商品コード
            _baseTable.Columns.Add("kamotsu_shohin_cd", GetType(String))
            'ラベル有効日付
            _baseTable.Columns.Add("label_yuukou_ymd", GetType(String))
            ' The year, month and day split of label_yuukou_ymd, in the same pattern as the other
            ' dates.
            _baseTable.Columns.Add("label_yuukou_ymd_year", GetType(String))
            _baseTable.Columns.Add("label_yuukou_ymd_month", GetType(String))
            _baseTable.Columns.Add("label_yuukou_ymd_day", GetType(String))
            'LCCPケースのみ 2020/03/31 Added end
            _baseTable.Columns.Add("kakitome_security_sbt", GetType(String))
            _baseTable.Columns.Add("kakitome_security_sbt_nm", GetType(String))

            ' daibiki_sbt, daibiki_matome_kbn and over_25kg_kbn are single String columns with no
            ' _nm companion, unlike most code columns in this schema.
            _baseTable.Columns.Add("daibiki_sbt", GetType(String))
            _baseTable.Columns.Add("daibiki_matome_kbn", GetType(String))

            _baseTable.Columns.Add("over_25kg_kbn", GetType(String))

            '2020/12/01 Added start
            'お客様QR印字値
            _baseTable.Columns.Add("kokyaku_qr_value", GetType(String))
            '引受締めQR印字値
            _baseTable.Columns.Add("hikiuke_qr_value", GetType(String))
            'ラベル印刷会員別集約コード
            _baseTable.Columns.Add("lbl_prt_member_pay_cd", GetType(String))
            '行楽区分
            _baseTable.Columns.Add("leisure_kbn", GetType(String))
            '袋出荷予定日
            _baseTable.Columns.Add("fukurosyuka_ymd", GetType(String))
            ' fukurosyuka_ymd, play_ymd and boarding_ymd each get the same year, month and day
            ' split, all as String.
            _baseTable.Columns.Add("fukurosyuka_ymd_year", GetType(String))
            _baseTable.Columns.Add("fukurosyuka_ymd_month", GetType(String))
            _baseTable.Columns.Add("fukurosyuka_ymd_day", GetType(String))
            'プレイ日
            _baseTable.Columns.Add("play_ymd", GetType(String))
            _baseTable.Columns.Add("play_ymd_year", GetType(String))
            _baseTable.Columns.Add("play_ymd_month", GetType(String))
            _baseTable.Columns.Add("play_ymd_day", GetType(String))
            '搭乗日
            _baseTable.Columns.Add("boarding_ymd", GetType(String))
            _baseTable.Columns.Add("boarding_ymd_year", GetType(String))
            _baseTable.Columns.Add("boarding_ymd_month", GetType(String))
            _baseTable.Columns.Add("boarding_ymd_day", GetType(String))
            'プレイ時間
            _baseTable.Columns.Add("play_hh", GetType(Integer))
            ' play_hh and play_hh_12 are both Integer, with separate Boolean AM and PM flags
            ' beside them. Nothing here sets one from another; whatever fills the row must keep
            ' them consistent.
            _baseTable.Columns.Add("play_hh_12", GetType(Integer))
            _baseTable.Columns.Add("play_time_am_sign", GetType(Boolean))
            _baseTable.Columns.Add("play_time_pm_sign", GetType(Boolean))
            '搭乗時間
            _baseTable.Columns.Add("boarding_hh_12", GetType(Integer))
            ' Boarding time has only the _12 Integer column and the AM and PM flags, with no
            ' counterpart to play_hh.
            _baseTable.Columns.Add("boarding_time_am_sign", GetType(Boolean))
            _baseTable.Columns.Add("boarding_time_pm_sign", GetType(Boolean))
            'クラブ本数
            _baseTable.Columns.Add("club_honsu", GetType(Integer))
            '空港利用区分
            _baseTable.Columns.Add("kukoriyo_kbn", GetType(String))
            '空港利用有無
            _baseTable.Columns.Add("kukoriyo_sign", GetType(Boolean))
            '空港名称
            _baseTable.Columns.Add("kokusya_nm", GetType(String))
            '利用便名称
            _baseTable.Columns.Add("riyobin_nm", GetType(String))
            '予約申込期限日
            _baseTable.Columns.Add("yoyakumake_ymd", GetType(DateTime))
            'ゴルフバッグ
            _baseTable.Columns.Add("golf_sign", GetType(Boolean))
            'スキー
            _baseTable.Columns.Add("ski_sign", GetType(Boolean))
            '袋詰運賃
            _baseTable.Columns.Add("fukurounchin_amt", GetType(Integer))
            '要予約
            _baseTable.Columns.Add("yoyaku_sign", GetType(Boolean))
            '管理番号
            _baseTable.Columns.Add("kanri_no", GetType(String))
            '2020/12/01 Added end
            '2020/12/22 Added start
            '配達指定書区分
            _baseTable.Columns.Add("haitatsushitei_sbt", GetType(String))
            '配達指定書区分名称
            _baseTable.Columns.Add("haitatsushitei_sbt_nm", GetType(String))
            '2020/12/22 Added end
            '2021/01/08 Added start
            '商品コード（ラベル印刷用商品コード）
            _baseTable.Columns.Add("label_print_shohin_cd", GetType(String))
            '2021/01/08 Added end

            '2023/08/16 【WEB72_73】配達店指定対応 Start
            '届け先局止め区分
            _baseTable.Columns.Add("todoke_kyokudome_kbn", GetType(String))
            '届け先局止め局名
            _baseTable.Columns.Add("todoke_kyokudome_shiten_nm", GetType(String))
            '2023/08/16 【WEB72_73】配達店指定対応 End
            '-----------　Add 2021/01/13 -----
            '受領書ID
            _baseTable.Columns.Add("juryosyo_id", GetType(String))
            '-----------　Add 2021/01/13 -----

            '2023/04/07 start
            '予約取引か?
            _baseTable.Columns.Add("is_yoyaku_trans", GetType(Boolean))
            '2023/04/07 end
            'WEB72_162 オリジナル項目
            '出荷入力パターンコード
            _baseTable.Columns.Add("syuka_input_pattern_cd", GetType(String))


            '発送元１
            _baseTable.Columns.Add("hassomoto1", GetType(String))
            '発送元２
            _baseTable.Columns.Add("hassomoto2", GetType(String))

            '購入者１カナ
            _baseTable.Columns.Add("kanyusha_kn1", GetType(String))
            '購入者１カナ１文字目
            _baseTable.Columns.Add("kanyusha_kn1_1", GetType(String))
            '購入者１カナ２文字目
            _baseTable.Columns.Add("kanyusha_kn1_2", GetType(String))
            '購入者１カナ３文字目
            _baseTable.Columns.Add("kanyusha_kn1_3", GetType(String))
            '購入者１カナ４文字目
            _baseTable.Columns.Add("kanyusha_kn1_4", GetType(String))
            '購入者１カナ５文字目
            _baseTable.Columns.Add("kanyusha_kn1_5", GetType(String))
            '購入者１カナ６文字目
            _baseTable.Columns.Add("kanyusha_kn1_6", GetType(String))
            '購入者１カナ７文字目
            _baseTable.Columns.Add("kanyusha_kn1_7", GetType(String))
            '購入者１カナ８文字目
            _baseTable.Columns.Add("kanyusha_kn1_8", GetType(String))
            '購入者１カナ９文字目
            _baseTable.Columns.Add("kanyusha_kn1_9", GetType(String))
            '購入者１カナ１０文字目
            _baseTable.Columns.Add("kanyusha_kn1_10", GetType(String))
            '購入者１カナ１１文字目
            _baseTable.Columns.Add("kanyusha_kn1_11", GetType(String))
            '購入者１カナ１２文字目
            _baseTable.Columns.Add("kanyusha_kn1_12", GetType(String))
            '購入者１カナ１３文字目
            _baseTable.Columns.Add("kanyusha_kn1_13", GetType(String))
            '購入者１カナ１４文字目
            _baseTable.Columns.Add("kanyusha_kn1_14", GetType(String))
            '購入者１カナ１５文字目
            _baseTable.Columns.Add("kanyusha_kn1_15", GetType(String))

            '購入者２カナ
            _baseTable.Columns.Add("kanyusha_kn2", GetType(String))
            '購入者２カナ１文字目
            _baseTable.Columns.Add("kanyusha_kn2_1", GetType(String))
            '購入者２カナ２文字目
            _baseTable.Columns.Add("kanyusha_kn2_2", GetType(String))
            '購入者２カナ３文字目
            _baseTable.Columns.Add("kanyusha_kn2_3", GetType(String))
            '購入者２カナ４文字目
            _baseTable.Columns.Add("kanyusha_kn2_4", GetType(String))
            '購入者２カナ５文字目
            _baseTable.Columns.Add("kanyusha_kn2_5", GetType(String))
            '購入者２カナ６文字目
            _baseTable.Columns.Add("kanyusha_kn2_6", GetType(String))
            '購入者２カナ７文字目
            _baseTable.Columns.Add("kanyusha_kn2_7", GetType(String))
            '購入者２カナ８文字目
            _baseTable.Columns.Add("kanyusha_kn2_8", GetType(String))
            '購入者２カナ９文字目
            _baseTable.Columns.Add("kanyusha_kn2_9", GetType(String))
            '購入者２カナ１０文字目
            _baseTable.Columns.Add("kanyusha_kn2_10", GetType(String))
            '購入者２カナ１１文字目
            _baseTable.Columns.Add("kanyusha_kn2_11", GetType(String))
            '購入者２カナ１２文字目
            _baseTable.Columns.Add("kanyusha_kn2_12", GetType(String))
            '購入者２カナ１３文字目
            _baseTable.Columns.Add("kanyusha_kn2_13", GetType(String))
            '購入者２カナ１４文字目
            _baseTable.Columns.Add("kanyusha_kn2_14", GetType(String))
            '購入者２カナ１５文字目
            _baseTable.Columns.Add("kanyusha_kn2_15", GetType(String))

            '送金区分
            _baseTable.Columns.Add("sokin_kbn", GetType(String))

            '金融機関コード_銀行
            _baseTable.Columns.Add("kinyukikan_cd", GetType(String))
            '金融機関コード１文字目_銀行
            _baseTable.Columns.Add("kinyukikan_cd_1", GetType(String))
            '金融機関コード２文字目_銀行
            _baseTable.Columns.Add("kinyukikan_cd_2", GetType(String))
            '金融機関コード３文字目_銀行
            _baseTable.Columns.Add("kinyukikan_cd_3", GetType(String))
            '金融機関コード４文字目_銀行
            _baseTable.Columns.Add("kinyukikan_cd_4", GetType(String))
            '金融機関名称_銀行
            _baseTable.Columns.Add("kinyukikan_nm", GetType(String))
            '金融機関種別_銀行
            _baseTable.Columns.Add("kinyukikan_sbt", GetType(String))
            '金融機関種別-名称_銀行
            _baseTable.Columns.Add("kinyukikan_sbt_nm", GetType(String))
            '支店コード_銀行
            _baseTable.Columns.Add("shiten_cd", GetType(String))
            '支店コード１文字目_銀行
            _baseTable.Columns.Add("shiten_cd_1", GetType(String))
            '支店コード２文字目_銀行
            _baseTable.Columns.Add("shiten_cd_2", GetType(String))
            '支店コード３文字目_銀行
            _baseTable.Columns.Add("shiten_cd_3", GetType(String))
            '支店名称_銀行
            _baseTable.Columns.Add("shiten_nm", GetType(String))
            '口座種別_銀行
            _baseTable.Columns.Add("bank_account_sbt", GetType(String))
            '口座種別名称_銀行
            _baseTable.Columns.Add("bank_account_sbt_nm", GetType(String))
            '口座番号_銀行
            _baseTable.Columns.Add("bank_account", GetType(String))
            '口座番号１文字目_銀行
            _baseTable.Columns.Add("bank_account_1", GetType(String))
            '口座番号２文字目_銀行
            _baseTable.Columns.Add("bank_account_2", GetType(String))
            '口座番号３文字目_銀行
            _baseTable.Columns.Add("bank_account_3", GetType(String))
            '口座番号４文字目_銀行
            _baseTable.Columns.Add("bank_account_4", GetType(String))
            '口座番号５文字目_銀行
            _baseTable.Columns.Add("bank_account_5", GetType(String))
            '口座番号６文字目_銀行
            _baseTable.Columns.Add("bank_account_6", GetType(String))
            '口座番号７文字目_銀行
            _baseTable.Columns.Add("bank_account_7", GetType(String))

            'お客様電話（分割１）
            _baseTable.Columns.Add("kokyaku_tel_1", GetType(String))
            'お客様電話（分割２）
            _baseTable.Columns.Add("kokyaku_tel_2", GetType(String))
            'お客様電話（分割３）
            _baseTable.Columns.Add("kokyaku_tel_3", GetType(String))
            'お客様電話（分割４）
            _baseTable.Columns.Add("kokyaku_tel_4", GetType(String))
            'お客様電話（分割５）
            _baseTable.Columns.Add("kokyaku_tel_5", GetType(String))
            'お客様電話（分割６）
            _baseTable.Columns.Add("kokyaku_tel_6", GetType(String))
            'お客様電話（分割７）
            _baseTable.Columns.Add("kokyaku_tel_7", GetType(String))
            'お客様電話（分割８）
            _baseTable.Columns.Add("kokyaku_tel_8", GetType(String))
            'お客様電話（分割９）
            _baseTable.Columns.Add("kokyaku_tel_9", GetType(String))
            'お客様電話（分割１０）
            _baseTable.Columns.Add("kokyaku_tel_10", GetType(String))
            'お客様電話（分割１１）
            _baseTable.Columns.Add("kokyaku_tel_11", GetType(String))
            'WEB72_162 オリジナル項目
            'ポストパック判別コード
            _baseTable.Columns.Add("cvs_hanbetsu_cd", GetType(String))
            'コンビニ業者名
            _baseTable.Columns.Add("cvs_gyosya_nm", GetType(String))

            '支店お客様郵便番号
            createDivideDataColumn(_baseTable, "branch_kokyaku_zip", 7, GetType(String))
            '支店お客様住所
            createDivideDataColumn(_baseTable, "branch_kokyaku_adr", 3, GetType(String))
            '支店お客様名１
            _baseTable.Columns.Add("branch_kokyaku_nm_1", GetType(String))
            '支店お客様名２
            _baseTable.Columns.Add("branch_kokyaku_nm_2", GetType(String))
            '支店お客様電話
            _baseTable.Columns.Add("branch_kokyaku_tel", GetType(String))
            '支店ショップ区分
            _baseTable.Columns.Add("branchshop_kbn", GetType(String))
            '店舗追跡バーコード
            _baseTable.Columns.Add("tenpo_tracking_barcode", GetType(String))
            '店舗追跡番号(レイアウトフォーマット)
            _baseTable.Columns.Add("tenpo_tracking_fmt", GetType(String))
            '利便情報
            _baseTable.Columns.Add("convenience_information", GetType(String))

            '重量区分名称
            _baseTable.Columns.Add("weight_kbn_nm", GetType(String))
            '重量名称
            _baseTable.Columns.Add("weight_nm", GetType(String))

            '指定場所（希望１）
            _baseTable.Columns.Add("shiteibasyo_kibou1_nm", GetType(String))
            '指定場所（希望２）
            _baseTable.Columns.Add("shiteibasyo_kibou2_nm", GetType(String))
            '指定場所（置き配）
            _baseTable.Columns.Add("shiteibasyo_chime_nm", GetType(String))

            ' Runs once, at the end of the one-time build. The table has no rows, so no row state
            ' changes, and from here on the cached schema is only read, through Clone.
            _baseTable.AcceptChanges()
        End If
        ' 印刷データテーブルのコピー
        newTable = _baseTable.Clone
        ' 商品明細件数
        Dim item_cnt As Integer = 0
        ' headerDefine only refers to a table owned by configSet. This method reads it and never
        ' changes it.
        Dim headerDefine As DataTable = Nothing
        ' The header definition is looked up by name, and DataTableCollection.Item returns Nothing
        ' for a missing name. So configSet must contain T070SepDefLdgShtMstHer, or the Rows access
        ' below fails with a NullReferenceException.
        headerDefine = configSet.Tables.Item("T070SepDefLdgShtMstHer")
        ' Only the first row is consulted; any further rows in the header table have no effect on
        ' the column count.
        If headerDefine.Rows.Count > 0 Then
            ' item_cnt is read through ToString, so a DBNull value arrives as an empty string, and
            ' a missing item_cnt column throws before parsing. Whenever TryParse reports failure,
            ' one product group is used. A value that parses, including 0 or a negative number, is
            ' kept as it is.
            If Not TryParse(Of Integer)(headerDefine.Rows(0).Item("item_cnt").ToString, item_cnt) Then
                item_cnt = 1
            End If
        Else
            ' An empty header table also falls back to one product group, so a definition without
            ' rows still yields shohin_cd001 and its siblings.
            item_cnt = 1
        End If
        '商品明細件数分の商品領域をカラムに追加する
        Dim num As Integer = 0
        ' Runs item_cnt times, with num going from 0 to item_cnt minus 1. With item_cnt at 0 or
        ' below, the condition is false at once and no product columns are added. For example,
        ' item_cnt 3 gives groups numbered 001, 002 and 003.
        While num <= item_cnt - 1
            ' {0,3:D3} pads the 1-based number to at least three digits, so num 0 gives
            ' shohin_cd001 and num 11 gives shohin_cd012. From 1000 upward the name gets four
            ' digits, because D3 sets a minimum and not a maximum.
            newTable.Columns.Add(String.Format("shohin_cd{0,3:D3}", num + 1), GetType(String))
            newTable.Columns.Add(String.Format("shohin_nm{0,3:D3}", num + 1), GetType(String))
            newTable.Columns.Add(String.Format("shohin_color{0,3:D3}", num + 1), GetType(String))
            newTable.Columns.Add(String.Format("shohin_size_kbn{0,3:D3}", num + 1), GetType(String))
            ' tanka, cnt and amt in each group are Integer while the other six columns are String,
            ' so values for these three must convert to Integer when rows are filled.
            newTable.Columns.Add(String.Format("shohin_tanka{0,3:D3}", num + 1), GetType(Integer))
            newTable.Columns.Add(String.Format("shohin_cnt{0,3:D3}", num + 1), GetType(Integer))
            newTable.Columns.Add(String.Format("shohin_amt{0,3:D3}", num + 1), GetType(Integer))
            newTable.Columns.Add(String.Format("tax_rate_kbn{0,3:D3}", num + 1), GetType(String))
            newTable.Columns.Add(String.Format("shohin_reduced_tax_sign{0,3:D3}", num + 1), GetType(String))
            ' Without this increment the second pass would add shohin_cd001 again, and Columns.Add
            ' would throw DuplicateNameException.
            num += 1
        End While

        '１０件分の一体商品をカラムに追加する
        Dim itemnum As Integer = 0
        ' Always exactly ten groups, numbered 1 to 10, regardless of item_cnt.
        While itemnum <= 9
            ' {0,1:D1} adds no padding, so names run from ittai_shohin_cd1 to ittai_shohin_cd9 and
            ' then ittai_shohin_cd10. Unlike the shohin groups, the number isn't zero-filled, so
            ' code that builds these names must not pad it.
            newTable.Columns.Add(String.Format("ittai_shohin_cd{0,1:D1}", itemnum + 1), GetType(String))
            newTable.Columns.Add(String.Format("ittai_shohin_nm{0,1:D1}", itemnum + 1), GetType(String))
            ' tanka, cnt and kingaku are Integer. The tax-rate and reduced-tax columns stay
            ' String, as in the shohin groups.
            newTable.Columns.Add(String.Format("ittai_shohin_tanka{0,1:D1}", itemnum + 1), GetType(Integer))
            newTable.Columns.Add(String.Format("ittai_shohin_cnt{0,1:D1}", itemnum + 1), GetType(Integer))
            newTable.Columns.Add(String.Format("ittai_shohin_kingaku{0,1:D1}", itemnum + 1), GetType(Integer))
            newTable.Columns.Add(String.Format("ittai_shohin_biko{0,1:D1}", itemnum + 1), GetType(String))
            newTable.Columns.Add(String.Format("ittai_shohin_tax_rate_kbn{0,1:D1}", itemnum + 1), GetType(String))
            newTable.Columns.Add(String.Format("ittai_shohin_reduced_tax_sign{0,1:D1}", itemnum + 1), GetType(String))
            itemnum += 1
        End While

        ' Three Integer total columns for the ittai groups are added once, after the loop, so they
        ' come after every numbered column in ordinal order.
        newTable.Columns.Add("ittai_seikyusyokei_amt", GetType(Integer))
        newTable.Columns.Add("ittai_seikyugoukei_amt", GetType(Integer))
        newTable.Columns.Add("ittai_seikyushohizei_amt", GetType(Integer))

        newTable.Columns.Add("mt_seikyugoukei_amt", GetType(Integer))
        ' mt_seikyugoukei_amt stays Integer and is then passed to createDivideDataColumn_Ittai
        ' with 7 and String, the same arguments payment_amt gives createDivideDataColumn. This
        ' call acts on newTable, not _baseTable, so whatever it adds belongs to this call's table
        ' only.
        createDivideDataColumn_Ittai(newTable, "mt_seikyugoukei_amt", 7, GetType(String))
        ' mt_seikyusyohizei_amt gets no helper call, only its Integer column.
        newTable.Columns.Add("mt_seikyusyohizei_amt", GetType(Integer))
        ' From here through ittai_seikyuprint_flg every column is String, flag columns included.
        ' So these flags hold text, unlike the Boolean _sign columns of the base schema.
        newTable.Columns.Add("mt_ocr_cd1", GetType(String))
        newTable.Columns.Add("mt_ocr_cd2", GetType(String))
        newTable.Columns.Add("mt_okyakusama_cd", GetType(String))
        newTable.Columns.Add("mt_ryokinsyunou_barcd", GetType(String))
        newTable.Columns.Add("ittai_okurijoprint_flg", GetType(String))
        newTable.Columns.Add("ittai_okurijoprint_delflg", GetType(String))
        newTable.Columns.Add("ittai_mtprint_flg", GetType(String))
        newTable.Columns.Add("mt_ryokinsyunou_barstring1", GetType(String))
        newTable.Columns.Add("mt_ryokinsyunou_barstring2", GetType(String))
        newTable.Columns.Add("mt_hyojisya_nm", GetType(String))
        newTable.Columns.Add("mt_okyaku_tracking_tel", GetType(String))
        newTable.Columns.Add("ittai_seikyuprint_flg", GetType(String))
        ' ittai_percent10_goukei_amt and ittai_percent8_goukei_amt are Integer like the other
        ' totals. Being added last, they take the highest ordinals in the returned table.
        newTable.Columns.Add("ittai_percent10_goukei_amt", GetType(Integer))
        newTable.Columns.Add("ittai_percent8_goukei_amt", GetType(Integer))

        ' Like the call on _baseTable, this runs on a table with no rows and so changes no row
        ' state. Every column added in this call exists only on newTable, so the next call starts
        ' again from the cached schema without them.
        newTable.AcceptChanges()
        Return newTable
    End Function

End Class

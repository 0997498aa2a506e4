' Fills one print-table row from one source row. Most columns are copied as is. Others are
' derived: joined name and address columns, per-character cells for phone, bank and account
' values, dates split into year, month and day, and names looked up in code masters. The tracking
' number columns are shown or blanked according to the first print-label config row and the
' preview flag. Two QR values, a customer barcode and convenience-store text are then built.
' CustomerBarcodeFlg and m_CvsGyosya live on the class and carry over between calls, and
' SetSignValue runs last on the finished row.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core
Imports Byd.Connection

Partial Public Class ItemLabelPrintProcessor

#Region "帳票データ作成関連"

    ''' <summary>
    ''' データ取り込み元データをデータ取り込み先データにセットする
    ''' </summary>
    ''' <param name="configSet"></param>
    ''' <param name="row">データ取り込み元データ行</param>
    ''' <param name="printrow">データ取り込み先データ行</param>
    ''' <param name="tsuisekiNoFormat">追跡番号のフォーマット</param>
    ''' <param name="tsuisekiNoLength">追跡番号の長さ</param>
    ''' <param name="isPreview">プレビュー実行か? True:プレビュー実行／False:プレビュー実行ではない</param>
    ''' <param name="PrintCustomerBarcode">お客様コードバーコードを印字する場合はTrueを設定</param>
    ''' <remarks></remarks>
    Friend Sub setPrintDataToPrintTable(ByVal configSet As DataSet, ByVal row As DataRow, _
                                        ByRef printrow As DataRow, _
                                        ByVal tsuisekiNoFormat As String, _
                                        ByVal tsuisekiNoLength As Integer, _
                                        ByVal isPreview As Boolean, PrintCustomerBarcode As Boolean)

        ' Filled only in the requester phone section further down; a zero there means no per-digit
        ' phone cells are written at all.
        Dim kokyakuTelLength As Integer

        '○共通項目
        printrow("receiver_kn_1") = row("receiver_kn_1")
        printrow("receiver_kn_2") = row("receiver_kn_2")

        ' ConnectMultiColumnData reads the listed columns from the source row, not from printrow.
        ' The same call form builds the sender name, sender kana, sender address, receiver name
        ' and receiver address below.
        printrow("receiver_kn") = ConnectMultiColumnData(row, New String() {"receiver_kn_1", _
                                                                            "receiver_kn_2"})
        ' Only the numerator of the tag count is blanked; the denominator, nifuda_cnt_bunbo, is
        ' copied from nifuda_cnt further down.
        printrow("nifuda_cnt_bunshi") = DBNull.Value       ' 荷札個数（分子） : この項目は空欄/nifuda_cnt_bunshi

        printrow("helpdesk_tel") = row("helpdesk_tel")

        ' リテラル１ : "お出かけ伝言サービス"/leteral1
        printrow("leteral1") = row("leteral1")

        ' リテラル２ : URL「」/leteral2
        printrow("leteral2") = row("leteral2")

        ' リテラル３ : "トラブル・紛失等の場合" /leteral3
        printrow("leteral3") = row("leteral3")

        ' リテラル４ /leteral4
        printrow("leteral4") = row("leteral4")

        ' リテラル５ : "紛失・上肢実損の補てん要件の詳細等"/leteral5
        printrow("leteral5") = row("leteral5")

        ' リテラル６ /leteral6
        printrow("leteral6") = row("leteral6")

        ' リテラル７ : "わくわく切手シリーズ""昭和の面影ー絵封筒"/leteral7
        printrow("leteral7") = row("leteral7")

        ' リテラル８ : URL ""/leteral8
        printrow("leteral8") = row("leteral8")

        ' リテラル９ /leteral9
        printrow("leteral9") = row("leteral9")


        ' リテラル１０ /leteral10
        printrow("leteral10") = row("leteral10")

        ' 受付係電話番号/uketsuke_tel
        printrow("uketsuke_tel") = row("uketsuke_tel")

        ' Plain copies like these do no conversion, so a DBNull in the source row stays DBNull in
        ' printrow.
        printrow("kitte_amt") = row("kitte_amt")                                                 ' 切手金額/kitte_amt
        printrow("waribiki_tracking_no") = row("waribiki_tracking_no")                           ' 割引対象の品物 : 品物部より取得した追跡番号/waribiki_tracking_no
        printrow("delivery_tel") = row("delivery_tel")                                           ' 指定配達店電話番号/delivery_tel
        printrow("security_amt") = row("security_amt")                                           ' セキュリティー保険金額 : 設定時表示/security_amt

        ' 取扱い場所 : スタッフ入力時(前回扱い値)/toriatsukai_place
        printrow("toriatsukai_place") = row("toriatsukai_place")

        ' 担当者 : スタッフ入力時(前回担当者値)/tanto_nm
        printrow("tanto_nm") = row("tanto_nm")

        ' Every *_sign flag starts False here. SetSignValue, at the end of this method, sets
        ' those that apply.
        printrow("inshi_sign") = False        ' 引き受け印さん用サイン対象の品物分の場合は"□"/inshi_sign

        ' 取扱支店 : 取扱支店名称コード⇒支店名称マスターより取得/toriatsukai_store
        printrow("toriatsukai_store") = row("toriatsukai_store")

        ' ゆうパック割引区分 1:同一割引 2:複数割引 : /yupack_douitsu_wari_kbn
        printrow("yupack_douitsu_wari_kbn") = row("yupack_douitsu_wari_kbn")

        ' yupack_douitsu_wari_kbn, copied just above, is read again from row when discount_kbn_nm
        ' is built, where it is compared with Constants.YUPACK_DOUITSU_WARI_KBN_ARI.
        printrow("douitsu_sign") = False      ' 印匡用同一割引フラグ「□」(渡し印の場合同一割引フラグONのとき、□(内枠あり)を表示、以外時は空白)/yupack_douitsu_wari_kbn
        printrow("douitsu_text") = DBNull.Value   ' 印匡用同一割引枚数     : 品物数/douitsu_text

        printrow("haitatsuten_nm") = row("haitatsuten_nm")     ' 配達店名:設定時表示/haitatsuten_nm

        printrow("goirainushi_no") = row("goirainushi_no")   ' 御依頼主NO/goirainushi_no

        printrow("thirty") = row("thirty")             ' 30日・480日民営・単価認証(完了報告時)

        printrow("print_date") = row("print_date")       ' 作成日時/print_date

        ' The source column tyakubarai_kbn is stored under the moto_ prefixed name. Its name comes
        ' from the 元／着払い種別 code list, and tyakubarai_kbn is read once more near the end to choose
        ' weight_nm.
        printrow("moto_tyakubarai_kbn") = row("tyakubarai_kbn")
        printrow("moto_tyakubarai_kbn_nm") = GetCodeName("元／着払い種別", row("tyakubarai_kbn").ToString())

        ' 郵便局統一請求 :郵便局統一請求コード/matome_payment_cd
        printrow("matome_payment_cd") = row("matome_payment_cd")

        ' 追跡番号関連の事前準備
        Dim labelConfig As DataTable
        ' Only Rows(0) of this table is read, so configSet must contain the table and it must hold
        ' at least one row, or the yobi5_kbn test throws. A trimmed yobi5_kbn of "2" blanks all
        ' six tracking columns outside preview; a preview always shows them.
        labelConfig = configSet.Tables("T070PrtLblCnfMst")
        ' 項目付加情報
        ' 1:表示する
        ' 2:通常時は非表示とする (1件印字時無印字) = OFFとする
        ' それ以外(空白):表示する
        ' OFFにする場合 isPreview = false 
        If (labelConfig.Rows(0).Item("yobi5_kbn").ToString.Trim.Equals("2") AndAlso _
            isPreview = False) Then
            ' 追跡番号 : "配達・追跡管理/tracking_no
            printrow("tracking_no") = DBNull.Value

            ' フォーマット処理済み追跡番号
            printrow("tracking_no_fmt") = DBNull.Value

            ' 追跡番号バーコード
            printrow("tracking_no_barcode") = DBNull.Value

            ' 風呂敷用追跡番号
            printrow("fukuro_tracking_no") = DBNull.Value

            ' 風呂敷用追跡番号(フォーマット処理済み)
            printrow("fukuro_tracking_no_fmt") = DBNull.Value

            ' 風呂敷用追跡バーコード
            printrow("fukuro_tracking_no_barcode") = DBNull.Value

        Else

            ' 追跡番号 : "配達・追跡管理/tracking_no
            printrow("tracking_no") = row("tracking_no")

            ' 追跡番号バーコード
            printrow("tracking_no_barcode") = row("tracking_no_barcode")

            ' 風呂敷用追跡番号
            printrow("fukuro_tracking_no") = row("fukuro_tracking_no")

            ' 風呂敷用追跡バーコード
            printrow("fukuro_tracking_no_barcode") = row("fukuro_tracking_no_barcode")

            'フォーマットにハイフンが存在する場合は、ハイフンで区切られた各桁数で分割してセットする
            'フォーマットにハイフンが存在しない場合は、フォーマットの値を桁数としてセットする
            Dim positions() As Integer
            Dim nmNumber As Integer
            ' The hyphen count chooses the branch. "4-4-4" gives three parts and group widths
            ' {4,4,4}. A format with no hyphen, such as "12", gives a single part and is used as a
            ' plain character count in the Else branch.
            Dim formatParts() As String = tsuisekiNoFormat.Split("-"c)

            If formatParts.Length > 1 Then
                '追跡番号内の区切線の位置解析処理
                ' ReDim takes the upper bound, so this makes formatParts.Length slots, one per group.
                ReDim positions(formatParts.Length - 1)
                ' Each part is parsed with the current culture and NumberStyles.Any. The first
                ' part that fails to parse ends the loop and leaves its slot and every later slot
                ' at 0. For "4-x-4", positions ends as {4,0,0}.
                For partIndex As Integer = 0 To formatParts.Length - 1
                    nmNumber = 0
                    If Integer.TryParse(formatParts(partIndex), Globalization.NumberStyles.Any, _
                                        Globalization.CultureInfo.CurrentCulture, nmNumber) Then
                        positions(partIndex) = nmNumber
                    Else
                        Exit For
                    End If
                Next
                '追跡番号内の区切線の位置を解析後、追跡番号をフォーマットに合わせてセットする
                printrow("tracking_no_fmt") = FormatValue(row("tracking_no").ToString, "-", positions)
                printrow("fukuro_tracking_no_fmt") = FormatValue(row("fukuro_tracking_no").ToString, "-", positions)
            Else
                '区切り記号がない場合には、桁数分の文字列をセットする
                printrow("tracking_no_fmt") = row("tracking_no").ToString.PadRight(tsuisekiNoFormat).Substring(0, tsuisekiNoFormat)
                printrow("fukuro_tracking_no_fmt") = row("fukuro_tracking_no").ToString.PadRight(tsuisekiNoFormat).Substring(0, tsuisekiNoFormat)
            End If

        End If

        ' 追跡番号下4桁を取得してセットする
        printrow("tracking_no_under4") = row("tracking_no").ToString.PadRight(tsuisekiNoLength).Substring(tsuisekiNoLength - 4, 4)

        '○共通項目(着日指定)
        printrow("kokyaku_senyo_no") = row("kokyaku_senyo_no")

        ' 引受年月日 : 引受日付/uketsuke_ymd
        printrow("uketsuke_ymd") = DBNull.Value
        ' Each date block sets every derived column to DBNull first, so a value that
        ' TryParseDateTime rejects leaves the label fields empty. On success the year, month and
        ' day are written without zero padding: month 3 prints as "3", while the full date keeps
        ' "yyyy/MM/dd".
        printrow("uketsuke_ymd_year") = DBNull.Value
        printrow("uketsuke_ymd_month") = DBNull.Value
        printrow("uketsuke_ymd_day") = DBNull.Value
        ' The DateTime.Now start value only fills the variable passed to TryParseDateTime. Nothing
        ' is written from it unless that call returns True.
        Dim uketsuke_ymd As DateTime = DateTime.Now
        If TryParseDateTime(row("uketsuke_ymd"), uketsuke_ymd) Then
            printrow("uketsuke_ymd") = uketsuke_ymd.ToString("yyyy/MM/dd")
            printrow("uketsuke_ymd_year") = uketsuke_ymd.Year.ToString
            printrow("uketsuke_ymd_month") = uketsuke_ymd.Month.ToString
            printrow("uketsuke_ymd_day") = uketsuke_ymd.Day.ToString
        End If

        ' 出荷年月日 : 出荷登録:出荷を行った年月日/syuka_ymd
        printrow("syuka_ymd") = DBNull.Value
        printrow("syuka_ymd_year") = DBNull.Value
        printrow("syuka_ymd_month") = DBNull.Value
        printrow("syuka_ymd_day") = DBNull.Value
        ' Only syuka_ymd also gets a kanji form, "yyyy年MM月dd日". That form keeps the two-digit
        ' month and day which the split columns drop.
        printrow("syuka_ymd_jpn") = DBNull.Value

        Dim syuka_ymd As Date = DateTime.Now
        If TryParseDateTime(row("syuka_ymd"), syuka_ymd) Then
            printrow("syuka_ymd") = syuka_ymd.ToString("yyyy/MM/dd")
            printrow("syuka_ymd_year") = syuka_ymd.Year.ToString
            printrow("syuka_ymd_month") = syuka_ymd.Month.ToString
            printrow("syuka_ymd_day") = syuka_ymd.Day.ToString
            printrow("syuka_ymd_jpn") = syuka_ymd.ToString("yyyy年MM月dd日")
        End If

        ' 注文年月日 : 注文年月日/order_ymd
        Dim keyString As String = ReplaceNullValueAsString(row("order_ymd"), "")
        ' order_ymd accepts only the compact eight-digit "yyyyMMdd" form through TryParseExact,
        ' not the wider TryParseDateTime used for the other dates. The column is not cleared
        ' beforehand, so an empty or unparsable value leaves whatever printrow already held there.
        Dim order_ymd As DateTime = DateTime.Now
        If (Not IsNullOrWhiteSpace(keyString) AndAlso _
            DateTime.TryParseExact(keyString _
                                , "yyyyMMdd" _
                                , Globalization.CultureInfo.CurrentCulture _
                                , Globalization.DateTimeStyles.AssumeLocal _
                                , order_ymd)) Then
            printrow("order_ymd") = order_ymd.ToString("yyyy/MM/dd")
        End If

        ' 契約局発行番号 : システム時刻を編集して取得／comprint_no
        printrow("comprint_no") = row("comprint_no")
        ' 契約局名 : 契約局発行名称/comprint_nm
        printrow("comprint_nm") = row("report_type_nm")

        ' 郵便物種別 : 郵便物種別/yubin_sbt
        printrow("yubin_sbt") = row("yubin_sbt")
        ' 郵便物種名 : "郵便種別"
        printrow("yubin_sbt_nm") = GetCodeName("郵便種別", row("yubin_sbt").ToString)

        ' 包装種別/horei_sbt
        printrow("horei_sbt") = row("horei_sbt")
        ' 包装種別名称
        printrow("horei_sbt_nm") = GetLocalSettingData(Constants.SIGSTG_KEY_HOREI, row("horei_sbt").ToString)

        ' The chilled and frozen checks are reset like every other *_sign column; no line in this
        ' method sets either of them True before SetSignValue.
        printrow("reizou_sign") = False           ' 冷蔵チェック/reizou_sign
        printrow("reitou_sign") = False         ' 冷凍チェック/reitou_sign

        '●依頼主
        ' 顧客長コード : マスター．顧客長コード/kokyaku_long_cd
        printrow("kokyaku_long_cd") = row("kokyaku_long_cd")
        ' 依頼主名 : 発送人名＋敬称 / "御中" ⇒　敬称を加える
        ' 発送人名 : 顧客  マスター．顧客名/kokyaku_nm
        ' 発送人名 : 顧客  マスター．顧客名２/kokyaku_nm
        ' 依頼主名(最大74) : 顧客  マスター．顧客名/kokyaku_nm
        ' 依頼主名(最大74) : 顧客  マスター．顧客名２/kokyaku_nm
        printrow("kokyaku_nm_1") = row("kokyaku_nm_1")
        printrow("kokyaku_nm_2") = row("kokyaku_nm_2")
        printrow("kokyaku_nm") = ConnectMultiColumnData(row, New String() {"kokyaku_nm_1", _
                                                                           "kokyaku_nm_2"})
        ' 依頼主敬称種別 : 敬称区分/goirai_keisho_kbn
        printrow("goirai_keisho_kbn") = row("kokyaku_keisho_kbn")
        ' 依頼主敬称種名 : "敬称区分"
        printrow("goirai_keisho_kbn_nm") = GetCodeName("敬称区分", row("kokyaku_keisho_kbn").ToString)

        ' 依頼主住所（最大104） : 顧客　マスター．顧客住所１　＋　顧客　マスター．顧客住所２/kokyaku_adr
        printrow("kokyaku_adr_1") = row("kokyaku_adr_1")
        printrow("kokyaku_adr_2") = row("kokyaku_adr_2")
        printrow("kokyaku_adr_3") = row("kokyaku_adr_3")
        printrow("kokyaku_adr") = ConnectMultiColumnData(row, New String() {"kokyaku_adr_1", _
                                                                            "kokyaku_adr_2", _
                                                                            "kokyaku_adr_3"})

        ' 依頼主電話番号 : 顧客　マスター．電話等の番号/kokyaku_tel
        ' 数字を一枠ずつ                                                         
        keyString = row("kokyaku_tel").ToString.Replace("-", "").Replace("(", "").Replace(")", "").trim
        ' kokyakuTelLength holds the character count after hyphens and parentheses are removed, so
        ' "03-1234-5678" leaves "0312345678", 10 characters. DBNull gives an empty string.
        kokyakuTelLength = keyString.Length
        ' Each character of the cleaned number goes to its own cell, kokyaku_tel_1, kokyaku_tel_2
        ' and so on. The exit test runs after the write for index 10, so at most eleven cells are
        ' filled. A ten-digit number fills cells 1 to 10, and anything longer stops at cell 11.
        ' The unstripped source value is also written to kokyaku_tel, but only when the cleaned
        ' length is above zero.
        If kokyakuTelLength > 0 Then
            For i As Integer = 0 To keyString.Length - 1
                printrow("kokyaku_tel") = row("kokyaku_tel")
                printrow("kokyaku_tel" & "_" & (i + 1).ToString) = keyString.Substring(i, 1)
                If i >= 10 Then Exit For
            Next
        End If

        '●依頼主(金融機関お届け時)
        Dim kinyuKikanSbtRow As DataRow = CodeMaster.FindByPrimaryKey("金融機関種別", row("kinyukikan_sbt").ToString)
        Dim kozaSbtRow As DataRow = CodeMaster.FindByPrimaryKey("口座種別", row("bank_account_sbt").ToString)

        ' Both lookups go through CodeMaster.FindByPrimaryKey. When a row is found, the name
        ' column becomes code_no, a dot and code_nm, so code 1 named X gives "1.X". When no row is
        ' found, the name column is left as it was rather than cleared.
        If kinyuKikanSbtRow IsNot Nothing Then
            Dim kinyuKikanSbtCodeNo As String = kinyuKikanSbtRow.Item("code_no").ToString
            Dim kinyuKikanSbtName As String = kinyuKikanSbtRow.Item("code_nm").ToString
            printrow("kinyukikan_sbt_nm") = kinyuKikanSbtCodeNo & "." & kinyuKikanSbtName
        End If

        If kozaSbtRow IsNot Nothing Then
            Dim kozaSbtCodeNo As String = kozaSbtRow.Item("code_no").ToString
            Dim kozaSbtName As String = kozaSbtRow.Item("code_nm").ToString
            printrow("bank_account_sbt_nm") = kozaSbtCodeNo & "." & kozaSbtName
        End If

        ' 振込み先か
        ' 加入者名１
        Dim kanyushaData1 As String = row("kanyusha_kn1").ToString
        Dim kanyushaData2 As String = row("kanyusha_kn2").ToString
        Dim bankCd As String = row("kinyukikan_cd").ToString
        Dim kinyukikan_shiten_cd As String = row("shiten_cd").ToString
        ' PadLeft(7) right-aligns the account in seven characters, so "1234" becomes three spaces
        ' followed by "1234". Because of the padding the length is at least 7, even for DBNull, so
        ' the bank_account per-character loop always runs. A number longer than 7 is kept whole,
        ' not cut.
        Dim bankAccount As String = row("bank_account").ToString.PadLeft(7)

        ' The two subscriber names, the bank code and the branch code use the same per-character
        ' pattern as the phone number but with no upper limit. A value of n characters fills cells
        ' _1 to _n. An empty value writes no cells and leaves its whole-value column untouched,
        ' since that column is only assigned inside the loop.
        Dim kanyushaData1Length As Integer = kanyushaData1.Length
        Dim kanyushaData2Length As Integer = kanyushaData2.Length
        Dim bankCdLength As Integer = bankCd.Length
        Dim kinyukikan_shiten_cdLength As Integer = kinyukikan_shiten_cd.Length
        Dim bankAccoutLength As Integer = bankAccount.Length


        ' 加入者名１
        If kanyushaData1Length > 0 Then
            For i As Integer = 0 To kanyushaData1.Length - 1
                printrow("kanyusha_kn1") = kanyushaData1
                printrow("kanyusha_kn1" & "_" & (i + 1).ToString) = kanyushaData1.Substring(i, 1)
            Next
        End If

        ' 加入者名２
        If kanyushaData2Length > 0 Then
            For i As Integer = 0 To kanyushaData2.Length - 1
                printrow("kanyusha_kn2") = kanyushaData2
                printrow("kanyusha_kn2" & "_" & (i + 1).ToString) = kanyushaData2.Substring(i, 1)
            Next
        End If

        If bankCdLength > 0 Then
            For i As Integer = 0 To bankCd.Length - 1
                printrow("kinyukikan_cd") = bankCd
                printrow("kinyukikan_cd" & "_" & (i + 1).ToString) = bankCd.Substring(i, 1)
            Next
        End If

        If kinyukikan_shiten_cdLength > 0 Then
            For i As Integer = 0 To kinyukikan_shiten_cd.Length - 1
                printrow("shiten_cd") = kinyukikan_shiten_cd
                printrow("shiten_cd" & "_" & (i + 1).ToString) = kinyukikan_shiten_cd.Substring(i, 1)
            Next
        End If

        If bankAccoutLength > 0 Then
            For i As Integer = 0 To bankAccount.Length - 1
                printrow("bank_account") = bankAccount
                printrow("bank_account" & "_" & (i + 1).ToString) = bankAccount.Substring(i, 1)
            Next
        End If
        ' 金融機関名
        printrow("kinyukikan_nm") = row("kinyukikan_nm")

        ' 支店名
        printrow("shiten_nm") = row("shiten_nm")

        ' 送金区分
        printrow("sokin_kbn") = row("sokin_kbn")

        ' 金融機関種別
        printrow("kinyukikan_sbt") = row("kinyukikan_sbt")

        ' 口座種別
        printrow("bank_account_sbt") = row("bank_account_sbt")

        ' 依頼者郵便番号 : 依頼者郵便番号/kokyaku_zip
        printrow("kokyaku_zip") = row("kokyaku_zip")
        ' DivideZipCode reads the value just copied into printrow, so the copy has to come first;
        ' the receiver zip below keeps the same order.
        DivideZipCode(printrow, "kokyaku_zip", printrow("kokyaku_zip").ToString)

        ' 依頼者会員ID(バーコード)
        printrow("kokyaku_com_member_id_barcode") = row("kokyaku_com_member_id_barcode")
        ' 依頼者会員ID
        printrow("kokyaku_com_member_id") = row("kokyaku_com_member_id")

        '●お届け先
        ' お届け先顧客長コード : お届け先顧客長コード/receiver_long_cd
        printrow("receiver_long_cd") = row("receiver_long_cd")

        ' お届け先名（最大72）/receiver_nm/任意
        printrow("receiver_nm_1") = row("receiver_nm_1")
        printrow("receiver_nm_2") = row("receiver_nm_2")
        printrow("receiver_nm") = ConnectMultiColumnData(row, New String() {"receiver_nm_1", _
                                                                           "receiver_nm_2"})

        ' お届け先敬称種別 : お届け先敬称区分/todoke_keisho_kbn
        printrow("todoke_keisho_kbn") = row("receiver_keisho_kbn")
        ' お届け先敬称種別
        printrow("todoke_keisho_kbn_nm") = GetCodeName("敬称区分", row("receiver_keisho_kbn").ToString)

        printrow("receiver_adr_1") = row("receiver_adr_1")      ' お届け先住所（最大100）/receiver_adr/任意
        printrow("receiver_adr_2") = row("receiver_adr_2")      ' お届け先住所（最大100）/receiver_adr/任意

        'データが配達局留、コンビニの場合、お届け先住所3の末尾に「【指定場所ダイレクト】」を連結して表記する。
        If row("cvs_hanbetsu_cd").ToString.Trim = "6" Then
            ' The store-direct suffix is appended only to printrow's receiver_adr_3. The joined
            ' receiver_adr below and the customer barcode further down both read the source row,
            ' so neither of them carries the suffix.
            printrow("receiver_adr_3") = (row("receiver_adr_3") + "【指定場所ダイレクト】")
        Else
            '通常時
            printrow("receiver_adr_3") = row("receiver_adr_3")
        End If

        printrow("receiver_adr") = ConnectMultiColumnData(row, New String() {"receiver_adr_1", _
                                                                             "receiver_adr_2", _
                                                                             "receiver_adr_3"})
        'お届け先住所（最大124） : お届け先住所１ ＋ お届け先住所２ ＋ お届け先住所３/receiver_adr/任意

        printrow("receiver_tel") = row("receiver_tel")     ' お届け先電話番号/receiver_tel/任意
        printrow("receiver_zip") = row("receiver_zip")     '郵便番号/1/0
        DivideZipCode(printrow, "receiver_zip", printrow("receiver_zip").ToString)

        '仕分No（バーコード）
        printrow("shiwake_no") = row("shiwake_no").ToString.Trim
        ' Trim runs before the empty test, so a whitespace-only sort number counts as empty and
        ' gives an empty formatted value. Otherwise the untrimmed source goes to FormatValue with
        ' group widths 2, 2 and 2, the same form used for a hyphenated tracking format.
        If String.IsNullOrEmpty(row("shiwake_no").ToString.Trim) = True Then
            printrow("shiwake_no_fmt") = ""
        Else
            printrow("shiwake_no_fmt") = FormatValue(row("shiwake_no").ToString, "-", {2, 2, 2})
        End If
        ' The sort barcode is copied trimmed and unformatted whether or not the number above was
        ' empty.
        printrow("shiwake_no_barcode") = row("shiwake_no_barcode").ToString.Trim

        '受付店名称
        printrow("uketsuke_store_nm") = row("uketsuke_store_nm")

        '○共通項目(荷札)
        ' 支払い方法区分/1-郵便局 or 郵便局2-発送業者/shiharai_houhou_kbn
        printrow("shiharai_houhou_kbn") = row("shiharai_houhou_kbn")
        ' 支払い方法一般名称
        printrow("shiharai_houhou_kbn_nm") = GetCodeName("支払方法区分", row("shiharai_houhou_kbn").ToString)
        ' 荷札個数（分母） : マスター．品物の個数/nifuda_cnt_bunbo
        printrow("nifuda_cnt_bunbo") = row("nifuda_cnt")

        ' 配達希望日/delivery_appoint_ymd/任意
        printrow("delivery_appoint_ymd") = DBNull.Value
        Dim delivery_appoint_ymd As DateTime = DateTime.Now
        printrow("delivery_appoint_ymd_year") = DBNull.Value
        printrow("delivery_appoint_ymd_month") = DBNull.Value
        printrow("delivery_appoint_ymd_day") = DBNull.Value
        printrow("delivery_appoint_ymd_dow") = DBNull.Value
        ' A successful parse also writes "ddd", the abbreviated day name in the current culture,
        ' and an "MM/dd" form. The _mmdd and _mmdd_Kakko columns are not reset beforehand, so they
        ' keep prior content when the parse fails.
        If TryParseDateTime(row("delivery_appoint_ymd"), delivery_appoint_ymd) Then
            printrow("delivery_appoint_ymd") = delivery_appoint_ymd.ToString("yyyy/MM/dd")

            printrow("delivery_appoint_ymd_year") = delivery_appoint_ymd.Year.ToString
            printrow("delivery_appoint_ymd_month") = delivery_appoint_ymd.Month.ToString
            printrow("delivery_appoint_ymd_day") = delivery_appoint_ymd.Day.ToString
            printrow("delivery_appoint_ymd_dow") = delivery_appoint_ymd.ToString("ddd")
            printrow("delivery_appoint_ymd_mmdd") = delivery_appoint_ymd.ToString("MM/dd")

            '月日を全角にして()で囲う
            Dim strDate As String = delivery_appoint_ymd.ToString("MM/dd").Trim
            ' StrConv with VbStrConv.Wide turns the half-width digits and slash into full-width
            ' ones, so "03/05" becomes "０３／０５". The brackets are added afterwards and stay
            ' half-width, giving "(０３／０５)".
            strDate = StrConv(strDate, VbStrConv.Wide)
            strDate = "(" + strDate + ")"
            printrow("delivery_appoint_ymd_mmdd_Kakko") = strDate

        End If

        ' 配達時間帯/delivery_appoint_time/任意
        printrow("delivery_appoint_time") = row("delivery_appoint_time")
        ' 配達時間帯
        printrow("delivery_appoint_time_nm") = GetCodeName2("配達時間帯区分", row("delivery_appoint_time").ToString, False)

        ' Eleven slot checks are reset: nine hour ranges, each named by its column suffix, plus AM
        ' and no slot. The slot code itself is only copied and given a name through GetCodeName2
        ' just above.
        printrow("delivery_time_sign_12_14") = False              ' 時間指定(12－14時)チェック/delivery_time_sign_12_14
        printrow("delivery_time_sign_14_16") = False              ' 時間指定(14－16時)チェック/delivery_time_sign_14_16
        printrow("delivery_time_sign_16_18") = False              ' 時間指定(16－18時)チェック/delivery_time_sign_16_18
        printrow("delivery_time_sign_18_20") = False              ' 時間指定(18－20時)チェック/delivery_time_sign_18_20
        printrow("delivery_time_sign_19_21") = False              ' 時間指定(19－21時)チェック/delivery_time_sign_19_21
        printrow("delivery_time_sign_20_21") = False              ' 時間指定(20－21時)チェック/delivery_time_sign_20_21
        printrow("delivery_time_sign_08_12") = False              '時間指定(08-12)
        printrow("delivery_time_sign_12_17") = False              '時間指定(12-17)
        printrow("delivery_time_sign_17_21") = False              '時間指定(17-21)
        printrow("delivery_time_sign_am") = False              '時間指定(AM)
        printrow("delivery_time_sign_none") = False              '時間指定(指定なし)

        '○共通項目(代引)
        ' 備考１～２０/free01～free20/任意
        printrow("free01") = row("free01")
        printrow("free02") = row("free02")
        printrow("free03") = row("free03")
        printrow("free04") = row("free04")
        printrow("free05") = row("free05")
        printrow("free06") = row("free06")
        printrow("free07") = row("free07")
        printrow("free08") = row("free08")
        printrow("free09") = row("free09")
        printrow("free10") = row("free10")
        printrow("free11") = row("free11")
        printrow("free12") = row("free12")
        printrow("free13") = row("free13")
        printrow("free14") = row("free14")
        printrow("free15") = row("free15")
        printrow("free16") = row("free16")
        printrow("free17") = row("free17")
        printrow("free18") = row("free18")
        printrow("free19") = row("free19")
        printrow("free20") = row("free20")

        printrow("payment_transfar_type") = row("payment_transfar_type")           ' 代引送金方法区分
        printrow("payment_transfar_type_nm") = GetCodeName("代引送金方法区分", row("payment_transfar_type").ToString)           ' 代引送金方法区分

        printrow("payment_amt") = row("payment_amt")            ' 代引金額（抽出結果のまま）/payment_amt
        ' Each amount is copied first and then passed to DivideNumberData as a string, with 7 and
        ' "\" as the last two arguments. The order matters because the split reads printrow, not
        ' row. The same pairing repeats for payment_tax and transfar_amt.
        DivideNumberData(printrow, "payment_amt", printrow("payment_amt").ToString, 7, "\")
        printrow("payment_tax") = row("payment_tax")           ' 代引金消費税（抽出結果のまま）/payment_tax
        DivideNumberData(printrow, "payment_tax", printrow("payment_tax").ToString, 7, "\")
        printrow("payment_taxable_amt") = row("payment_taxable_amt") ' 代引額課税額 クエリ抽出(代引額)-(代引額消費税額)
        printrow("payment_stamp_tax") = row("payment_stamp_tax") ' 代引印紙税 : 代引区分 = “1”（通常代引）場合、"印紙税150円.""非課税
        ' The stamp-tax name is always cleared here, even though payment_stamp_tax itself is
        ' copied just above.
        printrow("payment_stamp_tax_nm") = DBNull.Value
        printrow("payment_fee") = row("payment_fee") ' 代引手数料
        printrow("transfar_amt") = row("transfar_amt")   ' 送金額（抽出結果のまま）/transfar_amt/任意
        DivideNumberData(printrow, "transfar_amt", printrow("transfar_amt").ToString, 7, "\")

        printrow("mochikomi_syuka_kbn") = row("mochikomi_syuka_kbn")           ' 持込出荷区分
        printrow("mochikomi_syuka_kbn_nm") = GetCodeName("差出方法区分", row("mochikomi_syuka_kbn").ToString)           ' 持込出荷区分
        printrow("syuka_sign") = False              ' "出荷チェック"
        printrow("mochikomi_sign") = False                      ' "持込チェック"

        ' 荷物区分/waremono_kbn/任意
        ' 0:普通郵便物、1:現金類、2:貴金属類、3:有価証券類
        printrow("waremono_kbn") = row("waremono_kbn")
        ' The handling, perishable, mail-class, this-side-up and no-stacking names come from local
        ' settings through GetLocalSettingData, one Constants key each. Most other names in this
        ' method come from GetCodeName instead.
        printrow("waremono_kbn_nm") = GetLocalSettingData(Constants.SIGSTG_KEY_WAREMONO, row("waremono_kbn").ToString)
        printrow("waremono_sign") = False '○

        ' 生物区分 : 生物承諾をしている場合に値をセット。生物区分名称
        printrow("namamono_kbn") = row("namamono_kbn")
        printrow("namamono_kbn_nm") = GetLocalSettingData(Constants.SIGSTG_KEY_NAMAMONO, row("namamono_kbn").ToString)
        printrow("namamono_sign") = False '○

        ' 便類区分 : 便類区分名称/commodity_kbn_nm/任意
        ' コード名称
        printrow("binrui_kbn") = row("binrui_kbn")
        printrow("binrui_kbn_nm") = GetLocalSettingData(Constants.SIGSTG_KEY_BINRUI, row("binrui_kbn").ToString)
        printrow("binrui_sign") = False

        ' 逆さま厳守区分 : 逆さま厳守区分名称/gyakusama_ng_name/任意
        ' コード名称
        printrow("sakasama_ng_kbn") = row("sakasama_ng_kbn")
        printrow("sakasama_ng_kbn_nm") = GetLocalSettingData(Constants.SIGSTG_KEY_SAKASAMA_NG, row("sakasama_ng_kbn").ToString)
        printrow("sakasama_ng_sign") = False

        ' 下積み厳守区分 : 下積み厳守区分名称/shitadumi_ng_kbn_nm/任意
        ' コード名称
        printrow("shitadumi_ng_kbn") = row("shitadumi_ng_kbn")
        printrow("shitadumi_ng_kbn_nm") = GetLocalSettingData(Constants.SIGSTG_KEY_SHITADUMI_NG, row("shitadumi_ng_kbn").ToString)
        printrow("shitadumi_ng_sign") = False

        ' 代引セキュリティー保険額/daibiki_sec_amt/任意
        printrow("daibiki_sec_amt") = row("daibiki_sec_amt")

        ' 割引適用区分 : 割引材適用区分名称/discount_kbn/任意
        ' 連結することで何の割引かを特定できる
        '同一割引、複数割引なのかを判定する
        'yupack_douitsu_wari_kbn と yupack_fukusuwari_kbn を考慮する
        Dim yupack_douitsu_wari_kbn As String = row("yupack_douitsu_wari_kbn").ToString
        Dim yupack_fukusuwari_kbn As String = row("yupack_fukusuwari_kbn").ToString
        ' The discount name joins the matched labels with one space. Both flags on gives "同一 複数",
        ' one flag gives that label alone, and neither gives an empty string. The comparison is an
        ' exact Equals on the ToString value, so a padded code does not match.
        Dim discountNames As New List(Of String)
        If yupack_douitsu_wari_kbn.Equals(Constants.YUPACK_DOUITSU_WARI_KBN_ARI) Then
            discountNames.Add("同一")
        End If
        If yupack_fukusuwari_kbn.Equals(Constants.YUPACK_FUKUSUWARI_KBN_ARI) Then
            discountNames.Add("複数")
        End If
        ' discount_kbn is copied as is, while its name column is built from the two yupack flags
        ' above rather than from discount_kbn itself.
        printrow("discount_kbn") = row("discount_kbn")
        printrow("discount_kbn_nm") = String.Join(" ", discountNames.ToArray())

        printrow("horei_amt") = row("horei_amt")         ' 包装額（抽出結果のまま）/horei_amt/任意
        printrow("waribiki_amt") = row("waribiki_amt")         ' 割引額（抽出結果のまま）/waribiki_amt/任意
        printrow("post_amt") = row("post_amt")            ' 郵便物額（抽出結果のまま）/post_amt/任意
        printrow("registered_amt") = row("registered_amt")      ' 書留額（抽出結果のまま）/registered_amt/任意
        printrow("daibiki_fee") = row("daibiki_fee")      ' daibiki_fee


        ' 破損額（抽出結果のまま）
        ' 書留セキュリティ特定記録種別が"0"の場合、編集しない
        If row("kakitome_security_sbt") = "0" Then
            printrow("damaged_amt") = DBNull.Value
        Else
            printrow("damaged_amt") = row("damaged_amt")
        End If

        printrow("sonota_amt") = row("sonota_amt")          ' その他額（抽出結果のまま）/sonota_amt/任意
        printrow("receipt_amt") = row("receipt_amt")         ' 領収額（抽出結果のまま）/receipt_amt

        printrow("todokehagaki_kbn") = row("todokehagaki_kbn")     ' 届け葉書区分/todokehagaki_kbn/任意
        printrow("todokemail_kbn") = row("todokemail_kbn")       ' 届けメール区分/todokemail_kbn/任意

        printrow("notice_sign") = False              ' 通知チェックボックス ON:"■" OFF:"□"

        '交付種別
        printrow("koufu_sbt") = row("koufu_sbt")
        printrow("koufu_sbt_nm") = GetCodeName("交付種別", row("koufu_sbt").ToString)

        printrow("kanyusha_nm") = row("kanyusha_nm")          ' 加入者名/kanyusha_nm
        printrow("transfar_account1") = row("transfar_account1")      ' 振込先口座1/transfar_account1
        printrow("transfar_account2") = row("transfar_account2")      ' 振込先口座2/transfar_account2
        printrow("transfar_account3") = row("transfar_account3")      ' 振込先口座3/transfar_account3
        ' Only the first and third parts of each account are passed to DivideStringData, with
        ' widths 5 and 8. The second part is copied whole.
        DivideStringData(printrow, "transfar_account1", printrow("transfar_account1").ToString, 5)
        DivideStringData(printrow, "transfar_account3", printrow("transfar_account3").ToString, 8)

        printrow("multi_account1") = row("multi_account1")      ' 多数口座1/multi_account1
        printrow("multi_account2") = row("multi_account2")      ' 多数口座2/multi_account2
        printrow("multi_account3") = row("multi_account3")      ' 多数口座3/multi_account3
        DivideStringData(printrow, "multi_account1", printrow("multi_account1").ToString, 5)
        DivideStringData(printrow, "multi_account3", printrow("multi_account3").ToString, 8)

        '○共通項目(総額票)
        printrow("order_no") = row("order_no")
        printrow("payment_bulk_barcode") = row("payment_bulk_barcode")           ' 代引一括バーコード
        printrow("payment_bulk_stamp_tax") = row("payment_bulk_stamp_tax")        ' 代引印紙税一括不要


        printrow("kokyaku_cd") = row("kokyaku_cd")                 ' 依頼主コード/kokyaku_cd
        printrow("item_name") = row("item_name")               ' 品名（最大"38"）/item_name/任意

        ' 商品サイズ区分(0:60,1:80,2:100,3:120,4:140,5:160,6:170,7:"指定なし"
        printrow("size_kbn") = row("size_kbn").trim                ' 商品サイズ区分
        ' size_kbn is stored trimmed, but the name lookup uses the untrimmed ToString value.
        printrow("size_kbn_nm") = GetCodeName("商品サイズ区分", row("size_kbn").ToString)        '商品サイズ区分名称
        ' 60サイズチェック、以下同様にチェック
        printrow("size_60_sign") = False
        printrow("size_80_sign") = False
        printrow("size_100_sign") = False
        printrow("size_120_sign") = False
        printrow("size_140_sign") = False
        printrow("size_160_sign") = False
        printrow("size_170_sign") = False

        printrow("item_cnt_bunshi") = row("item_cnt_bunshi")      ' 品物個数（分子）/item_cnt_bunshi
        printrow("item_cnt_bunbo") = row("item_cnt_bunbo")      ' 品物個数（分母）/item_cnt_bunbo

        printrow("kokyaku_kn_1") = row("kokyaku_kn_1")       ' 依頼主名（最大72）
        printrow("kokyaku_kn_2") = row("kokyaku_kn_2")       ' 依頼主名（最大72）
        printrow("kokyaku_kn") = ConnectMultiColumnData(row, New String() {"kokyaku_kn_1", _
                                                                           "kokyaku_kn_2"})       ' 依頼主名（最大72）
        printrow("trans_member_id") = row("trans_member_id")      ' 発送人会員ID/trans_member_id
        printrow("receiver_member_id") = row("receiver_member_id")      ' お届け先会員ID/receiver_member_id

        ' 重量（抽出結果のまま）
        printrow("weight") = row("weight")

        ' 価格（抽出結果のまま）/item_value/任意
        printrow("item_value") = row("item_value")

        ' 留置期間（抽出結果のまま）/tomeoki_kikan/任意
        printrow("tomeoki_kikan") = row("tomeoki_kikan")


        printrow("kiji_nm_1") = row("kiji_nm_1")             ' 記事(品名)/kiji_nm_1/任意
        printrow("kiji_nm_2") = row("kiji_nm_2")             ' 記事(住所)/kiji_nm_2/任意

        printrow("ent_cod") = row("ent_cod")      ' 企業コード/ent_cod/任意
        printrow("bes_cod") = row("bes_cod")      ' 部署コード/bes_cod/任意
        printrow("dep001_cod") = row("dep001_cod")     ' 任意コード１/dep001_cod
        printrow("dep002_cod") = row("dep002_cod")     ' 任意コード２/dep002_cod
        printrow("kamotsu_shohin_cd") = row("kamotsu_shohin_cd")

        printrow("label_print_shohin_cd") = row("label_print_shohin_cd")

        ' The label expiry date follows the same reset-then-parse pattern, without a day name or
        ' kanji form.
        printrow("label_yuukou_ymd") = DBNull.Value
        Dim label_yukou_ymd As DateTime = DateTime.Now
        printrow("label_yuukou_ymd_year") = DBNull.Value
        printrow("label_yuukou_ymd_month") = DBNull.Value
        printrow("label_yuukou_ymd_day") = DBNull.Value
        If TryParseDateTime(row("label_yuukou_ymd"), label_yukou_ymd) Then
            printrow("label_yuukou_ymd") = label_yukou_ymd.ToString("yyyy/MM/dd")

            printrow("label_yuukou_ymd_year") = label_yukou_ymd.Year.ToString
            printrow("label_yuukou_ymd_month") = label_yukou_ymd.Month.ToString
            printrow("label_yuukou_ymd_day") = label_yukou_ymd.Day.ToString
        End If


        ' kakitome_security_sbt is read from row three times: earlier to blank damaged_amt, here
        ' for its name, and later in the customer barcode test.
        printrow("kakitome_security_sbt") = row("kakitome_security_sbt")
        ' 書留／セキュリティ／特定記録種別
        printrow("kakitome_security_sbt_nm") = GetCodeName("書留／セキュリティ／特定記録種別", row("kakitome_security_sbt").ToString)

        '代引種別
        printrow("daibiki_sbt") = row("daibiki_sbt")

        '代引一括種別
        printrow("daibiki_matome_kbn") = row("daibiki_matome_kbn")

        ' 25㎏超区分(0:単票、1:25㎏超区分)
        printrow("over_25kg_kbn") = row("over_25kg_kbn")

        '******************************************************
        ' QRコード　S
        '******************************************************
        Dim dicForQR As Generic.Dictionary(Of String, Object) = New Generic.Dictionary(Of String, Object)

        '御依頼主
        dicForQR.Clear()
        ' dicForQR is reused for both QR values and cleared before each fill, since Dictionary.Add
        ' throws on a key that is already present. The sender QR takes five values straight from
        ' row, DBNull included.
        dicForQR.Add("label_print_shohin_cd", row("label_print_shohin_cd"))
        dicForQR.Add("kamotsu_shohin_cd", row("kamotsu_shohin_cd"))
        dicForQR.Add("com_member_id", row("com_member_id"))
        dicForQR.Add("com_pc_id", row("com_pc_id"))
        dicForQR.Add("login_user_id", row("login_user_id"))
        printrow("kokyaku_qr_value") = QRCodeValueBuilder.CreateKokyakuQRValue(dicForQR)

        '****************************************************************
        '*'入力パターン　キーオーペレータ（1：運賃抜き、0：運賃あり）
        '****************************************************************
        printrow("syuka_input_pattern_cd") = row("yobi01")

        '************************************
        '* 運賃あり場合のみ、引き受けQRコードを印字
        '************************************
        If row("yobi01").ToString.Equals("1") = False Then
            '重量ゆうパック区分が"0"の場合のみ、QRコードを表示する
            If row("field_yobi05").ToString.Trim = "0" Then
                ' The acceptance QR is built only when yobi01 is not exactly "1" and the trimmed
                ' field_yobi05 is "0". In every other case hikiuke_qr_value becomes an empty
                ' string, not DBNull. yobi01 is compared without Trim, so any other text, padded
                ' ones included, takes the QR path.
                dicForQR.Clear()
                ' The QR keys differ from the source columns. okurijyo_no feeds tsuiseki_no,
                ' receiver_zip feeds kokyaku_zip, and payment_amt and payment_tax feed the two
                ' daibiki amount keys.
                dicForQR.Add("tsuiseki_no", row("okurijyo_no"))
                dicForQR.Add("kokyaku_zip", row("receiver_zip"))
                dicForQR.Add("haitatsushitei_ymd", row("delivery_appoint_ymd"))
                dicForQR.Add("haitatsushitei_zon_kbn", row("delivery_appoint_time"))
                dicForQR.Add("horei_sbt", row("horei_sbt"))
                dicForQR.Add("daibiki_sbt", row("daibiki_sbt"))
                dicForQR.Add("kakitome_security_sbt", row("kakitome_security_sbt"))
                dicForQR.Add("daibiki_matome_kbn", row("daibiki_matome_kbn"))
                dicForQR.Add("over_25kg_kbn", row("over_25kg_kbn"))
                dicForQR.Add("daibiki_shinadai_kingaku", row("payment_amt"))
                dicForQR.Add("daibiki_shinashohizei_kingaku", row("payment_tax"))
                printrow("hikiuke_qr_value") = QRCodeValueBuilder.CreateHikiukeQRValue(dicForQR)
            Else
                printrow("hikiuke_qr_value") = String.Empty
            End If
        Else
            '運賃抜きの場合、ブランクに変える
            printrow("hikiuke_qr_value") = String.Empty
        End If
        '******************************************************
        ' QRコード　E
        '******************************************************

        '利用者バーコード
        printrow("lbl_prt_member_pay_cd") = row("lbl_prt_member_pay_cd")


        ' レジャー区分
        printrow("leisure_kbn") = row("leisure_kbn")

        ' 風呂敷出荷年月日
        printrow("fukurosyuka_ymd") = DBNull.Value
        ' The fukuro ship date uses the same reset-then-parse pattern as the other split dates.
        printrow("fukurosyuka_ymd_year") = DBNull.Value
        printrow("fukurosyuka_ymd_month") = DBNull.Value
        printrow("fukurosyuka_ymd_day") = DBNull.Value
        Dim fukurosyuka_ymd As DateTime = DateTime.Now
        If TryParseDateTime(row("fukurosyuka_ymd"), fukurosyuka_ymd) Then
            printrow("fukurosyuka_ymd") = fukurosyuka_ymd.ToString("yyyy/MM/dd")
            printrow("fukurosyuka_ymd_year") = fukurosyuka_ymd.Year.ToString
            printrow("fukurosyuka_ymd_month") = fukurosyuka_ymd.Month.ToString
            printrow("fukurosyuka_ymd_day") = fukurosyuka_ymd.Day.ToString
        End If

        '出荷待機区分：LeisureWaitingKbn，遊びの待機の場合「1」，暮らしの待機の場合「2」
        Dim leisureKbn As String = ReplaceNullValueAsString(row("leisure_kbn"), String.Empty)
        '滞留区分：LeisureStayKbn，KukoAriは「1」なし「0」
        Dim kukoriyoKbn As String = ReplaceNullValueAsString(row("kukoriyo_kbn"), String.Empty)

        ' プレイ年月日
        Dim play_ymd As DateTime = DateTime.Now
        ' 搭乗年月日
        printrow("play_ymd") = DBNull.Value
        printrow("play_ymd_year") = DBNull.Value
        printrow("play_ymd_month") = DBNull.Value
        printrow("play_ymd_day") = DBNull.Value
        printrow("boarding_ymd") = DBNull.Value
        printrow("boarding_ymd_year") = DBNull.Value
        printrow("boarding_ymd_month") = DBNull.Value
        printrow("boarding_ymd_day") = DBNull.Value
        ' One parsed play_ymd feeds two sets of columns: the play columns when leisure_kbn is "1"
        ' or "2", and the boarding columns when kukoriyo_kbn is "1". Both, one or neither set may
        ' be filled for the same row, and all eight columns start as DBNull.
        If TryParseDateTime(row("play_ymd"), play_ymd) Then
            'LeisureWaitingKbn(出荷待機区分)が1または2の場合
            If (leisureKbn.Equals("1") = True OrElse _
                leisureKbn.Equals("2") = True) Then
                printrow("play_ymd") = play_ymd.ToString("yyyy/MM/dd")
                printrow("play_ymd_year") = play_ymd.Year.ToString
                printrow("play_ymd_month") = play_ymd.Month.ToString
                printrow("play_ymd_day") = play_ymd.Day.ToString
            End If
            'LeisureStayKbnが1(KukoAri)の場合
            If kukoriyoKbn.Equals("1") Then
                printrow("boarding_ymd") = play_ymd.ToString("yyyy/MM/dd")
                printrow("boarding_ymd_year") = play_ymd.Year.ToString
                printrow("boarding_ymd_month") = play_ymd.Month.ToString
                printrow("boarding_ymd_day") = play_ymd.Day.ToString
            End If
        End If

        ' プレイ時
        printrow("play_hh") = DBNull.Value
        printrow("play_hh_12") = DBNull.Value
        printrow("boarding_hh_12") = DBNull.Value
        Dim play_hh As Integer = 0
        ' play_hh is written as parsed. The 12-hour columns take play_hh Mod 12 under the same two
        ' conditions as the dates, so 13 gives 1, 12 and 0 both give 0, and 23 gives 11.
        If (Int32.TryParse(row("play_hh").ToString, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, play_hh)) Then
            printrow("play_hh") = play_hh
            'LeisureWaitingKbn(出荷待機区分)が1または2の場合
            If (leisureKbn.Equals("1") = True OrElse _
                leisureKbn.Equals("2") = True) Then
                printrow("play_hh_12") = (play_hh Mod 12)
            End If
            'LeisureStayKbnが1(KukoAri)の場合
            If kukoriyoKbn.Equals("1") Then
                printrow("boarding_hh_12") = (play_hh Mod 12)
            End If
        End If

        ' プレイ時間帯 コード名称
        printrow("play_time_am_sign") = False '○
        printrow("play_time_pm_sign") = False '○
        ' 搭乗時間帯 コード名称
        printrow("boarding_time_am_sign") = False '○
        printrow("boarding_time_pm_sign") = False '○

        ' クラブ本数
        printrow("club_honsu") = DBNull.Value
        Dim club_honsu As Integer = 0

        ' club_honsu stays DBNull unless the TryParse helper accepts the text.
        If TryParse(row("club_honsu").ToString, club_honsu) Then
            printrow("club_honsu") = club_honsu
        End If

        ' 空港利用区分（抽出結果のまま）
        printrow("kukoriyo_kbn") = row("kukoriyo_kbn")

        ' 空港利用区分チェック
        printrow("kukoriyo_sign") = False '○

        ' 国家名
        printrow("kokusya_nm") = row("kokusya_nm")

        ' 利用便名
        printrow("riyobin_nm") = row("riyobin_nm")

        ' 予約申込日
        printrow("yoyakumake_ymd") = row("yoyakumake_ymd")

        ' ゴルフチェック
        printrow("golf_sign") = False '○

        ' スキーチェック
        printrow("ski_sign") = False '○

        ' 風呂敷運賃
        printrow("fukurounchin_amt") = row("fukurounchin_amt")

        ' 予約チェック
        printrow("yoyaku_sign") = False '○

        ' 管理番号
        printrow("kanri_no") = row("kanri_no")

        'お客様コードバーコードについて---Start
        'お客様コードバーコードをセットするか？
        '１．印字項目の「お客様コードバーコード」を「する」がON　かつ
        '２．郵便物種別＝"6"、または郵便物種別＝"2"かつ書留／セキュリティ／特定記録種別＝"0"のもの
        '本ケースの場合（１）＆（２）の条件を満たせば、お客様コードバーコードをセット
        Dim flgCustomerBarcode As Boolean = True

        ' With PrintCustomerBarcode on, flgCustomerBarcode stays True only for mail class "6", or
        ' class "2" with kakitome_security_sbt "0". It also needs the DefaultLedgerSheetMaster row
        ' for comprint_no to have print_cnt no higher than 12, so 13 turns it off and 12 does not.
        ' No master row, or a null print_cnt read as 0, keeps it True. Any other class turns it
        ' off.
        If PrintCustomerBarcode = True Then
            Dim yubinSbt As String = ReplaceNullValueAsString(row("yubin_sbt"), String.Empty)
            Dim kakitomeSecuritySbt As String = ReplaceNullValueAsString(row("kakitome_security_sbt"), String.Empty)
            'comprint_noの定義
            Dim comprintNo As String = ReplaceNullValueAsString(row("comprint_no"), String.Empty)

            'yubin_sbt=6の判定---Start
            If yubinSbt = "6" Then
                'T070DefLdgShtマスタからcomprint_noを基にprint_cntを取得する。
                Dim defldgshtMstData As DataTable = DefaultLedgerSheetMaster.FindByPrimaryKey(comprintNo)

                If defldgshtMstData.Rows.Count > 0 Then
                    If ReplaceNullValueAsInteger(defldgshtMstData.Rows(0).Item("print_cnt"), 0) > 12 Then
                        flgCustomerBarcode = False
                    End If
                End If
                'yubin_sbt=6の判定---End
            ElseIf yubinSbt = "2" And _
                   kakitomeSecuritySbt = "0" Then

                'T070DefLdgShtマスタからcomprint_noを基にprint_cntを取得する。
                Dim defldgshtMstData As DataTable = DefaultLedgerSheetMaster.FindByPrimaryKey(comprintNo)

                If defldgshtMstData.Rows.Count > 0 Then
                    If ReplaceNullValueAsInteger(defldgshtMstData.Rows(0).Item("print_cnt"), 0) > 12 Then
                        flgCustomerBarcode = False
                    End If
                End If
            Else
                flgCustomerBarcode = False
            End If

        ElseIf CustomerBarcodeFlg = False Then
            'お客様コードバーコードの有無フラグをキャッシュする---Start
            Dim comprint_no_Config As String = row("comprint_no").ToString.Trim
            ' Runs only when PrintCustomerBarcode is off and the class-level CustomerBarcodeFlg is
            ' still False. A first config row with a trimmed yobi7_kbn of "2" sets the flag True.
            ' Nothing in this method resets it, so later calls skip this lookup. With no config
            ' row the flag stays False and the lookup repeats on the next call.
            Dim dtConfig As DataTable = PrintLabelConfigEntity.SelectData(comprint_no_Config)

            If dtConfig.Rows.Count > 0 Then
                CustomerBarcodeFlg = ReplaceNullValueAsString(dtConfig.Rows(0).Item("yobi7_kbn"), String.Empty).Trim.Equals("2")
            End If
            'お客様コードバーコードの有無フラグをキャッシュする---End

        End If


        'お客様コードバーコード枠について
        If PrintCustomerBarcode AndAlso flgCustomerBarcode = True Then

            Dim strd As New Generic.Dictionary(Of String, String)


            If row("comprint_no").ToString.Trim.Equals("1100782") = False Then
                strd.Add("todoke_kokyaku_zip", row("receiver_zip").ToString)
                strd.Add("todoke_kokyaku_adr1", row("receiver_adr_1").ToString)
                strd.Add("todoke_kokyaku_adr2", row("receiver_adr_2").ToString)
                strd.Add("todoke_kokyaku_adr3", row("receiver_adr_3").ToString)

            Else
                strd.Add("todoke_kokyaku_zip", row("kokyaku_zip").ToString)
                strd.Add("todoke_kokyaku_adr1", row("kokyaku_adr_1").ToString)
                strd.Add("todoke_kokyaku_adr2", row("kokyaku_adr_2").ToString)
                strd.Add("todoke_kokyaku_adr3", row("kokyaku_adr_3").ToString)

            End If

            printrow("customer_barcode") = CustomerBarcodeBuilder.CreateCustomerBarcodeValue(strd)
        ElseIf CustomerBarcodeFlg = True Then
            ' Reached when the branch above did not run but CustomerBarcodeFlg is True. That
            ' includes the case where PrintCustomerBarcode is on and the mail-class or print_cnt
            ' test failed, if an earlier call had set the flag. This branch always uses the
            ' receiver address.
            Dim strd As New Generic.Dictionary(Of String, String)
            strd.Add("todoke_kokyaku_zip", row("receiver_zip").ToString)
            strd.Add("todoke_kokyaku_adr1", row("receiver_adr_1").ToString)
            strd.Add("todoke_kokyaku_adr2", row("receiver_adr_2").ToString)
            strd.Add("todoke_kokyaku_adr3", row("receiver_adr_3").ToString)


            printrow("customer_barcode") = CustomerBarcodeBuilder.CreateCustomerBarcodeValue(strd)
        Else
            printrow("customer_barcode") = DBNull.Value
        End If
        'お客様コードバーコードについて---End

        '速達・配達日指定種別を設定
        printrow("haitatsushitei_sbt") = row("haitatsushitei_sbt")
        printrow("haitatsushitei_sbt_nm") = GetCodeName("速達・配達日指定種別", row("haitatsushitei_sbt").ToString)

        '届け先局留フラグを設定
        printrow("todoke_kyokudome_kbn") = row("todoke_kyokudome_kbn")

        '局留め支店名を設定
        printrow("todoke_kyokudome_shiten_nm") = row("todoke_kyokudome_shiten_nm")

        'コンビニ判別コードを設定
        printrow("cvs_hanbetsu_cd") = row("cvs_hanbetsu_cd")

        ' Store pickup handling runs for any trimmed cvs_hanbetsu_cd other than empty, "0" and
        ' "6". For "6" only the receiver address suffix added earlier applies.
        If row("cvs_hanbetsu_cd").ToString.Trim <> String.Empty AndAlso _
            row("cvs_hanbetsu_cd").ToString.Trim <> "0" AndAlso _
            row("cvs_hanbetsu_cd").ToString.Trim <> "6" Then    'コンビニ判別コードが"配達局留"であれば、コンビニ関する処理は実行しない

            'コンビニ取扱事業者
            If m_CvsGyosya Is Nothing Then
                ' The table is loaded once and kept in m_CvsGyosya for later rows.
                m_CvsGyosya = SettingMaster.GetCodeList("78") 'コンビニサービス取扱事業者コード
            End If
            ' The operator name is the trimmed CONSTANT02 of the first cached row whose CONSTANT01
            ' equals the trimmed cvs_gyosya_cd. No match gives an empty string.
            Dim row_CvsGyosya As DataRow() = m_CvsGyosya.Select("CONSTANT01 = '" & row("cvs_gyosya_cd").trim & "'")

            If row_CvsGyosya.Length > 0 Then
                printrow("cvs_gyosya_nm") = DBHelper.GetString(row_CvsGyosya(0).Item("CONSTANT02")).Trim
            Else
                printrow("cvs_gyosya_nm") = String.Empty
            End If

            Dim strKanriNo As String = row("kanri_no").ToString.Trim
            Dim cvsDataRows As DataRow() = Nothing
            Dim cvsData As DataTable = Nothing
            Dim strAddSelect As String = String.Empty

            ' Single quotes in kanri_no are doubled before it goes into the extra filter, so a
            ' value like a'b stays one literal. The query runs once per call through the
            ' class-level accessor, unlike the cached operator list above.
            strAddSelect = "and T070DpcPlnTrxHer_1.kanri_no = '" & strKanriNo.Replace("'", "''") & "'"
            cvsData = DeliveryPlanTransaction.GetT070DpcPlnTrxHerData3(accessor, strAddSelect, String.Empty)

            ' An empty result is allowed. cvsDataRows is then empty, cvsDataRow stays Nothing, and
            ' the store tracking columns are not written in this branch.
            cvsDataRows = cvsData.Select  'データが0件でもエラーではない

            Dim tenpoTrackingNo As String = String.Empty
            Dim cvsDataRow As DataRow = Nothing
            'データがあった場合
            If cvsDataRows.Length > 0 Then
                ' Only the first returned row is used. The store tracking value is characters 3
                ' and 4 of cvs_cvs_cd, then cvs_tenpo_cd, then tracking_no, so cvs_cvs_cd needs at
                ' least four characters or Substring throws. "AB12", "345678" and "123456789012"
                ' give "12345678123456789012", which FormatValue then groups as 2, 6 and 12.
                cvsDataRow = cvsDataRows(0)

                '店舗追跡バーコードの生成
                tenpoTrackingNo = cvsDataRow("cvs_cvs_cd").ToString.Substring(2, 2)
                tenpoTrackingNo &= cvsDataRow("cvs_tenpo_cd").ToString
                tenpoTrackingNo &= row("tracking_no").ToString
                printrow("tenpo_tracking_barcode") = tenpoTrackingNo
                printrow("tenpo_tracking_fmt") = FormatValue(tenpoTrackingNo, "-", New Integer() {2, 6, 12}) '2,6,12
            End If

            'データが"0"(または空欄)の場合、空欄にする(表示なし)
            'データが"1"または"2"の場合、コンビニ名と店舗名を表示
            'データが"3"または"4"の場合、店舗名に"【局窓口受取】"を付けて表示
            'データが"5"の場合、店舗名を表示
            If cvsDataRow Is Nothing OrElse cvsDataRow("cvs_hanbetsu_cd").ToString.Trim = "0" Then
                ' The text is chosen by the cvs_hanbetsu_cd of the queried row, not of the source
                ' row. OrElse keeps that field from being read when no row was found.
                printrow("convenience_information") = String.Empty
            ElseIf cvsDataRow("cvs_hanbetsu_cd").ToString.Trim = "1" Or _
                cvsDataRow("cvs_hanbetsu_cd").ToString.Trim = "2" Then
                ' For codes "1" and "2", the text is the chain name, a space and the store name.
                ' The store code in brackets is added for every chain except one name matched
                ' literally after Trim.
                If cvsDataRow("cvs_cvs_nm").ToString.Trim = "ミニストップ" Then
                    printrow("convenience_information") = cvsDataRow("cvs_cvs_nm").ToString.Trim + " " + cvsDataRow("cvs_tenpo_nm").ToString.Trim
                Else
                    printrow("convenience_information") = cvsDataRow("cvs_cvs_nm").ToString.Trim + " " + cvsDataRow("cvs_tenpo_nm").ToString.Trim + "(" + cvsDataRow("cvs_tenpo_cd").ToString.Trim + ")"
                End If
            ElseIf cvsDataRow("cvs_hanbetsu_cd").ToString.Trim = "3" Or _
                cvsDataRow("cvs_hanbetsu_cd").ToString.Trim = "4" Then
                ' Codes "3" and "4" take the trimmed store name and append the counter-pickup
                ' suffix in a second step. Code "5" gives the store name alone, and any other code
                ' an empty string.
                printrow("convenience_information") = cvsDataRow("cvs_tenpo_nm").ToString.Trim
                printrow("convenience_information") += "【局窓口受取】"
            ElseIf cvsDataRow("cvs_hanbetsu_cd").ToString.Trim = "5" Then
                printrow("convenience_information") = cvsDataRow("cvs_tenpo_nm").ToString.Trim
            Else
                printrow("convenience_information") = String.Empty
            End If

        Else
            'コンビニ判別コードが空欄、"0"、"6"の場合は「コンビニ事業者」「店舗追跡バーコード」は非表示にする。
            If isPreview Then
                'プレビュー実行時点はダミー表示を出す．
                printrow("tenpo_tracking_barcode") = "00XXXXXX" & row("tracking_no").ToString
                printrow("tenpo_tracking_fmt") = "00-XXXXXX-" & row("tracking_no").ToString
            Else
                ' Outside preview all three store columns are cleared. The preview branch above
                ' writes placeholder barcodes around the real tracking number and leaves
                ' cvs_gyosya_nm untouched.
                printrow("cvs_gyosya_nm") = String.Empty
                printrow("tenpo_tracking_barcode") = String.Empty
                printrow("tenpo_tracking_fmt") = String.Empty
            End If

        End If

        '重量ゆうパック区分を設定
        printrow("weight_kbn_nm") = GetCodeName("重量ゆうパック区分", row("field_yobi05").ToString, True)

        '重量欄
        If row("field_yobi05").ToString.Trim = "1" Then
            'データが"1"（重量ゆうパック）にて表示
            'データが"0"（重量ゆうパックでない）場合は非表示
            If row("daibiki_sbt").ToString.Trim = "1" Then
                ' For heavy-parcel class "1", a daibiki_sbt of "1" wins over tyakubarai_kbn. A
                ' tyakubarai_kbn of "1" or "0" picks one of the other two labels. Any other value,
                ' or any class but "1", leaves weight_nm empty.
                printrow("weight_nm") = "代引重量"
            ElseIf row("tyakubarai_kbn").ToString.Trim = "1" Then
                printrow("weight_nm") = "着払重量"
            ElseIf row("tyakubarai_kbn").ToString.Trim = "0" Then
                printrow("weight_nm") = "元払重量"
            Else
                printrow("weight_nm") = String.Empty
            End If
        Else
            printrow("weight_nm") = String.Empty
        End If

        '配達指定場所コード区分
        printrow("shiteibasyo_kibou1_nm") = GetCodeName2("配達指定場所コード区分", row("shiteibasyo_kibou1_cd").ToString, False)
        ' Both preferred-place codes and the chime code go through GetCodeName2 with False as the
        ' third argument, the same call form used for the delivery time slot name.
        printrow("shiteibasyo_kibou2_nm") = GetCodeName2("配達指定場所コード区分", row("shiteibasyo_kibou2_cd").ToString, False)
        '指定場所種類1：室内ドア/内側ポスト/外側ポスト等/配達指定場所コード区分
        '指定場所種類2：室内ドア/内側ポスト/外側ポスト等/配達指定場所コード区分
        '指定場所種類:チャイムの有り無し/チャイム区分
        printrow("shiteibasyo_chime_nm") = GetCodeName2("チャイム区分", row("shiteibasyo_chime_umu_kbn").ToString, False)

        ' Must stay after every assignment above. Each *_sign column is written False along the
        ' way, so a later False would overwrite anything set here.
        SetSignValue(printrow)

    End Sub

#End Region

End Class

Imports System.Text
Imports System.Globalization
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Connection

''' <summary>帳票種類ワークテーブル：差立(T070WrkTblPriIvc)</summary>
Friend Class EntT070WrkTblPriIvc
    Inherits Entity.T070WrkTblPriIvc

    ''' <summary>テーブル名</summary>
    Public Const TABLE_NAME As String = "T070WrkTblPriIvc"

    ''' <summary>
    ''' One call inserts exactly one row for SystemContext.MachineId, using the header and
    ''' detail rows of the container.
    ''' </summary>
    Public Shared Sub Insert2PrintWork(ByVal accessor As DataAccess, ByVal container As PrintWorkContainer)
        ' The whole statement is built before a query is opened. Any error in the row data,
        ' the settings or the payment list surfaces before anything is written.
        Dim sql As String = Insert2PrintWorkSql(container)

        ' 帳票データ取得SQL作成
        Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql)
            ' The statement runs once, on a query created from the shared DataAccess instance. Any
            ' exception from ExecuteNoQuery is thrown on to the caller of Insert2PrintWork, so a
            ' failed insert is never silently dropped. The Finally block closes the query on both
            ' the success path and the failure path, and the Using block then disposes it.
            Try
                ' 帳票データ取得SQL実行
                query.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                ' Close runs before control leaves the Using block, whether the insert succeeded
                ' or the exception is already on its way out.
                query.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 帳票テーブルにINSERTするSQL文字列を作成して返します
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function Insert2PrintWorkSql(ByVal container As PrintWorkContainer) As String

        ' The header row supplies almost every value. The detail row supplies only the shohin_
        ' amount, code, name, quantity and unit price, plus tax_rate_kbn. A column name
        ' missing from either row throws while the SQL is being built, before anything is
        ' executed.
        Dim hDr As DataRow = container.Header
        Dim dDr As DataRow = container.Detail

        ' These two locals hold the single letter written before and after a tracking number in
        ' barcode text. They get a first value here from yubin_sbt. The tracking-number length
        ' check can overwrite them, and whatever they hold after that check is reused for the
        ' bag-number barcode. Their value therefore depends on the order in which the two barcode
        ' blocks run.
        Dim m_BarcodeDataID As String = String.Empty
        Dim m_BarcodeCheckDegit As String = String.Empty
        ' A DBNull yubin_sbt becomes an empty string here, so the lookup below compares "" against
        ' the array instead of failing on a null value.
        Dim yubinSbt As String = Core.ReplaceNullValueAsString(hDr("yubin_sbt"), String.Empty)
        ' The match is an exact, case-sensitive String.Equals with no trimming, so "X" and "X "
        ' count as different values. A value not found in
        ' LabelPrintService._PrintBreakYubinSyubetsuArray selects "A", and a value found there
        ' selects "C". If the array is empty, Any returns False and every row starts with "A". The
        ' array is shared state read from LabelPrintService, not from the container.
        If Not LabelPrintService._PrintBreakYubinSyubetsuArray.Any(Function(value) value.Equals(yubinSbt)) Then
            m_BarcodeDataID = "A"
            m_BarcodeCheckDegit = "A"
        Else
            m_BarcodeDataID = "C"
            m_BarcodeCheckDegit = "C"
        End If

        ' SQL部品構築
        Dim sql As New StringBuilder
        ' Columns and values are paired only by position, because the VALUES list names no
        ' columns. Adding, removing or moving a column here requires the matching Append in the
        ' values section to move in step. Otherwise every later value shifts into its neighbour's
        ' column, and the statement fails only if a type mismatch happens to catch it.
        sql.Append("insert into T070WrkTblPriIvc (")
        sql.Append("  machine_id")
        sql.Append(", kanri_no")
        sql.Append(", okurijyo_no")
        sql.Append(", shuyaku_no")
        sql.Append(", meisai_no")
        sql.Append(", meisai_eda_no")
        sql.Append(", uketsuke_ymd")
        sql.Append(", syuka_ymd")
        sql.Append(", tracking_no")
        sql.Append(", kokyaku_senyo_no")
        sql.Append(", comprint_no")
        sql.Append(", comprint_eda_no")
        sql.Append(", kokyaku_long_cd")
        sql.Append(", kokyaku_nm")
        sql.Append(", kokyaku_nm_1")
        sql.Append(", kokyaku_nm_2")
        sql.Append(", kokyaku_keisho_kbn")
        sql.Append(", kokyaku_kn")
        sql.Append(", kokyaku_kn_1")
        sql.Append(", kokyaku_kn_2")
        sql.Append(", kokyaku_adr")
        sql.Append(", kokyaku_adr_1")
        sql.Append(", kokyaku_adr_2")
        sql.Append(", kokyaku_adr_3")
        sql.Append(", kokyaku_tel")
        sql.Append(", kokyaku_zip")
        sql.Append(", kokyaku_com_member_id")
        sql.Append(", receiver_long_cd")
        sql.Append(",field_yobi05")
        sql.Append(", receiver_nm")
        sql.Append(", receiver_nm_1")
        sql.Append(", receiver_nm_2")
        sql.Append(", receiver_keisho_kbn")
        sql.Append(", receiver_kn")
        sql.Append(", receiver_kn_1")
        sql.Append(", receiver_kn_2")
        sql.Append(", receiver_adr")
        sql.Append(", receiver_adr_1")
        sql.Append(", receiver_adr_2")
        sql.Append(", receiver_adr_3")
        sql.Append(", receiver_tel")
        sql.Append(", receiver_zip")
        sql.Append(", receiver_member_id")
        sql.Append(", shiwake_no")
        sql.Append(", branch_nm")
        sql.Append(", delivery_appoint_ymd")
        sql.Append(", delivery_appoint_time")
        sql.Append(", delivery_tel")
        ' The six payment_ columns, from payment_transfar_type to payment_fee, are filled from the
        ' header's daibiki_ fields in this same order.
        sql.Append(", payment_transfar_type")
        sql.Append(", payment_amt")
        sql.Append(", payment_tax")
        sql.Append(", payment_taxable_amt")
        sql.Append(", payment_stamp_tax")
        sql.Append(", payment_fee")
        sql.Append(", sender_type")
        sql.Append(", horei_sbt")
        sql.Append(", mochikomi_syuka_kbn")
        sql.Append(", waremono_kbn")
        sql.Append(", namamono_kbn")
        sql.Append(", binrui_kbn")
        sql.Append(", sakasama_ng_kbn")
        sql.Append(", shitadumi_ng_kbn")
        sql.Append(", discount_kbn")
        sql.Append(", post_amt")
        sql.Append(", registered_amt")
        sql.Append(", damaged_amt")
        sql.Append(", receipt_amt")
        sql.Append(", todokehagaki_kbn")
        sql.Append(", todokemail_kbn")
        ' transfar_account1 to transfar_account3 receive the three parts split from
        ' furikae_account. multi_account1 to multi_account3 receive the same three parts split
        ' from sogo_account.
        sql.Append(", transfar_account1")
        sql.Append(", transfar_account2")
        sql.Append(", transfar_account3")
        sql.Append(", multi_account1")
        sql.Append(", multi_account2")
        sql.Append(", multi_account3")
        sql.Append(", payment_bulk_barcode")
        sql.Append(", payment_bulk_stamp_tax")
        sql.Append(", item_name")
        sql.Append(", item_size")
        ' item_cnt_bunshi and item_cnt_bunbo receive yuso_kosu and sou_kosu, each defaulted to 0
        ' through Core.ReplaceNullValueAsLong.
        sql.Append(", item_cnt_bunshi")
        sql.Append(", item_cnt_bunbo")
        sql.Append(", free01")
        sql.Append(", free02")
        sql.Append(", free03")
        sql.Append(", free04")
        sql.Append(", free05")
        sql.Append(", free06")
        sql.Append(", free07")
        sql.Append(", free08")
        sql.Append(", free09")
        sql.Append(", free10")
        sql.Append(", free11")
        sql.Append(", free12")
        sql.Append(", free13")
        sql.Append(", free14")
        sql.Append(", free15")
        sql.Append(", free16")
        sql.Append(", free17")
        sql.Append(", free18")
        sql.Append(", free19")
        sql.Append(", free20")
        sql.Append(", transfar_amt")
        sql.Append(", waribiki_tracking_no")
        sql.Append(", yubin_sbt")
        sql.Append(", kitte_amt")
        sql.Append(", nifuda_cnt")
        sql.Append(", daibiki_fee")
        sql.Append(", daibiki_sec_amt")
        sql.Append(", goirainushi_no")
        sql.Append(", haitatsuten_nm")
        sql.Append(", helpdesk_tel")
        sql.Append(", horei_amt")
        sql.Append(", koguchi_amt")
        sql.Append(", item_value")
        sql.Append(", kanyusha_nm")
        sql.Append(", kokyaku_cd")
        sql.Append(", kokyaku_com_member_id_barcode")
        sql.Append(", koufu_sbt")
        ' leteral1 to leteral10 are filled from container.LocalSettingData, looked up by code_no
        ' "001" to "010", or with ten nulls when there is no local setting data.
        sql.Append(", leteral1")
        sql.Append(", leteral2")
        sql.Append(", leteral3")
        sql.Append(", leteral4")
        sql.Append(", leteral5")
        sql.Append(", leteral6")
        sql.Append(", leteral7")
        sql.Append(", leteral8")
        sql.Append(", leteral9")
        sql.Append(", leteral10")
        sql.Append(", matome_payment_cd")
        sql.Append(", order_no")
        sql.Append(", print_date")
        sql.Append(", security_amt")
        sql.Append(", shiharai_houhou_kbn")
        sql.Append(", shiwake_no_barcode")
        sql.Append(", shohin_amt")
        sql.Append(", shohin_cd")
        sql.Append(", shohin_color")
        sql.Append(", shohin_nm")
        sql.Append(", shohin_size_kbn")
        ' In this list the quantity column comes before the unit price. The values section appends
        ' shohin_suryo and then shohin_tanka to match.
        sql.Append(", shohin_cnt")
        sql.Append(", shohin_tanka")
        sql.Append(", size_kbn")
        sql.Append(", sonota_amt")
        sql.Append(", tanto_nm")
        sql.Append(", thirty")
        sql.Append(", toriatsukai_place")
        sql.Append(", toriatsukai_store")
        sql.Append(", tracking_no_barcode")
        sql.Append(", trans_member_id")
        sql.Append(", tyakubarai_kbn")
        sql.Append(", uketsuke_store_nm")
        sql.Append(", uketsuke_tel")
        sql.Append(", waribiki_amt")
        sql.Append(", weight")
        sql.Append(", yupack_douitsu_wari_kbn")
        ' seq_no comes late in this list but second in the preview copy's list. Only agreement
        ' with this method's own values order matters, not agreement with the table or with the
        ' other method.
        sql.Append(", seq_no")
        sql.Append(", tomeoki_kikan")
        sql.Append(", kiji_nm_1")
        sql.Append(", kiji_nm_2")
        sql.Append(", ent_cod")
        sql.Append(", bes_cod")
        sql.Append(", dep001_cod")
        sql.Append(", dep002_cod")
        sql.Append(", kamotsu_shohin_cd")
        sql.Append(", label_yuukou_ymd")
        sql.Append(", kakitome_security_sbt")
        sql.Append(", daibiki_sbt")
        sql.Append(", daibiki_matome_kbn")
        sql.Append(", over_25kg_kbn")
        sql.Append(", lbl_prt_member_pay_cd")
        sql.Append(", leisure_kbn")
        sql.Append(", fukurosyuka_ymd")
        sql.Append(", play_ymd")
        sql.Append(", play_hh")
        sql.Append(", club_honsu")
        sql.Append(", kukoriyo_kbn")
        sql.Append(", kokusya_nm")
        sql.Append(", riyobin_nm")
        sql.Append(", yoyakumake_ymd")
        sql.Append(", fukurounchin_amt")
        sql.Append(", haitatsushitei_sbt")
        sql.Append(", fukuro_tracking_no")
        sql.Append(", fukuro_tracking_no_barcode")
        sql.Append(", label_print_shohin_cd")
        sql.Append(", todoke_kyokudome_kbn")
        sql.Append(", todoke_kyokudome_shiten_nm")
        ' yobi01 receives container.syuka_input_pattern_cd. yobi02 to yobi10 receive nine nulls.
        sql.Append(", yobi01")
        sql.Append(", yobi02")
        sql.Append(", yobi03")
        sql.Append(", yobi04")
        sql.Append(", yobi05")
        sql.Append(", yobi06")
        sql.Append(", yobi07")
        sql.Append(", yobi08")
        sql.Append(", yobi09")
        sql.Append(", yobi10")
        sql.Append(", com_member_id")
        sql.Append(", com_pc_id")
        sql.Append(", login_group_id")
        sql.Append(", login_user_id")
        sql.Append(", report_type_nm")
        ' These ten columns, from kanyusha_kn1 to shiten_nm, are filled from the first row of the
        ' payment settings list, not from the header.
        sql.Append(", kanyusha_kn1")
        sql.Append(", kanyusha_kn2")
        sql.Append(", sokin_kbn")
        sql.Append(", kinyukikan_cd")
        sql.Append(", kinyukikan_nm")
        sql.Append(", kinyukikan_sbt")
        sql.Append(", bank_account_sbt")
        sql.Append(", bank_account")
        sql.Append(", shiten_cd")
        sql.Append(", shiten_nm")
        sql.Append(", cvs_hanbetsu_cd")
        sql.Append(", cvs_gyosya_cd")
        sql.Append(", order_ymd")
        sql.Append(", tax_rate_kbn")
        sql.Append(", shiteibasyo_kibou1_cd")
        sql.Append(", shiteibasyo_kibou2_cd")
        sql.Append(", shiteibasyo_chime_umu_kbn")
        ' From here there must be exactly one appended value per column above, each starting with
        ' ", " except the first. The conditional blocks below are written so that every branch
        ' appends the same number of values.
        sql.Append(") values (")
        ' machine_id keeps this machine's work rows apart from other machines' rows. Every read
        ' and the delete in this class filter on the same SystemContext.MachineId.
        sql.Append("  " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
        ' For a header field holding DBNull, ToString returns an empty string, so null header
        ' values reach GetSqlCharForString as empty text rather than throwing.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kanri_no").ToString))
        ' tsuiseki_no is written to okurijyo_no here and again to tracking_no, and its trimmed
        ' form also builds tracking_no_barcode.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("tsuiseki_no").ToString))
        ' The header column syuyaku_kanri_no becomes shuyaku_no. SelectPrintData later matches on
        ' this stored value together with kanri_no.
        sql.Append(", " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(hDr("syuyaku_kanri_no").ToString, String.Empty)))
        ' The two meisai numbers are passed as text to GetSqlCharForNumber, which formats them as
        ' numeric literals.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("meisai_no").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("meisai_eda_no").ToString))
        ' DateTime.Now is only an initial value. TryParseExact always overwrites wDate, and when
        ' parsing fails the Else branch writes null without reading it, so the current time is
        ' never stored.
        Dim wDate As DateTime = DateTime.Now
        ' Only an eight-digit yyyyMMdd value parses, giving that day at midnight. Blank,
        ' shorter or malformed values store null instead of a date.
        If DateTime.TryParseExact(hDr("uketsuke_ymd").ToString(), "yyyyMMdd", CultureInfo.CurrentCulture, DateTimeStyles.AssumeLocal, wDate) Then
            sql.Append(", " & SqlHelper.GetSqlCharForDate(wDate))
        Else
            sql.Append(", null")
        End If
        wDate = DateTime.Now
        ' syuka_ymd is filled from haisoyoteidd_ymd, with the same yyyyMMdd rule and the same
        ' null on failure.
        If DateTime.TryParseExact(hDr("haisoyoteidd_ymd").ToString(), "yyyyMMdd", CultureInfo.CurrentCulture, DateTimeStyles.AssumeLocal, wDate) Then
            sql.Append(", " & SqlHelper.GetSqlCharForDate(wDate))
        Else
            sql.Append(", null")
        End If
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("tsuiseki_no").ToString))                      'VB6の仕様（「tracking_no」=追跡番号）に従う
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("okyakusama_kanri_no").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("print_no").ToString))
        ' comprint_eda_no comes from the container, not the header row, while comprint_no
        ' comes from the header's print_no.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(container.ComPrintEdaNo)) 'VB6に従う
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku_key_cd").ToString))
        ' Each bare null here holds the place of a combined column (kokyaku_nm, kokyaku_kn,
        ' kokyaku_adr, and later receiver_nm, receiver_kn, receiver_adr) that only the split
        ' columns fill.
        sql.Append(", null")
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku1_nm").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku2_nm").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_keisho_kbn").ToString))
        sql.Append(", null")
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyakukana1_kn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyakukana2_kn").ToString))
        sql.Append(", null")
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku_adr1").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku_adr2").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku_adr3").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku_tel").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_kokyaku_zip").ToString))
        ' This null fills kokyaku_com_member_id. The header's com_member_id goes instead into
        ' kokyaku_com_member_id_barcode and into com_member_id.
        sql.Append(", null")
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_key_cd").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("field_yobi05").ToString))
        sql.Append(", null")
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku1_nm").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku2_nm").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_keisho_kbn").ToString))
        sql.Append(", null")
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyakukana1_kn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyakukana2_kn").ToString))
        sql.Append(", null")

        ' The flag is null-replaced but not trimmed, so only an exact "1" counts. The same flag
        ' decides three things: whether the receiver address gets the shiten prefix and is re-cut,
        ' which zip fills receiver_zip, and where haitatsuten_nm comes from.
        Dim todokeKyokudomeKbn As String = Core.ReplaceNullValueAsString(hDr("todoke_kyokudome_kbn"), String.Empty)
        '届け局留めで届け先が●留●で始まる場合はカットする
        If (todokeKyokudomeKbn.Equals("1")) Then
            ' The 50, 100 and 150 limits below are measured with LpcLength and cut with
            ' substringB, both from LpcStringBuilder, in the units that builder uses for
            ' Encoding.Unicode. The limits are therefore not plain .NET character counts.
            Dim todokeStr As New LpcStringBuilder(Encoding.Unicode)
            ' The running text is "●", then the shiten name, then "留●" and a full-width space, and
            ' then address 1. Addresses 2 and 3 are appended only when the length tests below call
            ' for them.
            todokeStr.Append("●")
            todokeStr.Append(Core.ReplaceNullValueAsString(hDr("todoke_kyokudome_shiten_nm"), String.Empty))
            todokeStr.Append("留●" & "　")
            todokeStr.Append(Core.ReplaceNullValueAsString(hDr("todoke_kokyaku_adr1"), String.Empty))
            '届け先住所１の内容がカットされる場合
            If todokeStr.LpcLength > 50 Then
                todokeStr.Append(Core.ReplaceNullValueAsString(hDr("todoke_kokyaku_adr2"), String.Empty))
                sql.Append(", " & SqlHelper.GetSqlCharForString(todokeStr.substringB(0, 50)))
                ' This test runs after address 2 is appended but before address 3. Address 3
                ' joins the running text only when addresses 1 and 2 already pass 100 units.
                ' For example, 60 + 50 = 110, then 20 more from address 3 gives 130:
                ' receiver_adr_1 gets 0 to 49, receiver_adr_2 gets 50 to 99, and
                ' receiver_adr_3 gets 100 to 129. Anything past unit 150 is not written.
                If todokeStr.LpcLength > 100 Then
                    todokeStr.Append(Core.ReplaceNullValueAsString(hDr("todoke_kokyaku_adr3"), String.Empty))
                    sql.Append(", " & SqlHelper.GetSqlCharForString(todokeStr.substringB(50, 50)))
                    If todokeStr.LpcLength > 150 Then
                        sql.Append(", " & SqlHelper.GetSqlCharForString(todokeStr.substringB(100, 50)))
                    Else
                        sql.Append(", " & SqlHelper.GetSqlCharForString(todokeStr.substringB(100)))
                    End If
                Else
                    ' Example: the prefix plus address 1 comes to 60 units and address 2 adds 30,
                    ' giving 90, which is not over 100. receiver_adr_1 gets units 0 to 49,
                    ' receiver_adr_2 gets units 50 to 89 with no cap needed, and address 3 is
                    ' written unchanged to receiver_adr_3.
                    sql.Append(", " & SqlHelper.GetSqlCharForString(todokeStr.substringB(50)))
                    sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_adr3").ToString))
                End If
            Else
                ' The prefix and address 1 fit within 50 units, so the whole text goes to
                ' receiver_adr_1 uncut, and addresses 2 and 3 are stored as given.
                sql.Append(", " & SqlHelper.GetSqlCharForString(todokeStr.ToString))
                sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_adr2").ToString))
                sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_adr3").ToString))
            End If
        Else
            ' Without the flag there is no prefix and no re-slicing. The three address parts are
            ' stored exactly as they are in the header.
            sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_adr1").ToString))
            sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_adr2").ToString))
            sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_adr3").ToString))
        End If

        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_tel").ToString))
        '受取人IDを届け局留め区分が”1”の場合は届け局の局IDで、
        'それ以外は届け先郵便番号で印字する。
        If (todokeKyokudomeKbn.Equals("1")) Then
            sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kyokudome_zip").ToString))
        Else
            sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kokyaku_zip").ToString))
        End If
        sql.Append(", null")
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("shiwake_no").ToString))
        ' branch_nm stays null. The haitatsuten_nm column is filled later, from the shiten name or
        ' from container.HaitatsutenName.
        sql.Append(", null")
        ' delivery_appoint_ymd follows the same yyyyMMdd rule. TryParseExact sets wDate
        ' itself, so its earlier value does not carry over.
        If DateTime.TryParseExact(hDr("haitatsushitei_ymd").ToString(), "yyyyMMdd", CultureInfo.CurrentCulture, DateTimeStyles.AssumeLocal, wDate) Then
            sql.Append(", " & SqlHelper.GetSqlCharForDate(wDate))
        Else
            sql.Append(", null")
        End If
        ' haitatsushitei_zon_kbn fills delivery_appoint_time and is stored as text. The null that
        ' follows fills delivery_tel.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("haitatsushitei_zon_kbn").ToString))
        sql.Append(", null")
        ' The cash-on-delivery values go by position into payment_transfar_type, then
        ' payment_amt, payment_tax, payment_taxable_amt, payment_stamp_tax and payment_fee.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_sokin_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_shinadai_kingaku").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_shinashohizei_kingaku").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_shinakazei_kingaku").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_shinainshizei_kingaku").ToString))
        ' daibiki_shinasokin_amn fills payment_fee. The header field daibiki_shinasokin_kingaku,
        ' with a similar name, goes separately into transfar_amt.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_shinasokin_amn").ToString))
        ' sashidashi_kbn is written twice, into sender_type here and into mochikomi_syuka_kbn
        ' two lines down.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("sashidashi_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("horei_sbt").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("sashidashi_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("waremono_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("namamono_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("binrui_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("sakasama_ng_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("shitadumi_ng_kbn").ToString))
        ' discount_kbn is always null. The detail read query places an empty discount_kbn_nm
        ' column beside it.
        sql.Append(", null")
        ' The amounts go by position into post_amt, registered_amt, damaged_amt and
        ' receipt_amt.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("unchin_amn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("kakitome_amn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("songaiyosyo_amn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("ryosyu_amn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_todokehagaki_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("goirai_todokemail_kbn").ToString))

        Dim stBank As String = String.Empty
        Dim stBnkLocalCd As String = String.Empty
        Dim stBnkKouzaKbn As String = String.Empty
        Dim stBnkKouzaNum As String = String.Empty

        '-----------------------------------------
        '税関情報が設定されている場合が
        '-----------------------------------------
        '税関情報用変数の初期化
        stBank = hDr("furikae_account").ToString.Trim
        ' Both account splits read LabelPrintService.m_daibikiSokinKubun rather than a header
        ' field. The rule chosen therefore depends on that shared value being set before this
        ' method runs, and every row built while it holds one value is split the same way.
        stBnkLocalCd = String.Empty
        stBnkKouzaKbn = String.Empty
        stBnkKouzaNum = String.Empty
        ' The trimmed print_no is the second key for the setting lookup. Different print numbers
        ' can therefore give different CONSTANT03 values, and so different padding.
        Dim defNo As String = hDr("print_no").ToString.Trim

        ' Setting 71 is looked up by the header's trimmed print_no. When no row is found,
        ' dSokin_Tsuka stays empty, so the padding exception below never applies and every
        ' split account number is left-padded to 8.
        Dim mstSigStgRow As DataRow = SettingMaster.FindByPrimaryKey("71", defNo)

        Dim dSokin_Tsuka As String = String.Empty
        If Not mstSigStgRow Is Nothing Then
            ' Only CONSTANT03 of the setting row is used. It is trimmed and compared with "7" in
            ' every padding test of both account splits.
            dSokin_Tsuka = mstSigStgRow("CONSTANT03").Trim
        End If

        ' The account string is split only when m_daibikiSokinKubun is "2", "3" or "4". For
        ' any other value, and for a blank furikae_account, transfar_account1 to
        ' transfar_account3 are written as empty strings. For "2" and "3", the string is
        ' padded to 13 and cut into positions 0 to 4, position 5, and positions 6 to 12. For
        ' example, "1234501234567" gives local code "12345", kind "0" and number "1234567".
        ' Characters past position 13 are ignored.
        If Not String.IsNullOrEmpty(stBank) Then

            '-----------------------------------------
            '代引き送金区分　2.送金_送金手数料大
            '-----------------------------------------
            '代引き送金区分　3.送金_送金手数料小
            '-----------------------------------------
            If LabelPrintService.m_daibikiSokinKubun = "2" Or _
               LabelPrintService.m_daibikiSokinKubun = "3" Then

                ' （桁数13のとき）
                '- 銀行コード4+種類金融機関コード1
                stBnkLocalCd = stBank.PadRight(13).Substring(0, 5).Trim
                ' （桁数13のとき）
                '- 信託１銀行万振の場合
                '------------------------
                '- 預金種目1
                stBnkKouzaKbn = stBank.PadRight(13).Substring(5, 1).Trim
                ' （桁数13のとき）
                '- 信託１銀行万振の場合
                '------------------------
                '- 口座番号7
                stBnkKouzaNum = stBank.PadRight(13).Substring(6, 7).Trim
                '残りを半角スペースで左埋め
                If Not (dSokin_Tsuka = "7") Or _
                   Not (stBank.PadRight(14).Substring(6, 8).Trim.Length = 7) Then
                    ' The number is left-padded with spaces to 8 in every case except when
                    ' both conditions hold: CONSTANT03 is "7" and the eight characters from
                    ' position 6 trim to exactly seven. With the example above and any other
                    ' CONSTANT03, "1234567" becomes " 1234567". A five-character account gives
                    ' an empty kind and a number of eight spaces.
                    stBnkKouzaNum = stBnkKouzaNum.PadLeft(8)
                End If

                '-----------------------------------------
                '代引き送金区分　4.送金_カード払い
                '-----------------------------------------
            ElseIf LabelPrintService.m_daibikiSokinKubun = "4" Then

                ' （桁数14のとき）
                '- 銀行コード4+種類金融機関コード1
                stBnkLocalCd = stBank.PadRight(14).Substring(0, 5).Trim
                ' （桁数14のとき）
                '- その他すべての場合
                '------------------------
                ' （桁数14のとき）
                '- 預金種目1+口座番号7
                stBnkKouzaKbn = stBank.PadRight(14).Substring(5, 1).Trim
                ' For "4", the string is padded to 14 and the number takes eight characters
                ' from position 6. For example, "12345012345678" gives local code "12345",
                ' kind "0" and number "12345678". Here the PadLeft(8) below changes nothing
                ' when all eight positions are filled.
                stBnkKouzaNum = stBank.PadRight(14).Substring(6, 8).Trim
                '残りを半角スペースで左埋め
                If Not (dSokin_Tsuka = "7") Or _
                   Not (stBank.PadRight(14).Substring(6, 8).Trim.Length = 7) Then
                    ' In the "4" branch the length test looks at the same eight characters the
                    ' number came from. Example: "1234501234567" under "4" gives the number
                    ' "1234567", which stays "1234567" when CONSTANT03 is "7" and becomes "
                    ' 1234567" with any other CONSTANT03.
                    stBnkKouzaNum = stBnkKouzaNum.PadLeft(8)
                End If

            End If

        End If

        ' These three values fill transfar_account1 to transfar_account3 from the
        ' furikae_account split.
        sql.Append(", " & SqlHelper.GetSqlCharForString(stBnkLocalCd))
        ' transfar_account2 receives the one-character kind. It is empty when the account string
        ' is shorter than six characters or has a space at that position.
        sql.Append(", " & SqlHelper.GetSqlCharForString(stBnkKouzaKbn))
        sql.Append(", " & SqlHelper.GetSqlCharForString(stBnkKouzaNum))

        '-----------------------------------------
        '送金情報が設定されている場合が
        '-----------------------------------------
        '送金情報用変数の初期化
        stBank = hDr("sogo_account").ToString.Trim
        ' The three parts are reset so that a blank sogo_account writes empty strings instead
        ' of repeating the furikae_account parts already appended.
        stBnkLocalCd = String.Empty
        stBnkKouzaKbn = String.Empty
        stBnkKouzaNum = String.Empty

        ' This block repeats the furikae_account split above, but for sogo_account, and fills
        ' multi_account1 to multi_account3. Both blocks read the same m_daibikiSokinKubun and
        ' CONSTANT03, so a change to the slicing or padding rule has to be made in both.
        If Not String.IsNullOrEmpty(stBank) Then

            '-----------------------------------------
            '代引き送金区分　2.送金_送金手数料大
            '-----------------------------------------
            '代引き送金区分　3.送金_送金手数料小
            '-----------------------------------------
            If LabelPrintService.m_daibikiSokinKubun = "2" Or _
               LabelPrintService.m_daibikiSokinKubun = "3" Then

                ' （桁数13のとき）
                '- 銀行コード4+種類金融機関コード1
                stBnkLocalCd = stBank.PadRight(13).Substring(0, 5).Trim
                ' （桁数13のとき）
                '- 信託１銀行万振の場合
                '------------------------
                '- 預金種目1
                stBnkKouzaKbn = stBank.PadRight(13).Substring(5, 1).Trim
                ' （桁数13のとき）
                '- 信託１銀行万振の場合
                '------------------------
                '- 口座番号7
                stBnkKouzaNum = stBank.PadRight(13).Substring(6, 7).Trim
                '残りを半角スペースで左埋め
                If Not (dSokin_Tsuka = "7") Or _
                   Not (stBank.PadRight(14).Substring(6, 8).Trim.Length = 7) Then
                    ' Characters past position 12 are ignored for the number but still count in
                    ' the length test. Example: "12345012345678" under "2" or "3" gives the number
                    ' "1234567", but the eight characters from position 6 are "12345678", length
                    ' 8, so the number is always padded to " 1234567", even when CONSTANT03 is
                    ' "7".
                    stBnkKouzaNum = stBnkKouzaNum.PadLeft(8)
                End If

                '-----------------------------------------
                '代引き送金区分　4.送金_カード払い
                '-----------------------------------------
            ElseIf LabelPrintService.m_daibikiSokinKubun = "4" Then

                ' （桁数14のとき）
                '- 銀行コード4+種類金融機関コード1
                stBnkLocalCd = stBank.PadRight(14).Substring(0, 5).Trim
                ' （桁数14のとき）
                '- その他すべての場合
                '------------------------
                ' （桁数14のとき）
                '- 預金種目1+口座番号7
                stBnkKouzaKbn = stBank.PadRight(14).Substring(5, 1).Trim
                ' Example with a short value: "123456" under "4" pads to 14 and gives local code
                ' "12345", kind "6" and an empty number. That number trims to length 0, not 7, so
                ' it becomes eight spaces.
                stBnkKouzaNum = stBank.PadRight(14).Substring(6, 8).Trim
                '残りを半角スペースで左埋め
                If Not (dSokin_Tsuka = "7") Or _
                   Not (stBank.PadRight(14).Substring(6, 8).Trim.Length = 7) Then
                    stBnkKouzaNum = stBnkKouzaNum.PadLeft(8)
                End If

            End If

        End If

        ' These three values fill multi_account1 to multi_account3 from the sogo_account
        ' split.
        sql.Append(", " & SqlHelper.GetSqlCharForString(stBnkLocalCd))
        ' multi_account2 and multi_account3 follow the same empty-or-split rule as the
        ' transfar_account columns, but use the sogo_account value.
        sql.Append(", " & SqlHelper.GetSqlCharForString(stBnkKouzaKbn))
        sql.Append(", " & SqlHelper.GetSqlCharForString(stBnkKouzaNum))
        sql.Append(", null")
        ' By position, matome_sokin_amn is stored in payment_bulk_stamp_tax. The null before
        ' it holds payment_bulk_barcode.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("matome_sokin_amn").ToString))
        ' These two nulls fill item_name and item_size.
        sql.Append(", null")
        sql.Append(", null")
        ' yuso_kosu goes through Core.ReplaceNullValueAsLong with a default of 0 before being
        ' written to item_cnt_bunshi. The same yuso_kosu is written again to koguchi_amt later,
        ' without that helper.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(Core.ReplaceNullValueAsLong(hDr("yuso_kosu").ToString, 0)))
        ' sou_kosu fills item_cnt_bunbo with the same default of 0.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(Core.ReplaceNullValueAsLong(hDr("sou_kosu").ToString, 0)))
        ' free_biko01 to free_biko10 fill free01 to free10. The ten nulls that follow hold
        ' free11 to free20.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko01").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko02").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko03").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko04").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko05").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko06").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko07").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko08").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko09").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("free_biko10").ToString))
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        ' daibiki_shinasokin_kingaku fills transfar_amt. The null after it fills
        ' waribiki_tracking_no.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_shinasokin_kingaku").ToString))
        sql.Append(", null")
        ' This is the raw yubin_sbt text. Its null-replaced form chose the first barcode letters
        ' at the start of this method.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("yubin_sbt").ToString))
        sql.Append(", null")
        ' trans_fukusuko_suryo fills nifuda_cnt. The null just before it fills kitte_amt.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("trans_fukusuko_suryo").ToString))
        ' daibiki_hikikae_amn is written twice, into daibiki_fee and daibiki_sec_amt.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_hikikae_amn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("daibiki_hikikae_amn").ToString))
        ' goirainushi_no is always null.
        sql.Append(", null")
        ' haitatsuten_nm uses the shiten name when the flag is "1", matching the "●…留●"
        ' address prefix. Otherwise it uses the container's HaitatsutenName.
        If todokeKyokudomeKbn.Equals("1") Then
            sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kyokudome_shiten_nm").ToString))    '局名
        Else
            ' When the flag is not "1", haitatsuten_nm takes container.HaitatsutenName as given.
            sql.Append(", " & SqlHelper.GetSqlCharForString(container.HaitatsutenName))    '局名
        End If
        sql.Append(", null")    '局電話番号
        ' horei_amn fills horei_amt, and the next value, yuso_kosu as raw text, fills koguchi_amt.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("horei_amn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("yuso_kosu").ToString))
        sql.Append(", null")
        ' kanyusya_nm from the header fills kanyusha_nm. The null on each side fills item_value
        ' and kokyaku_cd.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kanyusya_nm").ToString))
        sql.Append(", null")
        ' kokyaku_com_member_id_barcode takes the header's com_member_id. The kokyaku_cd
        ' before it is null.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("com_member_id").ToString))
        ' kofu_sbt fills koufu_sbt. The local settings block that follows must then supply
        ' leteral1 to leteral10.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kofu_sbt").ToString))
        '-------------------------------------------------------------------
        '現状の局内設定ファイルの利用で印字項目を設定してください。
        'レイアウトリストのT1～T24までは任意項目です。
        '-------------------------------------------------------------------
        'default 局ID
        'VB6仕様に基づき、”局ID1”として扱います
        If Not (container.LocalSettingData Is Nothing) AndAlso container.LocalSettingData.Rows.Count > 0 Then
            '001
            Dim queryRowCollection = From ld001 In container.LocalSettingData.AsEnumerable() Where ld001("code_no").ToString().Trim().ToLower().Equals("001") Select ld001
            ' Local settings fill leteral1 to leteral10 in the order of code_no "001" to
            ' "010". Each code_no is compared after Trim and ToLower. When several rows share
            ' a code, the first matching row's constant01 is used, and a missing code writes
            ' null. The block must always emit exactly ten values to keep the columns aligned.
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '002
            queryRowCollection = From ld002 In container.LocalSettingData.AsEnumerable() Where ld002("code_no").ToString().Trim().ToLower().Equals("002") Select ld002
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '003
            queryRowCollection = From ld003 In container.LocalSettingData.AsEnumerable() Where ld003("code_no").ToString().Trim().ToLower().Equals("003") Select ld003
            ' Example: rows with code_no " 003" and "003 " both trim to "003". Only the first of
            ' them in table order supplies leteral3, and the constant01 of the other row is
            ' ignored.
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '004
            queryRowCollection = From ld004 In container.LocalSettingData.AsEnumerable() Where ld004("code_no").ToString().Trim().ToLower().Equals("004") Select ld004
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '005
            queryRowCollection = From ld005 In container.LocalSettingData.AsEnumerable() Where ld005("code_no").ToString().Trim().ToLower().Equals("005") Select ld005
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '006
            queryRowCollection = From ld006 In container.LocalSettingData.AsEnumerable() Where ld006("code_no").ToString().Trim().ToLower().Equals("006") Select ld006
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '007
            queryRowCollection = From ld007 In container.LocalSettingData.AsEnumerable() Where ld007("code_no").ToString().Trim().ToLower().Equals("007") Select ld007
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '008
            queryRowCollection = From ld008 In container.LocalSettingData.AsEnumerable() Where ld008("code_no").ToString().Trim().ToLower().Equals("008") Select ld008
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '009
            queryRowCollection = From ld009 In container.LocalSettingData.AsEnumerable() Where ld009("code_no").ToString().Trim().ToLower().Equals("009") Select ld009
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
            '010
            queryRowCollection = From ld010 In container.LocalSettingData.AsEnumerable() Where ld010("code_no").ToString().Trim().ToLower().Equals("010") Select ld010
            If (queryRowCollection).Count > 0 Then
                sql.Append(", " & SqlHelper.GetSqlCharForString(SqlUtility.GetValue(Of String)(queryRowCollection(0), "constant01")))
            Else
                sql.Append(", null")
            End If
        Else
            ' When LocalSettingData is Nothing or has no rows, ten nulls hold the leteral1 to
            ' leteral10 positions.
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
            sql.Append(", null")
        End If
        ' By position, this null fills matome_payment_cd.
        sql.Append(", null")    '水濡れ区分
        ' jyuchu_no fills order_no. The two nulls after it fill print_date and security_amt.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("jyuchu_no").ToString))
        sql.Append(", null")
        sql.Append(", null")
        ' shiharai_houhou_kbn is passed as a number. shiwake_no goes a second time into
        ' shiwake_no_barcode.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("shiharai_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("shiwake_no").ToString))
        ' The detail row is used from here for shohin_amt, shohin_cd and shohin_nm, with nulls in
        ' shohin_color and shohin_size_kbn. A missing column in the detail row throws at this
        ' point, before anything is executed.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(dDr("shohin_kingaku").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(dDr("shohin_cd").ToString))
        sql.Append(", null") '商品色
        sql.Append(", " & SqlHelper.GetSqlCharForString(dDr("shohin_nm").ToString))
        sql.Append(", null") '商品サイズ区分
        ' The detail row's quantity comes before the unit price, matching shohin_cnt then
        ' shohin_tanka in the column list. The preview and read queries list these two columns
        ' the other way round.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(dDr("shohin_suryo").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(dDr("shohin_tanka").ToString))
        ' size_kbn is trimmed before it is stored.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("size_kbn").ToString.Trim))
        ' sonota_amn fills sonota_amt. The four nulls after it are described by the comment that
        ' follows.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("sonota_amn").ToString))
        ' These four nulls hold tanto_nm, thirty, toriatsukai_place and toriatsukai_store.
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        Dim tsuisekino As String = String.Empty
        Dim barcodeText As String = String.Empty
        '追跡№が設定されている場合に設定する
        tsuisekino = hDr("tsuiseki_no").ToString.Trim
        ' The tracking number's trimmed length overrides the letters chosen from yubin_sbt: 12
        ' characters gives "A", 11 characters gives "C", and any other length keeps the
        ' yubin_sbt choice. For example, "123456789012" is written as "A123456789012A". A
        ' blank tracking number writes an empty string, not null.
        If Not String.IsNullOrEmpty(tsuisekino) Then
            Select Case tsuisekino.Trim.Length
                Case 12
                    m_BarcodeDataID = "A"
                    m_BarcodeCheckDegit = "A"
                Case 11
                    m_BarcodeDataID = "C"
                    m_BarcodeCheckDegit = "C"
            End Select
            ' Example: the 11-character number "12345678901" gives "C12345678901C". For a
            ' 13-character number, the letters picked from yubin_sbt are kept, for instance "A"
            ' with a value that is not in the array.
            barcodeText = String.Format("{0}{1}{2}", m_BarcodeDataID, tsuisekino.Trim, m_BarcodeCheckDegit)
        End If
        ' tracking_no_barcode gets the wrapped value. trans_member_id, next, is null.
        sql.Append(", " & SqlHelper.GetSqlCharForString(barcodeText))
        sql.Append(", null")
        ' tyakubarai_kbn takes motochaku_sbt.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("motochaku_sbt").ToString))
        ' container.UketsuketenName fills uketsuke_store_nm. The null after it fills uketsuke_tel.
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.UketsuketenName))    '局名
        sql.Append(", null")    '局電話番号
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("waribiki_amn").ToString))
        ' shohin_jyuryo_amn fills weight. The waribiki_amn before it fills waribiki_amt.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("shohin_jyuryo_amn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("yupack_doitsuwari_kbn").ToString))
        ' seq_no comes from the container. The read queries order by it and select ranges of
        ' it, so the caller must give each row on a machine its own increasing number.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(container.SequenceNo))
        ' From here on, several header values are passed as the field object itself, not as
        ' ToString text. GetSqlCharForNumber, GetSqlCharForString and GetSqlCharForDate therefore
        ' receive the raw value, DBNull included.
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("tomeoki_kikan")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kiji1_nm")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kiji2_nm")))
        ' ent_cod, bes_cod, dep001_cod, dep002_cod and kamotsu_shohin_cd come from the container,
        ' not from the header row.
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.EntCode))
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.BesCode))
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.Dep001Code))
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.Dep002Code))
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.KamotsuShohinCode))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("label_yuukou_ymd")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kakitome_security_sbt")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("daibiki_sbt")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("daibiki_matome_kbn")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("over_25kg_kbn")))
        ' lbl_prt_member_pay_cd comes from the container's PaymentType.
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.PaymentType))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("leisure_kbn")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("fukurosyuka_ymd")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("play_ymd")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("play_hh")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("club_honsu")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kukoriyo_kbn")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("kokusya_nm")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("riyobin_nm")))
        ' yoyakumake_ymd goes straight to GetSqlCharForDate as the raw field. The earlier dates,
        ' by contrast, are parsed from yyyyMMdd text first.
        sql.Append(", " & SqlHelper.GetSqlCharForDate(hDr("yoyakumake_ymd")))
        sql.Append(", " & SqlHelper.GetSqlCharForNumber(hDr("fukurounchin_amn")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("haitatsushitei_sbt")))
        ' fukuro_tracking_no is stored as given. Its barcode form follows.
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.FukuroTsuisekiNo))
        ' Clearing barcodeText makes a blank bag number write an empty string instead of repeating
        ' the tracking barcode built above.
        barcodeText = String.Empty
        ' The letters are not reset before this block. A bag number that is neither 11 nor 12
        ' characters long reuses whatever the tracking number block or the yubin_sbt check
        ' left in m_BarcodeDataID. Unlike the tracking barcode, the bag number is put between
        ' the letters as given, without trimming, and only its trimmed length picks the
        ' letters.
        If Not String.IsNullOrEmpty(container.FukuroTsuisekiNo) Then
            Select Case container.FukuroTsuisekiNo.Trim.Length
                Case 12
                    m_BarcodeDataID = "A"
                    m_BarcodeCheckDegit = "A"
                Case 11
                    m_BarcodeDataID = "C"
                    m_BarcodeCheckDegit = "C"
            End Select
            ' Example: a tracking number "12345678901" sets "C", and a 13-character bag number
            ' "ABCDEFGHIJKLM" keeps it, giving "CABCDEFGHIJKLMC". A bag number " 123456789012"
            ' trims to 12 characters and so picks "A", but is written with its space as "A
            ' 123456789012A".
            barcodeText = String.Format("{0}{1}{2}", m_BarcodeDataID, container.FukuroTsuisekiNo, m_BarcodeCheckDegit)
        End If
        sql.Append(", " & SqlHelper.GetSqlCharForString(barcodeText))
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.LabelPrintShohinCode))
        ' These two values are the raw header fields, not the null-replaced local used for the
        ' flag tests above.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kyokudome_kbn")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("todoke_kyokudome_shiten_nm")))

        'l_pattern_cd
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.syuka_input_pattern_cd))

        ' These nine nulls fill yobi02 to yobi10. yobi01 received syuka_input_pattern_cd just
        ' before them.
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")
        sql.Append(", null")

        ' These ids are read from the header row here. The preview copy replaces them with the
        ' current session's ids.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("com_member_id")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("com_pc_id")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("login_group_id")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("login_user_id")))
        ' container.ReportTypeNm fills report_type_nm. The preview copy replaces it with the name
        ' from the ledger master.
        sql.Append(", " & SqlHelper.GetSqlCharForString(container.ReportTypeNm))

        '''' 決済情報を追加
        Dim dtPayment As DataTable = Entity.T070PodStg.GetPodStgList()
        ' The payment settings list must hold at least one row, and only its first row is
        ' read. With an empty list, Rows(0) throws and no insert is built.
        Dim drPayment As DataRow = dtPayment.Rows(0)

        ' These ten values fill kanyusha_kn1 to shiten_nm from the payment settings, not from
        ' the header, so every row built in one run carries the same payment details.
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("kanyusha_kn1").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("kanyusha_kn2").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("sokin_kbn").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("kinyukikan_cd").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("kinyukikan_nm").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("kinyukikan_sbt").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("bank_account_sbt").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("bank_account").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("shiten_cd").ToString))
        sql.Append(", " & SqlHelper.GetSqlCharForString(drPayment("shiten_nm").ToString))
        ' cvs_hanbetsu_cd and cvs_gyosya_cd are passed as raw header values into the columns of
        ' the same names.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("cvs_hanbetsu_cd")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("cvs_gyosya_cd")))
        ' By position, field_yobi07 is stored in order_ymd, and the detail row's tax_rate_kbn
        ' is stored in tax_rate_kbn.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("field_yobi07")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(dDr("tax_rate_kbn").ToString))

        ' By position, these three values are stored in shiteibasyo_kibou1_cd,
        ' shiteibasyo_kibou2_cd and shiteibasyo_chime_umu_kbn. cvs_gyosya_cd is therefore
        ' written twice, here and in cvs_gyosya_cd.
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("cvs_gyosya_cd")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("cvs_cvs_cd")))
        sql.Append(", " & SqlHelper.GetSqlCharForString(hDr("cvs_tenpo_cd")))

        ' This parenthesis closes the values list. The column count and the value count must agree
        ' at this point.
        sql.Append(")")

        ' Every value is inlined as a literal built by SqlHelper. The string is complete SQL, and
        ' Insert2PrintWork executes it without parameters.
        Return sql.ToString
    End Function

    ''' <summary>
    ''' 同一ワークテーブルのデータを、プレビュー用に複製します
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Shared Sub Insert2PrintWorkPreview(ByVal tmpMachineID As String, ByVal comPrintNo As String, ByVal comPrintEdaNo As String)
        ' The statement is fully built, including the ledger master lookup, before a query is
        ' opened. A failure in that lookup therefore happens before any copy is written.
        Dim sql As String = Insert2PrintWorkPreviewSql(tmpMachineID, comPrintNo, comPrintEdaNo)

        ' 帳票データ取得SQL作成
        Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql)
            ' As in Insert2PrintWork, the shared DataAccess instance runs the copy once. Errors go
            ' to the caller, and the query is closed in the Finally block.
            Try
                ' 帳票データ取得SQL実行
                query.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                query.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 同一ワークテーブルのデータを、プレビュー用に複製するINSERT文を返します
    ''' </summary>
    ''' <param name="tmpMachineID">一時マシンID</param>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function Insert2PrintWorkPreviewSql(ByVal tmpMachineID As String, ByVal comPrintNo As String, ByVal comPrintEdaNo As String) As String

        '********************************************
        '帳票種別名取得
        '********************************************
        Dim reportTypeNm As String = ""
        ' report_type_nm for the copies comes from the ledger master row for comPrintNo. When
        ' no row exists, an empty string is stored.
        Dim objDtLdg As DataTable = Entity.DefaultLedgerSheetMaster.FindByPrimaryKey(comPrintNo)
        ' Only the first row of the ledger master result is read, and a DBNull report_type_nm
        ' there becomes an empty string.
        If objDtLdg.Rows.Count > 0 Then
            reportTypeNm = Core.ReplaceNullValueAsString(objDtLdg.Rows.Item(0)("report_type_nm"), String.Empty)
        End If

        ' SQL部品構築
        Dim sql As New StringBuilder
        ' This statement is an insert followed by a select, with no VALUES list. Each selected
        ' expression lands in the column at the same position in this list.
        sql.Append("insert into T070WrkTblPriIvc (")
        sql.Append("  machine_id")
        sql.Append(", seq_no")
        sql.Append(", kanri_no")
        sql.Append(", okurijyo_no")
        sql.Append(", shuyaku_no")
        sql.Append(", meisai_no")
        sql.Append(", meisai_eda_no")
        sql.Append(", uketsuke_ymd")
        sql.Append(", syuka_ymd")
        sql.Append(", tracking_no")
        sql.Append(", kokyaku_senyo_no")
        sql.Append(", comprint_no")
        sql.Append(", comprint_eda_no")
        sql.Append(", kokyaku_long_cd")
        sql.Append(", kokyaku_nm")
        sql.Append(", kokyaku_nm_1")
        sql.Append(", kokyaku_nm_2")
        sql.Append(", kokyaku_keisho_kbn")
        sql.Append(", kokyaku_kn")
        sql.Append(", kokyaku_kn_1")
        sql.Append(", kokyaku_kn_2")
        sql.Append(", kokyaku_adr")
        sql.Append(", kokyaku_adr_1")
        sql.Append(", kokyaku_adr_2")
        sql.Append(", kokyaku_adr_3")
        sql.Append(", kokyaku_tel")
        sql.Append(", kokyaku_zip")
        sql.Append(", kokyaku_com_member_id")
        sql.Append(", receiver_nm")
        sql.Append(", receiver_nm_1")
        sql.Append(", receiver_nm_2")
        sql.Append(", receiver_keisho_kbn")
        sql.Append(", receiver_kn")
        sql.Append(", receiver_kn_1")
        sql.Append(", receiver_kn_2")
        sql.Append(", receiver_adr")
        sql.Append(", receiver_adr_1")
        sql.Append(", receiver_adr_2")
        sql.Append(", receiver_adr_3")
        sql.Append(", receiver_tel")
        sql.Append(", receiver_zip")
        sql.Append(", receiver_member_id")
        sql.Append(", shiwake_no")
        sql.Append(", branch_nm")
        sql.Append(", delivery_appoint_ymd")
        sql.Append(", delivery_appoint_time")
        sql.Append(", delivery_tel")
        sql.Append(", payment_transfar_type")
        sql.Append(", payment_amt")
        sql.Append(", payment_tax")
        sql.Append(", payment_taxable_amt")
        sql.Append(", payment_stamp_tax")
        sql.Append(", payment_fee")
        sql.Append(", sender_type")
        sql.Append(", horei_sbt")
        sql.Append(", mochikomi_syuka_kbn")
        sql.Append(", waremono_kbn")
        sql.Append(", namamono_kbn")
        sql.Append(", binrui_kbn")
        sql.Append(", sakasama_ng_kbn")
        sql.Append(", shitadumi_ng_kbn")
        sql.Append(", discount_kbn")
        sql.Append(", post_amt")
        sql.Append(", registered_amt")
        sql.Append(", damaged_amt")
        sql.Append(", receipt_amt")
        sql.Append(", todokehagaki_kbn")
        sql.Append(", todokemail_kbn")
        sql.Append(", transfar_account1")
        sql.Append(", transfar_account2")
        sql.Append(", transfar_account3")
        sql.Append(", multi_account1")
        sql.Append(", multi_account2")
        sql.Append(", multi_account3")
        sql.Append(", payment_bulk_barcode")
        sql.Append(", payment_bulk_stamp_tax")
        sql.Append(", item_name")
        sql.Append(", item_size")
        sql.Append(", item_cnt_bunshi")
        sql.Append(", item_cnt_bunbo")
        sql.Append(", free01")
        sql.Append(", free02")
        sql.Append(", free03")
        sql.Append(", free04")
        sql.Append(", free05")
        sql.Append(", free06")
        sql.Append(", free07")
        sql.Append(", free08")
        sql.Append(", free09")
        sql.Append(", free10")
        sql.Append(", free11")
        sql.Append(", free12")
        sql.Append(", free13")
        sql.Append(", free14")
        sql.Append(", free15")
        sql.Append(", free16")
        sql.Append(", free17")
        sql.Append(", free18")
        sql.Append(", free19")
        sql.Append(", free20")
        sql.Append(", transfar_amt")
        sql.Append(", waribiki_tracking_no")
        sql.Append(", yubin_sbt")
        sql.Append(", kitte_amt")
        sql.Append(", nifuda_cnt")
        sql.Append(", daibiki_fee")
        sql.Append(", daibiki_sec_amt")
        sql.Append(", goirainushi_no")
        sql.Append(", haitatsuten_nm")
        sql.Append(", helpdesk_tel")
        sql.Append(", horei_amt")
        sql.Append(", koguchi_amt")
        sql.Append(", item_value")
        sql.Append(", kanyusha_nm")
        sql.Append(", kokyaku_cd")
        sql.Append(", kokyaku_com_member_id_barcode")
        sql.Append(", koufu_sbt")
        sql.Append(", leteral1")
        sql.Append(", leteral2")
        sql.Append(", leteral3")
        sql.Append(", leteral4")
        sql.Append(", leteral5")
        sql.Append(", leteral6")
        sql.Append(", leteral7")
        sql.Append(", leteral8")
        sql.Append(", leteral9")
        sql.Append(", leteral10")
        sql.Append(", matome_payment_cd")
        sql.Append(", order_no")
        sql.Append(", print_date")
        sql.Append(", security_amt")
        sql.Append(", shiharai_houhou_kbn")
        sql.Append(", shiwake_no_barcode")
        sql.Append(", shohin_amt")
        sql.Append(", shohin_cd")
        sql.Append(", shohin_color")
        sql.Append(", shohin_nm")
        sql.Append(", shohin_size_kbn")
        ' Here shohin_tanka comes before shohin_cnt, and the select list below uses the same
        ' order, so each copied value still lands in its own column.
        sql.Append(", shohin_tanka")
        sql.Append(", shohin_cnt")
        sql.Append(", size_kbn")
        sql.Append(", sonota_amt")
        sql.Append(", tanto_nm")
        sql.Append(", thirty")
        sql.Append(", toriatsukai_place")
        sql.Append(", toriatsukai_store")
        sql.Append(", tracking_no_barcode")
        sql.Append(", trans_member_id")
        sql.Append(", tyakubarai_kbn")
        sql.Append(", uketsuke_store_nm")
        sql.Append(", uketsuke_tel")
        sql.Append(", waribiki_amt")
        sql.Append(", weight")
        sql.Append(", yupack_douitsu_wari_kbn")
        ' Insert2PrintWorkSql never names yupack_fukusuwari_kbn or yupack_ofukuwari_kbn. The
        ' copies carry whatever the source rows hold in these columns.
        sql.Append(", yupack_fukusuwari_kbn")
        sql.Append(", yupack_ofukuwari_kbn")
        sql.Append(", tomeoki_kikan")
        sql.Append(", kiji_nm_1")
        sql.Append(", kiji_nm_2")
        sql.Append(", ent_cod")
        sql.Append(", bes_cod")
        sql.Append(", dep001_cod")
        sql.Append(", dep002_cod")
        sql.Append(", kamotsu_shohin_cd")
        sql.Append(", kakitome_security_sbt")
        sql.Append(", daibiki_sbt")
        sql.Append(", daibiki_matome_kbn")
        sql.Append(", over_25kg_kbn")
        sql.Append(", label_yuukou_ymd")
        sql.Append(", lbl_prt_member_pay_cd")
        sql.Append(", leisure_kbn")
        sql.Append(", fukurosyuka_ymd")
        sql.Append(", play_ymd")
        sql.Append(", play_hh")
        sql.Append(", club_honsu")
        sql.Append(", kukoriyo_kbn")
        sql.Append(", kokusya_nm")
        sql.Append(", riyobin_nm")
        sql.Append(", yoyakumake_ymd")
        sql.Append(", yobi01")
        sql.Append(", yobi02")
        sql.Append(", yobi03")
        sql.Append(", yobi04")
        sql.Append(", yobi05")
        sql.Append(", yobi06")
        sql.Append(", yobi07")
        sql.Append(", yobi08")
        sql.Append(", yobi09")
        sql.Append(", yobi10")
        sql.Append(", fukurounchin_amt")
        sql.Append(", haitatsushitei_sbt")
        sql.Append(", fukuro_tracking_no")
        sql.Append(", fukuro_tracking_no_barcode")
        sql.Append(", label_print_shohin_cd")
        sql.Append(", todoke_kyokudome_kbn")
        sql.Append(", todoke_kyokudome_shiten_nm")
        sql.Append(", com_member_id")
        sql.Append(", com_pc_id")
        sql.Append(", login_group_id")
        sql.Append(", login_user_id")
        sql.Append(", report_type_nm")
        sql.Append(", kanyusha_kn1")
        sql.Append(", kanyusha_kn2")
        sql.Append(", sokin_kbn")
        sql.Append(", kinyukikan_cd")
        sql.Append(", kinyukikan_nm")
        sql.Append(", kinyukikan_sbt")
        sql.Append(", bank_account_sbt")
        sql.Append(", bank_account")
        sql.Append(", shiten_cd")
        sql.Append(", shiten_nm")
        sql.Append(", cvs_hanbetsu_cd")
        sql.Append(", cvs_gyosya_cd")
        ' receiver_long_cd and the columns after it come last here, and wrk.receiver_long_cd comes
        ' at the same late position in the select.
        sql.Append(", receiver_long_cd")
        sql.Append(",field_yobi05")
        sql.Append(",order_ymd")
        sql.Append(",tax_rate_kbn")
        sql.Append(",shiteibasyo_kibou1_cd")
        sql.Append(",shiteibasyo_kibou2_cd")
        sql.Append(",shiteibasyo_chime_umu_kbn")
        ' The closing parenthesis is followed directly by the select, which makes the statement an
        ' INSERT ... SELECT.
        sql.Append(")")

        ' This copies every work row stored under tmpMachineID into new rows under this
        ' machine's id, using an insert-select. The column list above and this select list
        ' match by position and are ordered differently from Insert2PrintWorkSql, with seq_no
        ' second and yupack_fukusuwari_kbn and yupack_ofukuwari_kbn included. Both lists have
        ' to change together. If tmpMachineID has no rows, nothing is inserted.
        sql.Append("select")
        ' The "as" aliases are only labels. Position alone decides which column each selected
        ' value fills.
        sql.Append("  " & SqlHelper.GetSqlCharForString(SystemContext.MachineId) & " as machine_id")
        ' seq_no is copied unchanged, so reads ordered by seq_no keep the source machine's
        ' order.
        sql.Append(", wrk.seq_no")
        ' Every copied row gets the same fixed kanri_no literal. SelectPrintKeyData groups by
        ' kanri_no, so preview rows group only by shuyaku_no and the print numbers.
        sql.Append(", " & SqlHelper.GetSqlCharForString("MemberID9999999999999999") & " as kanri_no")
        sql.Append(", wrk.okurijyo_no")
        sql.Append(", wrk.shuyaku_no")
        sql.Append(", wrk.meisai_no")
        sql.Append(", wrk.meisai_eda_no")
        sql.Append(", wrk.uketsuke_ymd")
        sql.Append(", wrk.syuka_ymd")
        sql.Append(", wrk.tracking_no")
        sql.Append(", wrk.kokyaku_senyo_no")
        ' The caller's print number and branch number replace the stored ones, so the preview
        ' can be drawn with a different form than the one stored.
        sql.Append(", " & SqlHelper.GetSqlCharForString(comPrintNo) & " as comprint_no")
        sql.Append(", " & SqlHelper.GetSqlCharForString(comPrintEdaNo) & " as comprint_eda_no")
        sql.Append(", wrk.kokyaku_long_cd")
        sql.Append(", wrk.kokyaku_nm")
        sql.Append(", wrk.kokyaku_nm_1")
        sql.Append(", wrk.kokyaku_nm_2")
        sql.Append(", wrk.kokyaku_keisho_kbn")
        sql.Append(", wrk.kokyaku_kn")
        sql.Append(", wrk.kokyaku_kn_1")
        sql.Append(", wrk.kokyaku_kn_2")
        sql.Append(", wrk.kokyaku_adr")
        sql.Append(", wrk.kokyaku_adr_1")
        sql.Append(", wrk.kokyaku_adr_2")
        sql.Append(", wrk.kokyaku_adr_3")
        sql.Append(", wrk.kokyaku_tel")
        sql.Append(", wrk.kokyaku_zip")
        sql.Append(", wrk.kokyaku_com_member_id")
        ' All wrk. columns are copied as stored, so addresses, barcodes and account splits are not
        ' rebuilt for the preview.
        sql.Append(", wrk.receiver_nm")
        sql.Append(", wrk.receiver_nm_1")
        sql.Append(", wrk.receiver_nm_2")
        sql.Append(", wrk.receiver_keisho_kbn")
        sql.Append(", wrk.receiver_kn")
        sql.Append(", wrk.receiver_kn_1")
        sql.Append(", wrk.receiver_kn_2")
        sql.Append(", wrk.receiver_adr")
        sql.Append(", wrk.receiver_adr_1")
        sql.Append(", wrk.receiver_adr_2")
        sql.Append(", wrk.receiver_adr_3")
        sql.Append(", wrk.receiver_tel")
        sql.Append(", wrk.receiver_zip")
        sql.Append(", wrk.receiver_member_id")
        sql.Append(", wrk.shiwake_no")
        sql.Append(", wrk.branch_nm")
        sql.Append(", wrk.delivery_appoint_ymd")
        sql.Append(", wrk.delivery_appoint_time")
        sql.Append(", wrk.delivery_tel")
        sql.Append(", wrk.payment_transfar_type")
        sql.Append(", wrk.payment_amt")
        sql.Append(", wrk.payment_tax")
        sql.Append(", wrk.payment_taxable_amt")
        sql.Append(", wrk.payment_stamp_tax")
        sql.Append(", wrk.payment_fee")
        sql.Append(", wrk.sender_type")
        sql.Append(", wrk.horei_sbt")
        sql.Append(", wrk.mochikomi_syuka_kbn")
        sql.Append(", wrk.waremono_kbn")
        sql.Append(", wrk.namamono_kbn")
        sql.Append(", wrk.binrui_kbn")
        sql.Append(", wrk.sakasama_ng_kbn")
        sql.Append(", wrk.shitadumi_ng_kbn")
        sql.Append(", wrk.discount_kbn")
        sql.Append(", wrk.post_amt")
        sql.Append(", wrk.registered_amt")
        sql.Append(", wrk.damaged_amt")
        sql.Append(", wrk.receipt_amt")
        sql.Append(", wrk.todokehagaki_kbn")
        sql.Append(", wrk.todokemail_kbn")
        sql.Append(", wrk.transfar_account1")
        sql.Append(", wrk.transfar_account2")
        sql.Append(", wrk.transfar_account3")
        sql.Append(", wrk.multi_account1")
        sql.Append(", wrk.multi_account2")
        sql.Append(", wrk.multi_account3")
        sql.Append(", wrk.payment_bulk_barcode")
        sql.Append(", wrk.payment_bulk_stamp_tax")
        sql.Append(", wrk.item_name")
        sql.Append(", wrk.item_size")
        sql.Append(", wrk.item_cnt_bunshi")
        sql.Append(", wrk.item_cnt_bunbo")
        sql.Append(", wrk.free01")
        sql.Append(", wrk.free02")
        sql.Append(", wrk.free03")
        sql.Append(", wrk.free04")
        sql.Append(", wrk.free05")
        sql.Append(", wrk.free06")
        sql.Append(", wrk.free07")
        sql.Append(", wrk.free08")
        sql.Append(", wrk.free09")
        sql.Append(", wrk.free10")
        sql.Append(", wrk.free11")
        sql.Append(", wrk.free12")
        sql.Append(", wrk.free13")
        sql.Append(", wrk.free14")
        sql.Append(", wrk.free15")
        sql.Append(", wrk.free16")
        sql.Append(", wrk.free17")
        sql.Append(", wrk.free18")
        sql.Append(", wrk.free19")
        sql.Append(", wrk.free20")
        sql.Append(", wrk.transfar_amt")
        sql.Append(", wrk.waribiki_tracking_no")
        sql.Append(", wrk.yubin_sbt")
        sql.Append(", wrk.kitte_amt")
        sql.Append(", wrk.nifuda_cnt")
        sql.Append(", wrk.daibiki_fee")
        sql.Append(", wrk.daibiki_sec_amt")
        sql.Append(", wrk.goirainushi_no")
        sql.Append(", wrk.haitatsuten_nm")
        sql.Append(", wrk.helpdesk_tel")
        sql.Append(", wrk.horei_amt")
        sql.Append(", wrk.koguchi_amt")
        sql.Append(", wrk.item_value")
        sql.Append(", wrk.kanyusha_nm")
        sql.Append(", wrk.kokyaku_cd")
        sql.Append(", wrk.kokyaku_com_member_id_barcode")
        sql.Append(", wrk.koufu_sbt")
        sql.Append(", wrk.leteral1")
        sql.Append(", wrk.leteral2")
        sql.Append(", wrk.leteral3")
        sql.Append(", wrk.leteral4")
        sql.Append(", wrk.leteral5")
        sql.Append(", wrk.leteral6")
        sql.Append(", wrk.leteral7")
        sql.Append(", wrk.leteral8")
        sql.Append(", wrk.leteral9")
        sql.Append(", wrk.leteral10")
        sql.Append(", wrk.matome_payment_cd")
        sql.Append(", wrk.order_no")
        sql.Append(", wrk.print_date")
        sql.Append(", wrk.security_amt")
        sql.Append(", wrk.shiharai_houhou_kbn")
        sql.Append(", wrk.shiwake_no_barcode")
        sql.Append(", wrk.shohin_amt")
        sql.Append(", wrk.shohin_cd")
        sql.Append(", wrk.shohin_color")
        sql.Append(", wrk.shohin_nm")
        sql.Append(", wrk.shohin_size_kbn")
        sql.Append(", wrk.shohin_tanka")
        sql.Append(", wrk.shohin_cnt")
        sql.Append(", wrk.size_kbn")
        sql.Append(", wrk.sonota_amt")
        sql.Append(", wrk.tanto_nm")
        sql.Append(", wrk.thirty")
        sql.Append(", wrk.toriatsukai_place")
        sql.Append(", wrk.toriatsukai_store")
        sql.Append(", wrk.tracking_no_barcode")
        sql.Append(", wrk.trans_member_id")
        sql.Append(", wrk.tyakubarai_kbn")
        sql.Append(", wrk.uketsuke_store_nm")
        sql.Append(", wrk.uketsuke_tel")
        sql.Append(", wrk.waribiki_amt")
        sql.Append(", wrk.weight")
        sql.Append(", wrk.yupack_douitsu_wari_kbn")
        sql.Append(", wrk.yupack_fukusuwari_kbn")
        sql.Append(", wrk.yupack_ofukuwari_kbn")
        sql.Append(", wrk.tomeoki_kikan")
        sql.Append(", wrk.kiji_nm_1")
        sql.Append(", wrk.kiji_nm_2")
        sql.Append(", wrk.ent_cod")
        sql.Append(", wrk.bes_cod")
        sql.Append(", wrk.dep001_cod")
        sql.Append(", wrk.dep002_cod")
        sql.Append(", wrk.kamotsu_shohin_cd")
        sql.Append(", wrk.kakitome_security_sbt")
        sql.Append(", wrk.daibiki_sbt")
        sql.Append(", wrk.daibiki_matome_kbn")
        sql.Append(", wrk.over_25kg_kbn")
        sql.Append(", wrk.label_yuukou_ymd")
        sql.Append(", wrk.lbl_prt_member_pay_cd")
        sql.Append(", wrk.leisure_kbn")
        sql.Append(", wrk.fukurosyuka_ymd")
        sql.Append(", wrk.play_ymd")
        sql.Append(", wrk.play_hh")
        sql.Append(", wrk.club_honsu")
        sql.Append(", wrk.kukoriyo_kbn")
        sql.Append(", wrk.kokusya_nm")
        sql.Append(", wrk.riyobin_nm")
        sql.Append(", wrk.yoyakumake_ymd")
        sql.Append(", wrk.yobi01")
        sql.Append(", wrk.yobi02")
        sql.Append(", wrk.yobi03")
        sql.Append(", wrk.yobi04")
        sql.Append(", wrk.yobi05")
        sql.Append(", wrk.yobi06")
        sql.Append(", wrk.yobi07")
        sql.Append(", wrk.yobi08")
        sql.Append(", wrk.yobi09")
        sql.Append(", wrk.yobi10")
        sql.Append(", wrk.fukurounchin_amt")
        sql.Append(", wrk.haitatsushitei_sbt")
        sql.Append(", wrk.fukuro_tracking_no")
        sql.Append(", wrk.fukuro_tracking_no_barcode")
        sql.Append(", wrk.label_print_shohin_cd")
        sql.Append(", wrk.todoke_kyokudome_kbn")
        sql.Append(", wrk.todoke_kyokudome_shiten_nm")
        ' The member, PC, group and user ids come from the current session, not from the
        ' copied rows.
        sql.Append(", " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(", " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.Append(", " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sql.Append(", " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' reportTypeNm is the name found in the ledger master for comPrintNo, or an empty string
        ' when no master row exists.
        sql.Append(", " & SqlHelper.GetSqlCharForString(reportTypeNm))
        ' The payment details are copied from the source rows, not read again from T070PodStg.
        sql.Append(", wrk.kanyusha_kn1")
        sql.Append(", wrk.kanyusha_kn2")
        sql.Append(", wrk.sokin_kbn")
        sql.Append(", wrk.kinyukikan_cd")
        sql.Append(", wrk.kinyukikan_nm")
        sql.Append(", wrk.kinyukikan_sbt")
        sql.Append(", wrk.bank_account_sbt")
        sql.Append(", wrk.bank_account")
        sql.Append(", wrk.shiten_cd")
        sql.Append(", wrk.shiten_nm")
        sql.Append(", wrk.cvs_hanbetsu_cd")
        sql.Append(", wrk.cvs_gyosya_cd")
        sql.Append(", wrk.receiver_long_cd")
        sql.Append(",wrk.field_yobi05")
        sql.Append(",wrk.order_ymd")
        sql.Append(",wrk.tax_rate_kbn")
        sql.Append(", wrk.shiteibasyo_kibou1_cd")
        sql.Append(", wrk.shiteibasyo_kibou2_cd")
        sql.Append(", wrk.shiteibasyo_chime_umu_kbn")

        sql.Append(" from ")
        ' The source and the target are the same table. If tmpMachineID equals
        ' SystemContext.MachineId, the copies join the rows they were read from, and each seq_no
        ' then appears twice under that id.
        sql.Append("T070WrkTblPriIvc as wrk")
        '譲り受けたmachine_idに該当する作業データを取得する
        sql.Append(" where ")
        ' The source rows are chosen only by machine id. Every row for tmpMachineID is copied,
        ' whatever its kanri_no.
        sql.Append("wrk.machine_id = " & SqlHelper.GetSqlCharForString(tmpMachineID))
        sql.Append(" order by ")
        ' Here the ordering only sets the order in which the copies are inserted. Later reads
        ' still order by seq_no themselves.
        sql.Append("wrk.seq_no")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' 帳票テーブルから、帳票印刷ジョブのキー情報を返します
    ''' </summary>
    ''' <returns>帳票テーブルOR印刷制御テーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectPrintKeyData() As DataTable

        Dim sql As String = SelectPrintKeyDataSql()
        ' FillData runs the grouping query and returns its rows in a table named after the work
        ' table.
        Return FillData(sql)
    End Function

    ''' <summary>
    ''' 帳票テーブルから、帳票印刷ジョブのキー情報を取得するSQL文字列を作成して返します
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function SelectPrintKeyDataSql() As String

        ' SQL部品構築
        Dim sql As New StringBuilder
        ' This returns one row per print job on this machine, keyed by kanri_no, shuyaku_no,
        ' comprint_no and comprint_eda_no. Each row carries the lowest and highest seq_no in
        ' that job, for use with SelectPrintData(min, max).
        sql.Append("select ")
        sql.Append("  kanri_no")
        sql.Append(", shuyaku_no")
        sql.Append(", comprint_no")
        sql.Append(", comprint_eda_no")
        ' Example: a job whose rows have seq_no 3, 4 and 5 returns seq_no_min 3 and seq_no_max 5.
        ' SelectPrintData(3, 5) filters only on machine and range, so it returns just this job's
        ' rows only when no other job's seq_no falls between 3 and 5.
        sql.Append(", min(seq_no) as seq_no_min")
        sql.Append(", max(seq_no) as seq_no_max")
        sql.Append(" from ")
        sql.Append(TABLE_NAME)
        sql.Append(" where ")
        ' Only this machine's rows are read, so work data from other machines sharing the
        ' table is never grouped in.
        sql.Append(" machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
        ' The query has no order by, so the order of the job rows is left to the database.
        sql.Append(" group by  ")
        sql.Append("  kanri_no")
        sql.Append(", shuyaku_no")
        sql.Append(", comprint_no")
        sql.Append(", comprint_eda_no")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' 帳票テーブルから、印刷データを返します
    ''' </summary>
    ''' <param name="kanriNo">管理番号</param>
    ''' <param name="shuyakuNo">主約番号</param>
    ''' <returns>帳票テーブルOR印刷制御テーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectPrintData(ByVal kanriNo As String, ByVal shuyakuNo As String) As DataTable

        ' FillData runs the query, which reads the rows for one kanri_no and shuyaku_no pair on
        ' this machine.
        Dim sql As String = SelectPrintDataSql(kanriNo, shuyakuNo)
        Return FillData(sql)
    End Function

    ''' <summary>
    ''' 帳票テーブルから、印刷データを返します
    ''' </summary>
    ''' <param name="kanriNo">管理番号</param>
    ''' <param name="shuyakuNo">主約番号</param>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function SelectPrintDataSql(ByVal kanriNo As String, ByVal shuyakuNo As String) As String
        ' SQL部品構築
        Dim sql As New StringBuilder
        sql.Append("select ")
        ' This list names its columns, so seq_no, login_group_id, yupack_ofukuwari_kbn and the
        ' combined name, kana and address columns are not returned, even though the rows are
        ' ordered by seq_no.
        sql.Append("pri.machine_id")
        sql.Append(", pri.kanri_no")
        sql.Append(", pri.okurijyo_no")
        sql.Append(", pri.shuyaku_no")
        sql.Append(", pri.meisai_no")
        sql.Append(", pri.meisai_eda_no")
        sql.Append(", pri.uketsuke_ymd")
        sql.Append(", pri.syuka_ymd")
        sql.Append(", pri.tracking_no")
        sql.Append(", pri.kokyaku_senyo_no")
        sql.Append(", pri.comprint_no")
        ' report_type_nm is placed right after comprint_no. Consumers that read by name are
        ' unaffected by this placement.
        sql.Append(", pri.report_type_nm")
        sql.Append(", pri.comprint_eda_no")
        sql.Append(", pri.kokyaku_long_cd")
        sql.Append(", pri.kokyaku_nm_1")
        sql.Append(", pri.kokyaku_nm_2")
        sql.Append(", pri.kokyaku_keisho_kbn")
        sql.Append(", pri.kokyaku_kn_1")
        sql.Append(", pri.kokyaku_kn_2")
        sql.Append(", pri.kokyaku_adr_1")
        sql.Append(", pri.kokyaku_adr_2")
        sql.Append(", pri.kokyaku_adr_3")
        sql.Append(", pri.kokyaku_tel")
        sql.Append(", pri.kokyaku_zip")
        sql.Append(", pri.kokyaku_com_member_id")
        sql.Append(", pri.receiver_nm_1")
        sql.Append(", pri.receiver_nm_2")
        sql.Append(", pri.receiver_keisho_kbn")
        sql.Append(", pri.receiver_kn_1")
        sql.Append(", pri.receiver_kn_2")
        sql.Append(", pri.receiver_adr_1")
        sql.Append(", pri.receiver_adr_2")
        sql.Append(", pri.receiver_adr_3")
        sql.Append(", pri.receiver_tel")
        sql.Append(", pri.receiver_zip")
        sql.Append(", pri.receiver_member_id")
        sql.Append(", pri.shiwake_no")
        sql.Append(", pri.branch_nm")
        sql.Append(", pri.delivery_appoint_ymd")
        sql.Append(", pri.delivery_appoint_time")
        sql.Append(", pri.delivery_tel")
        sql.Append(", pri.payment_transfar_type")
        sql.Append(", pri.payment_amt")
        sql.Append(", pri.payment_tax")
        sql.Append(", pri.payment_taxable_amt")
        sql.Append(", pri.payment_stamp_tax")
        sql.Append(", pri.payment_fee")
        sql.Append(", pri.sender_type")
        sql.Append(", pri.horei_sbt")
        sql.Append(", pri.mochikomi_syuka_kbn")
        sql.Append(", pri.waremono_kbn")
        sql.Append(", pri.namamono_kbn")
        sql.Append(", pri.binrui_kbn")
        sql.Append(", pri.sakasama_ng_kbn")
        sql.Append(", pri.shitadumi_ng_kbn")
        sql.Append(", pri.discount_kbn")
        ' discount_kbn_nm and size_kbn_nm, further down, are empty placeholder columns. They
        ' exist so consumers find the column, and are not read from the table.
        sql.Append(", '' as discount_kbn_nm")
        sql.Append(", pri.post_amt")
        sql.Append(", pri.registered_amt")
        sql.Append(", pri.damaged_amt")
        sql.Append(", pri.receipt_amt")
        sql.Append(", pri.todokehagaki_kbn")
        sql.Append(", pri.todokemail_kbn")
        sql.Append(", pri.transfar_account1")
        sql.Append(", pri.transfar_account2")
        sql.Append(", pri.transfar_account3")
        sql.Append(", pri.multi_account1")
        sql.Append(", pri.multi_account2")
        sql.Append(", pri.multi_account3")
        sql.Append(", pri.payment_bulk_barcode")
        sql.Append(", pri.payment_bulk_stamp_tax")
        sql.Append(", pri.item_name")
        sql.Append(", pri.item_size")
        sql.Append(", pri.item_cnt_bunshi")
        sql.Append(", pri.item_cnt_bunbo")
        sql.Append(", pri.free01")
        sql.Append(", pri.free02")
        sql.Append(", pri.free03")
        sql.Append(", pri.free04")
        sql.Append(", pri.free05")
        sql.Append(", pri.free06")
        sql.Append(", pri.free07")
        sql.Append(", pri.free08")
        sql.Append(", pri.free09")
        sql.Append(", pri.free10")
        sql.Append(", pri.free11")
        sql.Append(", pri.free12")
        sql.Append(", pri.free13")
        sql.Append(", pri.free14")
        sql.Append(", pri.free15")
        sql.Append(", pri.free16")
        sql.Append(", pri.free17")
        sql.Append(", pri.free18")
        sql.Append(", pri.free19")
        sql.Append(", pri.free20")
        sql.Append(", pri.transfar_amt")
        sql.Append(", pri.waribiki_tracking_no")
        sql.Append(", pri.yubin_sbt")
        sql.Append(", pri.kitte_amt")
        sql.Append(", pri.nifuda_cnt")
        sql.Append(", pri.daibiki_fee")
        sql.Append(", pri.daibiki_sec_amt")
        sql.Append(", pri.goirainushi_no")
        sql.Append(", pri.haitatsuten_nm")
        sql.Append(", pri.helpdesk_tel")
        sql.Append(", pri.horei_amt")
        sql.Append(", pri.koguchi_amt")
        sql.Append(", pri.item_value")
        sql.Append(", pri.kanyusha_nm")
        sql.Append(", pri.kokyaku_cd")
        sql.Append(", pri.kokyaku_com_member_id_barcode")
        sql.Append(", pri.koufu_sbt")
        sql.Append(", pri.leteral1")
        sql.Append(", pri.leteral2")
        sql.Append(", pri.leteral3")
        sql.Append(", pri.leteral4")
        sql.Append(", pri.leteral5")
        sql.Append(", pri.leteral6")
        sql.Append(", pri.leteral7")
        sql.Append(", pri.leteral8")
        sql.Append(", pri.leteral9")
        sql.Append(", pri.leteral10")
        sql.Append(", pri.matome_payment_cd")
        sql.Append(", pri.order_no")
        sql.Append(", pri.print_date")
        sql.Append(", pri.security_amt")
        sql.Append(", pri.shiharai_houhou_kbn")
        sql.Append(", pri.shiwake_no_barcode")
        sql.Append(", pri.shohin_amt")
        sql.Append(", pri.shohin_cd")
        sql.Append(", pri.shohin_color")
        sql.Append(", pri.shohin_nm")
        sql.Append(", pri.shohin_size_kbn")
        sql.Append(", pri.shohin_tanka")
        sql.Append(", pri.shohin_cnt")
        sql.Append(", pri.size_kbn")
        sql.Append(", '' as size_kbn_nm")
        sql.Append(", pri.sonota_amt")
        sql.Append(", pri.tanto_nm")
        sql.Append(", pri.thirty")
        sql.Append(", pri.toriatsukai_place")
        sql.Append(", pri.toriatsukai_store")
        sql.Append(", pri.tracking_no_barcode")
        sql.Append(", pri.trans_member_id")
        sql.Append(", pri.tyakubarai_kbn")
        sql.Append(", pri.uketsuke_store_nm")
        sql.Append(", pri.uketsuke_tel")
        sql.Append(", pri.waribiki_amt")
        sql.Append(", pri.weight")
        sql.Append(", pri.yupack_douitsu_wari_kbn")
        sql.Append(", pri.yupack_fukusuwari_kbn")
        sql.Append(", pri.tomeoki_kikan")
        sql.Append(", pri.kiji_nm_1")
        sql.Append(", pri.kiji_nm_2")
        sql.Append(", pri.ent_cod")
        sql.Append(", pri.bes_cod")
        sql.Append(", pri.dep001_cod")
        sql.Append(", pri.dep002_cod")
        sql.Append(", pri.kamotsu_shohin_cd")
        sql.Append(", pri.label_yuukou_ymd")
        sql.Append(", pri.kakitome_security_sbt")
        sql.Append(", pri.daibiki_sbt")
        sql.Append(", pri.daibiki_matome_kbn")
        sql.Append(", pri.over_25kg_kbn")
        sql.Append(", pri.lbl_prt_member_pay_cd")
        sql.Append(", pri.leisure_kbn")
        sql.Append(", pri.fukurosyuka_ymd")
        sql.Append(", pri.play_ymd")
        sql.Append(", pri.play_hh")
        sql.Append(", pri.club_honsu")
        sql.Append(", pri.kukoriyo_kbn")
        sql.Append(", pri.kokusya_nm")
        sql.Append(", pri.riyobin_nm")
        sql.Append(", pri.yoyakumake_ymd")
        sql.Append(", pri.fukurounchin_amt")
        sql.Append(", pri.haitatsushitei_sbt")
        sql.Append(", pri.fukuro_tracking_no")
        sql.Append(", pri.fukuro_tracking_no_barcode")
        sql.Append(", pri.label_print_shohin_cd")
        sql.Append(", pri.todoke_kyokudome_kbn")
        sql.Append(", pri.todoke_kyokudome_shiten_nm")
        sql.Append(", pri.yobi01")
        sql.Append(", pri.yobi02")
        sql.Append(", pri.yobi03")
        sql.Append(", pri.yobi04")
        sql.Append(", pri.yobi05")
        sql.Append(", pri.yobi06")
        sql.Append(", pri.yobi07")
        sql.Append(", pri.yobi08")
        sql.Append(", pri.yobi09")
        sql.Append(", pri.yobi10")
        sql.Append(", pri.com_member_id")
        sql.Append(", pri.com_pc_id")
        ' com_member_id, com_pc_id and login_user_id are returned, and login_group_id is not.
        sql.Append(", pri.login_user_id")
        sql.Append(", pri.kanyusha_kn1")
        sql.Append(", pri.kanyusha_kn2")
        sql.Append(", pri.sokin_kbn")
        sql.Append(", pri.kinyukikan_cd")
        sql.Append(", pri.kinyukikan_nm")
        sql.Append(", pri.kinyukikan_sbt")
        sql.Append(", pri.bank_account_sbt")
        sql.Append(", pri.bank_account")
        sql.Append(", pri.shiten_cd")
        sql.Append(", pri.shiten_nm")
        sql.Append(", pri.cvs_hanbetsu_cd")
        sql.Append(", pri.cvs_gyosya_cd")
        sql.Append(", pri.receiver_long_cd")
        sql.Append(", pri.field_yobi05")
        sql.Append(", pri.order_ymd as order_ymd")
        sql.Append(", pri.tax_rate_kbn as tax_rate_kbn")
        sql.Append(", pri.shiteibasyo_kibou1_cd")
        sql.Append(", pri.shiteibasyo_kibou2_cd")
        sql.Append(", pri.shiteibasyo_chime_umu_kbn")
        sql.Append(" from ")
        sql.Append(" T070WrkTblPriIvc as pri")
        sql.Append(" where ")
        ' Both kanriNo and shuyakuNo are compared as exact string literals, with no trimming or
        ' wildcard.
        sql.Append("pri.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
        ' Rows must match this machine, kanri_no and shuyaku_no exactly. The print number is
        ' not part of the filter, so all forms for that pair come back, in seq_no order.
        sql.Append(" and pri.kanri_no = " & SqlHelper.GetSqlCharForString(kanriNo))
        sql.Append(" and pri.shuyaku_no = " & SqlHelper.GetSqlCharForString(shuyakuNo))
        sql.Append(" order by ")
        sql.Append("pri.seq_no")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' 帳票テーブルから、印刷データを返します
    ''' </summary>
    ''' <returns>帳票テーブルOR印刷制御テーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectPrintData(ByVal minSeqNo As Int32, ByVal maxSeqNo As Int32) As DataTable

        Dim sql As String = SelectPrintDataSql(minSeqNo, maxSeqNo)
        ' This overload returns every column of each row in the inclusive seq_no range for this
        ' machine.
        Return FillData(sql)
    End Function

    ''' <summary>
    ''' 帳票テーブルから、印刷データを返します
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function SelectPrintDataSql(ByVal minSeqNo As Int32, ByVal maxSeqNo As Int32) As String

        ' SQL部品構築
        Dim sql As New StringBuilder
        ' select * returns every column of the work table, including seq_no and the combined
        ' columns that the kanriNo overload leaves out.
        sql.Append("select * from T070WrkTblPriIvc ")
        sql.Append(" where machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
        ' Both bounds are inclusive, and only this machine's rows are returned.
        sql.Append(" and seq_no >=" & minSeqNo.ToString)
        sql.Append(" and seq_no <=" & maxSeqNo.ToString)
        sql.Append(" order by ")
        sql.Append(" seq_no")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' 帳票テーブルから、一態保留のデータを印刷データを返します
    ''' </summary>
    ''' <returns>帳票テーブルOR印刷制御テーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function SelectIttaiPrintData(sWhere As String) As DataTable

        ' sWhere is passed through unchanged, and FillData returns the matching rows of this
        ' machine in seq_no order.
        Dim sql As String = SelectIttaiPrintDataSql(sWhere)
        Return FillData(sql)
    End Function

    ''' <summary>
    ''' 帳票テーブルから、印刷データを返します
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function SelectIttaiPrintDataSql(ByVal selectWhere As String) As String

        ' SQL部品構築
        Dim sql As New StringBuilder
        sql.Append("select * from T070WrkTblPriIvc ")
        sql.Append(" where machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
        ' selectWhere is appended as raw SQL after the machine filter, so it must begin with a
        ' connective such as "and". An empty string or Nothing adds no filter.
        If selectWhere <> String.Empty Then
            ' Example: "and seq_no >= 10" gives the machine filter followed by " and seq_no >= 10
            ' ", then the order by clause.
            sql.Append(" " & selectWhere & " ")
        End If
        sql.Append(" order by ")
        sql.Append(" seq_no")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' T070WrkTblPriIvc(EntDataAccessor)
    ''' Action作業データを削除します
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Shared Sub DeletePrintWorkData(ByVal accessor As DataAccess)
        ' This delete runs on the accessor the caller supplies, while the reads and inserts in
        ' this class use DataAccess.GetInstance.
        Dim sql As String = DeletePrintWorkDataSql()
        ' SQL実行
        Using query As PreparedQuery = accessor.CreatePreparedQuery(sql)
            ' There is no Catch block, so an exception from the delete reaches the caller
            ' directly, and the Finally block still closes the query.
            Try
                query.ExecuteNoQuery()
            Finally
                ' クエリ開放
                query.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' EntDataAccessor
    ''' Action作業データを削除するSQL文字列を作成して返します
    ''' </summary>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function DeletePrintWorkDataSql() As String
        ' SQL部品構築
        Dim sql As New StringBuilder
        sql.Append("delete from T070WrkTblPriIvc ")
        sql.Append(" where ")
        ' This removes every row for this machine, including preview copies made under it.
        ' Rows of other machines are left alone.
        sql.Append(" machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
        Return sql.ToString
    End Function

    ''' <summary>
    ''' 帳票テーブルからデータを取得します
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <returns>帳票テーブルOR印刷制御テーブル</returns>
    ''' <remarks></remarks>
    Private Overloads Shared Function FillData(ByVal sql As String) As DataTable

        Dim table As DataTable = Nothing
        Dim accessor As DataAccess = Nothing

        ' Every read in this class goes through the shared DataAccess instance obtained here.
        accessor = DataAccess.GetInstance
        ' 帳票データ取得SQL作成
        Using query As PreparedQuery = accessor.CreatePreparedQuery(sql)

            Try
                ' 帳票データ取得SQL実行
                Dim tmpTable As New DataTable
                ' Fill loads the whole result set into memory before the table is named and
                ' returned.
                query.Fill(tmpTable)
                ' Each returned table is named after the work table. A query that matches
                ' nothing returns an empty table, not Nothing.
                tmpTable.TableName = TABLE_NAME
                table = tmpTable
            Finally
                ' クエリ開放
                query.Dispose()
            End Try
        End Using

        ' The table is assigned only after Fill succeeds. If Fill throws, the exception passes to
        ' the caller and nothing is returned.
        Return table
    End Function

End Class

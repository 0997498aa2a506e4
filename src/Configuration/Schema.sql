-- Schema and first-run master data of the label-print database (SQLite, SystemContext.SysInfo.SQLType 0).
-- The program runs this script when the file named by SysInfo.DatabaseFile does not exist.
-- Date-like columns are TEXT ('yyyy/MM/dd HH:mm:ss' or yyyyMMdd).
--
-- Seed context: member 'M0001', PC '01' (Settings.XML ComPcID), group 'G01', user 'U0001', machine 'MACHINE01'
-- (PrintTestForm stores a blank group as ' ', which matches no seed row: enter G01).
-- Report codes: '1100001' (plain report), '1100570' (no-COD report), '1100783001'..'1100783003' (security-mark
-- reports), '1100521' (ittai report with a payment slip: ittai_paid_kbn '1'; the slip's OCR lines and barcode take
-- the user's haraikomi_ent_cd / haraikomi_kanri_cd; the dialog offers the OCR copy test for it); each has a label
-- config, a report definition with report_file_nm '<report code>.rpx' (under printform/org), a ledger-sheet row
-- (1100001: 4 labels per sheet, start position selectable; the others 1) and a printer setting (LabelPrinter1 Tray1
-- for 1100001 and 1100521, LabelPrinter2 Tray1 for 1100570, LabelPrinter1 Tray2 for the security-mark reports;
-- tray_cd is the tray's index in Settings.XML).
-- Tracking numbers: yubin_sbt '0' with no other attribute maps to TsuisekiNoShikibetsuCD '01' / KamotsuShohinCD '101',
-- whose range is 10000000000-10000000999.

CREATE TABLE T070WrkTblPriIvc (
    machine_id TEXT, kanri_no TEXT, okurijyo_no TEXT, shuyaku_no TEXT, meisai_no INTEGER, meisai_eda_no INTEGER,
    uketsuke_ymd TEXT, syuka_ymd TEXT, tracking_no TEXT, kokyaku_senyo_no TEXT, comprint_no TEXT,
    comprint_eda_no INTEGER, kokyaku_long_cd TEXT, kokyaku_nm TEXT, kokyaku_nm_1 TEXT, kokyaku_nm_2 TEXT,
    kokyaku_keisho_kbn TEXT, kokyaku_kn TEXT, kokyaku_kn_1 TEXT, kokyaku_kn_2 TEXT, kokyaku_adr TEXT,
    kokyaku_adr_1 TEXT, kokyaku_adr_2 TEXT, kokyaku_adr_3 TEXT, kokyaku_tel TEXT, kokyaku_zip TEXT,
    kokyaku_com_member_id TEXT, receiver_long_cd TEXT, field_yobi05 TEXT, receiver_nm TEXT, receiver_nm_1 TEXT,
    receiver_nm_2 TEXT, receiver_keisho_kbn TEXT, receiver_kn TEXT, receiver_kn_1 TEXT, receiver_kn_2 TEXT,
    receiver_adr TEXT, receiver_adr_1 TEXT, receiver_adr_2 TEXT, receiver_adr_3 TEXT, receiver_tel TEXT,
    receiver_zip TEXT, receiver_member_id TEXT, shiwake_no TEXT, branch_nm TEXT, delivery_appoint_ymd TEXT,
    delivery_appoint_time TEXT, delivery_tel TEXT, payment_transfar_type TEXT, payment_amt NUMERIC,
    payment_tax NUMERIC, payment_taxable_amt NUMERIC, payment_stamp_tax NUMERIC, payment_fee NUMERIC,
    sender_type TEXT, horei_sbt TEXT, mochikomi_syuka_kbn TEXT, waremono_kbn TEXT, namamono_kbn TEXT, binrui_kbn TEXT,
    sakasama_ng_kbn TEXT, shitadumi_ng_kbn TEXT, discount_kbn TEXT, post_amt NUMERIC, registered_amt NUMERIC,
    damaged_amt NUMERIC, receipt_amt NUMERIC, todokehagaki_kbn TEXT, todokemail_kbn TEXT, transfar_account1 TEXT,
    transfar_account2 TEXT, transfar_account3 TEXT, multi_account1 TEXT, multi_account2 TEXT, multi_account3 TEXT,
    payment_bulk_barcode TEXT, payment_bulk_stamp_tax NUMERIC, item_name TEXT, item_size TEXT,
    item_cnt_bunshi INTEGER, item_cnt_bunbo INTEGER, free01 TEXT, free02 TEXT, free03 TEXT, free04 TEXT, free05 TEXT,
    free06 TEXT, free07 TEXT, free08 TEXT, free09 TEXT, free10 TEXT, free11 TEXT, free12 TEXT, free13 TEXT,
    free14 TEXT, free15 TEXT, free16 TEXT, free17 TEXT, free18 TEXT, free19 TEXT, free20 TEXT, transfar_amt NUMERIC,
    waribiki_tracking_no TEXT, yubin_sbt TEXT, kitte_amt NUMERIC, nifuda_cnt INTEGER, daibiki_fee NUMERIC,
    daibiki_sec_amt NUMERIC, goirainushi_no TEXT, haitatsuten_nm TEXT, helpdesk_tel TEXT, horei_amt NUMERIC,
    koguchi_amt INTEGER, item_value NUMERIC, kanyusha_nm TEXT, kokyaku_cd TEXT, kokyaku_com_member_id_barcode TEXT,
    koufu_sbt TEXT, leteral1 TEXT, leteral2 TEXT, leteral3 TEXT, leteral4 TEXT, leteral5 TEXT, leteral6 TEXT,
    leteral7 TEXT, leteral8 TEXT, leteral9 TEXT, leteral10 TEXT, matome_payment_cd TEXT, order_no TEXT,
    print_date TEXT, security_amt NUMERIC, shiharai_houhou_kbn TEXT, shiwake_no_barcode TEXT, shohin_amt NUMERIC,
    shohin_cd TEXT, shohin_color TEXT, shohin_nm TEXT, shohin_size_kbn TEXT, shohin_cnt INTEGER, shohin_tanka NUMERIC,
    size_kbn TEXT, sonota_amt NUMERIC, tanto_nm TEXT, thirty TEXT, toriatsukai_place TEXT, toriatsukai_store TEXT,
    tracking_no_barcode TEXT, trans_member_id TEXT, tyakubarai_kbn TEXT, uketsuke_store_nm TEXT, uketsuke_tel TEXT,
    waribiki_amt NUMERIC, weight NUMERIC, yupack_douitsu_wari_kbn TEXT, seq_no INTEGER, tomeoki_kikan INTEGER,
    kiji_nm_1 TEXT, kiji_nm_2 TEXT, ent_cod TEXT, bes_cod TEXT, dep001_cod TEXT, dep002_cod TEXT,
    kamotsu_shohin_cd TEXT, label_yuukou_ymd TEXT, kakitome_security_sbt TEXT, daibiki_sbt TEXT,
    daibiki_matome_kbn TEXT, over_25kg_kbn TEXT, lbl_prt_member_pay_cd TEXT, leisure_kbn TEXT, fukurosyuka_ymd TEXT,
    play_ymd TEXT, play_hh TEXT, club_honsu TEXT, kukoriyo_kbn TEXT, kokusya_nm TEXT, riyobin_nm TEXT,
    yoyakumake_ymd TEXT, fukurounchin_amt NUMERIC, haitatsushitei_sbt TEXT, fukuro_tracking_no TEXT,
    fukuro_tracking_no_barcode TEXT, label_print_shohin_cd TEXT, todoke_kyokudome_kbn TEXT,
    todoke_kyokudome_shiten_nm TEXT, yobi01 TEXT, yobi02 TEXT, yobi03 TEXT, yobi04 TEXT, yobi05 TEXT, yobi06 TEXT,
    yobi07 TEXT, yobi08 TEXT, yobi09 TEXT, yobi10 TEXT, com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT,
    login_user_id TEXT, report_type_nm TEXT, kanyusha_kn1 TEXT, kanyusha_kn2 TEXT, sokin_kbn TEXT, kinyukikan_cd TEXT,
    kinyukikan_nm TEXT, kinyukikan_sbt TEXT, bank_account_sbt TEXT, bank_account TEXT, shiten_cd TEXT, shiten_nm TEXT,
    cvs_hanbetsu_cd TEXT, cvs_gyosya_cd TEXT, order_ymd TEXT, tax_rate_kbn TEXT, shiteibasyo_kibou1_cd TEXT,
    shiteibasyo_kibou2_cd TEXT, shiteibasyo_chime_umu_kbn TEXT, yupack_fukusuwari_kbn TEXT, yupack_ofukuwari_kbn TEXT,
    PRIMARY KEY (machine_id, seq_no));
CREATE TABLE T070DpcPlnTrxHer_1 (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT, meisai_no INTEGER,
    meisai_eda_no INTEGER, syuyaku_kanri_no TEXT, print_no TEXT, input_kbn TEXT, syuka_renkei_kbn TEXT,
    moto_commember_id TEXT, saki_com_member_id TEXT, seq_no INTEGER, okyakusama_kanri_no TEXT, jyuchu_no TEXT,
    uketsuke_ymd TEXT, haisoyoteidd_ymd TEXT, hassou_ymd TEXT, tsuiseki_no TEXT, daihyo_tsuiseki_no TEXT,
    goirai_kokyaku_key_cd TEXT, goirai_kokyaku1_nm TEXT, goirai_kokyaku2_nm TEXT, goirai_keisho_kbn TEXT,
    goirai_kokyakukana1_kn TEXT, goirai_kokyakukana2_kn TEXT, goirai_kokyaku_adr1 TEXT, goirai_kokyaku_adr2 TEXT,
    goirai_kokyaku_adr3 TEXT, goirai_kokyaku_tel TEXT, goirai_kokyaku_zip TEXT, goirai_todokehagaki_kbn TEXT,
    goirai_todokemail_kbn TEXT, todoke_kokyaku_key_cd TEXT, todoke_kokyaku1_nm TEXT, todoke_kokyaku2_nm TEXT,
    todoke_keisho_kbn TEXT, todoke_kokyakukana1_kn TEXT, todoke_kokyakukana2_kn TEXT, todoke_kokyaku_adr1 TEXT,
    todoke_kokyaku_adr2 TEXT, todoke_kokyaku_adr3 TEXT, todoke_kokyaku_tel TEXT, todoke_kokyaku_zip TEXT,
    todoke_kyokudome_kbn TEXT, todoke_kyokudome_shiten_nm TEXT, todoke_kyokudome_zip TEXT, shiwake_no TEXT,
    haitatsushitei_ymd TEXT, haitatsushitei_zon_kbn TEXT, haitatsushitei_sbt TEXT, haitatsushitei_yobi_sbt TEXT,
    haitatsu_zon_shiteiyubin_sbt TEXT, lin_shop_cop_cd TEXT, syuka_iraisaki_tensho_cd TEXT, lin_shop_nm TEXT,
    field_yobi05 TEXT, field_yobi07 TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no));
CREATE TABLE T070DpcPlnTrxHer_2 (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT, meisai_no INTEGER,
    meisai_eda_no INTEGER, syuyaku_kanri_no TEXT, yuso_kosu_syuyaku_no TEXT,
    yuso_kosu_eda_no TEXT NOT NULL DEFAULT '1', yuso_kosu INTEGER, sou_kosu INTEGER, trans_fukusuko_suryo INTEGER,
    yubin_sbt TEXT, horei_sbt TEXT, motochaku_sbt TEXT, sashidashi_kbn TEXT, kofu_sbt TEXT, size_kbn TEXT,
    shohin_jyuryo_amn NUMERIC, waremono_kbn TEXT, namamono_kbn TEXT, binrui_kbn TEXT, sakasama_ng_kbn TEXT,
    shitadumi_ng_kbn TEXT, kakitome_security_sbt TEXT, over_25kg_kbn TEXT, yupack_doitsuwari_kbn TEXT,
    yupack_oufukuwari_kbn TEXT, kukoriyo_kbn TEXT, leisure_kbn TEXT, jigyoshoshishobako_kbn TEXT,
    yumail_spsiyo_kbn TEXT, tomeoki_kikan INTEGER, kiji1_nm TEXT, kiji2_nm TEXT, free_biko01 TEXT, free_biko02 TEXT,
    free_biko03 TEXT, free_biko04 TEXT, free_biko05 TEXT, free_biko06 TEXT, free_biko07 TEXT, free_biko08 TEXT,
    free_biko09 TEXT, free_biko10 TEXT, fukurosyuka_ymd TEXT, play_ymd TEXT, play_hh TEXT, club_honsu TEXT,
    kokusya_nm TEXT, riyobin_nm TEXT, unchin_amn NUMERIC, kakitome_amn NUMERIC, songaiyosyo_amn NUMERIC,
    ryosyu_amn NUMERIC, horei_amn NUMERIC, sonota_amn NUMERIC, waribiki_amn NUMERIC, fukurounchin_amn NUMERIC,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no));
CREATE TABLE T070DpcPlnTrxHer_3 (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT, meisai_no INTEGER,
    meisai_eda_no INTEGER, del_kbn TEXT, daibiki_sbt TEXT, daibiki_matome_kbn TEXT, daibiki_sokin_kbn TEXT,
    daibiki_shinadai_kingaku NUMERIC, daibiki_shinashohizei_kingaku NUMERIC, daibiki_shinakazei_kingaku NUMERIC,
    daibiki_shinainshizei_kingaku NUMERIC, daibiki_shinasokin_amn NUMERIC, daibiki_shinasokin_kingaku NUMERIC,
    daibiki_hikikae_amn NUMERIC, matome_sokin_amn NUMERIC, hikikaekin_syuyaku_kbn TEXT, shiharai_kbn TEXT,
    kanyusya_nm TEXT, furikae_account TEXT, sogo_account TEXT, cvs_hanbetsu_cd TEXT, cvs_gyosya_cd TEXT,
    cvs_cvs_cd TEXT, cvs_cvs_nm TEXT, cvs_tenpo_cd TEXT, cvs_tenpo_nm TEXT, okuriprint_ymd TEXT, tsuiseki_no_ymd TEXT,
    juryosyoprint_ymd TEXT, juryosyo_id TEXT, label_yuukou_ymd TEXT, yoyakumake_ymd TEXT, oguchifdmake_ymd TEXT,
    field_yobi03 TEXT, input_hojo_kbn TEXT, saki_renkeisoshin_ymd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no));
CREATE TABLE T070DpcPlnTrxBDw (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT, meisai_no INTEGER,
    syuyaku_kanri_no TEXT, shohin_cd TEXT, shohin_nm TEXT, shohin_suryo NUMERIC, shohin_jyuryo NUMERIC,
    shohin_tanka NUMERIC, shohin_kingaku NUMERIC, shohin_biko01 TEXT, shohin_biko02 TEXT, shohin_biko03 TEXT,
    shohin_biko04 TEXT, shohin_biko05 TEXT, shohin_biko06 TEXT, shohin_biko07 TEXT, shohin_biko08 TEXT,
    shohin_biko09 TEXT, shohin_biko10 TEXT, torikomi_syori_kbn TEXT, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, koshin_login_user_id TEXT, tax_rate_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no));
CREATE TABLE T070TsuisekiNo (
    com_member_id TEXT, com_pc_id TEXT, TsuisekiNoShikibetsuCD TEXT, KamotsuShohinCD TEXT, TsuisekiNoFrom TEXT,
    TsuisekiNoTo TEXT, tsuiseki_no_now TEXT, conp_ymd TEXT, keikoku_ymd TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    get_ymd TEXT, canter_send_flg TEXT, canter_delete_flg TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, get_ymd));
CREATE TABLE T070MemberTuisekiNoWaku (
    com_member_id TEXT, com_pc_id TEXT, TsuisekiNoShikibetsuCD TEXT, KamotsuShohinCD TEXT, tsuiseki_no_kosu INTEGER,
    PRIMARY KEY (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD));
CREATE TABLE T070ConvrnPslClaCgoPdt (
    yubin_sbt TEXT, horei_sbt TEXT, motochaku_sbt TEXT, daibiki_sbt TEXT, kakitome_security_sbt TEXT,
    yupack_oufuk_kbn TEXT, kukoriyo_kbn TEXT, leisure_kbn TEXT, over_25kg_kbn TEXT, haitatsu_zon_shiteiyubin_sbt TEXT,
    haitatsushitei_sbt TEXT, haitatsushitei_yobi_sbt TEXT, jigyoshoshishobako_kbn TEXT, daibiki_matome_kbn TEXT,
    yumail_spsiyo_kbn TEXT, label_print_shohin_cd TEXT, tsuiseki_no_shikibetsu_cd TEXT, no_shohin_cd TEXT,
    yuubin_bunrui_cd TEXT);
CREATE TABLE T070PrtLblCnfMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comprint_no TEXT,
    yobi1_kbn TEXT, yobi2_kbn TEXT, yobi3_kbn TEXT, yobi4_kbn TEXT, yobi5_kbn TEXT, yobi6_kbn TEXT, yobi7_kbn TEXT,
    convenience_uketori_kbn TEXT, ittai_picking_kbn TEXT, ittai_paid_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no));
CREATE TABLE T070SepDefLdgShtMstHer (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comprint_no TEXT,
    comprint_eda_no INTEGER, copy_no INTEGER, report_nm TEXT, report_file_nm TEXT, edit_kbn TEXT, item_cnt INTEGER,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no));
CREATE TABLE T070SepDefLdgShtMstBDw (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comreport_no TEXT,
    comprint_eda_no INTEGER, group_no INTEGER, group_eda_no INTEGER, edit_kbn TEXT, datafield TEXT,
    item_map_nm01 TEXT, item_leteral01 TEXT, break_kbn01 TEXT, item_map_nm02 TEXT, item_leteral02 TEXT, break_kbn02 TEXT,
    item_map_nm03 TEXT, item_leteral03 TEXT, break_kbn03 TEXT, item_map_nm04 TEXT, item_leteral04 TEXT,
    font_nm TEXT, font_size NUMERIC, bold_kbn TEXT, underline_kbn TEXT, italic_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comreport_no, comprint_eda_no, group_no,
        group_eda_no));
CREATE TABLE T070DefLdgShtMst (comprint_no TEXT PRIMARY KEY, report_type_nm TEXT, print_cnt INTEGER, pos_select TEXT);
CREATE TABLE T070MstPrintrStg (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, machine_id TEXT DEFAULT '',
    comprint_no TEXT, comprint_eda_no INTEGER, printer_nm TEXT, tray_cd TEXT, tray_nm TEXT, yohaku_top NUMERIC,
    yohaku_left NUMERIC, ins_ymd TEXT, upd_ymd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, machine_id, comprint_no, comprint_eda_no));
CREATE TABLE T070SigStgMst (
    syscode TEXT, code_no TEXT, CONSTANT01 TEXT, CONSTANT02 TEXT, CONSTANT03 TEXT, CONSTANT04 TEXT, sort_no INTEGER,
    PRIMARY KEY (syscode, code_no));
CREATE TABLE T070CodMst (
    syscode1 TEXT, code_no TEXT, code_nm TEXT, code_ryaku_nm TEXT, syscode_nm TEXT, sort_no INTEGER,
    PRIMARY KEY (syscode1, code_no));
CREATE TABLE T070UsrLinMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, branch_kokyaku_key_cd TEXT,
    branchshop_kbn TEXT, hassomoto1 TEXT, hassomoto2 TEXT, goirai_same_flg TEXT, haraikomi_ent_cd TEXT,
    haraikomi_kanri_cd TEXT, hyojisya_nm TEXT, okyaku_tracking_tel TEXT, shiharai_kigen_flg TEXT, shiharai_kigen INTEGER,
    LINE_information_kbn TEXT, reduced_tax_calc_kbn TEXT, seikyu_tax_calc_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id));
CREATE TABLE T070MemberDic (com_member_id TEXT PRIMARY KEY, env_kbn TEXT, QRCodePriChrUtlPbyFlg TEXT);
CREATE TABLE T070PodStg (
    com_member_id TEXT, com_pc_id TEXT, daibiki_sokin_kbn TEXT, kanyusya_nm TEXT, furikae_account1 TEXT,
    furikae_account2 TEXT, furikae_account3 TEXT, sogo_account1 TEXT, sogo_account2 TEXT, sogo_account3 TEXT,
    kanyusha_kn1 TEXT, kanyusha_kn2 TEXT, sokin_kbn TEXT, kinyukikan_cd TEXT, kinyukikan_nm TEXT, kinyukikan_sbt TEXT,
    bank_account_sbt TEXT, bank_account TEXT, shiten_cd TEXT, shiten_nm TEXT,
    PRIMARY KEY (com_member_id, com_pc_id));
CREATE TABLE T070CliMst (
    com_member_id TEXT, kokyaku_key_cd TEXT, kokyaku_kbn TEXT, kokyaku1_nm TEXT, kokyaku2_nm TEXT, kokyaku_adr1 TEXT,
    kokyaku_adr2 TEXT, kokyaku_adr3 TEXT, kokyaku_tel TEXT, kokyaku_zip TEXT,
    PRIMARY KEY (com_member_id, kokyaku_key_cd, kokyaku_kbn));
CREATE TABLE T070SysControl (com_member_id TEXT, com_pc_id TEXT, field11 TEXT, PRIMARY KEY (com_member_id, com_pc_id));
CREATE TABLE T070MemberHndlngPlcLnkageDic (
    com_member_id TEXT, saki_com_member_id TEXT, saki_com_pc_id TEXT, saki_login_user_id TEXT,
    PRIMARY KEY (com_member_id, saki_com_member_id, saki_com_pc_id, saki_login_user_id));
CREATE TABLE T070WrkTblFwdDat (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, work_key TEXT, sort_seq INTEGER, value01 TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, work_key, sort_seq));
CREATE TABLE T021ExciseRate (apl_stt_ymd TEXT PRIMARY KEY, apl_end_ymd TEXT, CspTaxRat NUMERIC);
CREATE TABLE T030CliPreGrantPoMst (
    EntCod TEXT, BesCod TEXT, Dep001Cod TEXT, Dep002Cod TEXT, SeqCod TEXT, LbrCorCod TEXT, LbrOBsCod TEXT,
    PckPkgIptPtnCod TEXT, PRIMARY KEY (EntCod, BesCod, Dep001Cod, Dep002Cod, SeqCod, LbrCorCod, LbrOBsCod));

-- Master data of a first run.
INSERT INTO T070UsrLinMst VALUES ('M0001', '01', 'G01', 'U0001', '', '0', 'ラベル印刷センター', '', '0', '12345',
    '1234567', '中央郵便局', '0120-000-000', '0', 0, '1', '0', '0');
INSERT INTO T070MemberDic VALUES ('M0001', '1', '1');
INSERT INTO T070PodStg VALUES ('M0001', '01', '0', 'ラベル印刷センター', '00100', '1', '12345', '', '', '', 'ラベルインサツ',
    '', '0', '9900', 'ゆうちょ銀行', '1', '1', '1234567', '019', '〇一九店');
INSERT INTO T070SysControl VALUES ('M0001', '01', '0');
INSERT INTO T070DefLdgShtMst VALUES ('1100001', '送り状', 4, '1'), ('1100570', '送り状（代引なし）', 1, '0'),
    ('1100783001', 'セキュリティ送り状1', 1, '0'), ('1100783002', 'セキュリティ送り状2', 1, '0'),
    ('1100783003', 'セキュリティ送り状3', 1, '0'), ('1100521', '一体型送り状（払込票）', 1, '0');
INSERT INTO T070PrtLblCnfMst
    SELECT 'M0001', '01', 'G01', 'U0001', comprint_no, '0', '4-4-4', '12', '7', '1', '0', '0', '0', '0', '0'
    FROM T070DefLdgShtMst;
UPDATE T070PrtLblCnfMst SET ittai_paid_kbn = '1' WHERE comprint_no = '1100521';
INSERT INTO T070SepDefLdgShtMstHer
    SELECT 'M0001', '01', 'G01', 'U0001', comprint_no, 0, 0, report_type_nm, comprint_no || '.rpx', '0', 1
    FROM T070DefLdgShtMst;
INSERT INTO T070MstPrintrStg
    SELECT 'M0001', '01', 'G01', 'U0001', '', comprint_no, 0, 'LabelPrinter1', '0', 'Tray1', 0, 0,
        '2024/01/01 00:00:00', '2024/01/01 00:00:00'
    FROM T070DefLdgShtMst;
UPDATE T070MstPrintrStg SET printer_nm = 'LabelPrinter2' WHERE comprint_no = '1100570';
UPDATE T070MstPrintrStg SET tray_cd = '1', tray_nm = 'Tray2' WHERE comprint_no LIKE '1100783%';
INSERT INTO T070SigStgMst VALUES ('41', '1', '0', NULL, NULL, NULL, 1), ('47', '1', '30', NULL, NULL, NULL, 1),
    ('48', '001', 'ご依頼主', NULL, NULL, NULL, 1), ('48', '002', 'お届け先', NULL, NULL, NULL, 2),
    ('53', '1', '0', NULL, NULL, NULL, 1), ('85', '1', '1100001', '1', NULL, NULL, 1),
    ('61', '1100783001', '255', '255', '0', '0', 1), ('61', '1100783002', '255', '0', '128', '0', 2),
    ('61', '1100783003', '255', '0', '0', '255', 3);
INSERT INTO T070CodMst VALUES ('追跡番号取得未使用率閾値', '1', '', '', '0', 1),
    ('消費税率区分', '8', '軽減税率', '8', '', 1), ('消費税率区分', '10', '標準税率', '10', '', 2),
    ('郵便種別', '0', 'ゆうパック', 'ゆうパック', '', 1), ('元／着払い種別', '0', '元払', '元払', '', 1),
    ('敬称区分', '1', '様', '様', '', 1);
INSERT INTO T070ConvrnPslClaCgoPdt VALUES ('0', '0', '0', '0', '0', '0', '0', '0', '0', '0', '0', ' ', '0', '0', '0',
    '00101', '01', '101', '101');
INSERT INTO T070TsuisekiNo VALUES ('M0001', '01', '01', '101', '10000000000', '10000000999', '10000000000', '', '', '',
    '', '20240101000000', '1', '0');
INSERT INTO T070MemberTuisekiNoWaku VALUES ('M0001', '01', '01', '101', 1000);
INSERT INTO T021ExciseRate VALUES ('20191001', '99991231', 10);

-- outside services (center, receipts, Biz)
-- T070DaibikiKbnMst: payment-routing codes per member and route (input_kbn, '71'/'72' for input_kbn 7 with
-- syuka_renkei_kbn 1/2, '0' the member's default). T070YubinKyokuMst: post offices and the zips they deliver to.
-- T070UketsuketenStg: the accepting and posting office of a PC (login_user_id '' for every user).
-- T070JuryosyoNo: the last receipt / slip number per member and report.
CREATE TABLE T070DaibikiKbnMst (
    com_member_id TEXT, route_kbn TEXT, fpd_ent_cod TEXT, fpd_bes_cod TEXT, fpd_dep001_cod TEXT, fpd_dep002_cod TEXT,
    fpd_LblPrtMemberPytMtdCod TEXT, fd_LbrCorCod TEXT, fd_LbrOBsCod TEXT, kamotsu_shohin_cd TEXT,
    label_print_shohin_cd TEXT, PRIMARY KEY (com_member_id, route_kbn));
CREATE TABLE T070YubinKyokuMst (kyoku_cd TEXT PRIMARY KEY, kyoku_nm TEXT, zip_from TEXT, zip_to TEXT);
CREATE TABLE T070UketsuketenStg (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, uketsuke_kyoku_cd TEXT, sashidashi_kyoku_cd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id));
CREATE TABLE T070JuryosyoNo (com_member_id TEXT, report_id TEXT, last_no INTEGER, PRIMARY KEY (com_member_id, report_id));
INSERT INTO T070DaibikiKbnMst VALUES ('M0001', '0', '0001', '01', '001', '001', '1', '01', '001', '101', '00101');
INSERT INTO T070YubinKyokuMst VALUES ('K0001', '中央郵便局', '1000000', '1099999'), ('K0002', '北郵便局', '1100000', '1299999');
INSERT INTO T070UketsuketenStg VALUES ('M0001', '01', '', 'K0001', 'K0001');

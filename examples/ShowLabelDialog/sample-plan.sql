-- Sample delivery-plan rows for the example: user U0001 (member M0001, PC 01, group G01), report code 1100001
-- (P00000000001, P00000000002, and P00000000003 + P00000000004: the two pieces of one parcel) and 1100570
-- (one parcel P00000000101). kanri_no carries its number from the 9th character on, as the ittai labels read it.
-- Load into the program's database:  sqlite3 <program folder>/Data/LabelPrint.db < sample-plan.sql
INSERT INTO T070DpcPlnTrxHer_1 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no,
    meisai_eda_no, syuyaku_kanri_no, print_no, input_kbn, syuka_renkei_kbn, seq_no, okyakusama_kanri_no, uketsuke_ymd,
    goirai_kokyaku1_nm, goirai_kokyaku_adr1, goirai_kokyaku_adr2, goirai_kokyaku_tel, goirai_kokyaku_zip,
    todoke_kokyaku1_nm, todoke_keisho_kbn, todoke_kokyaku_adr1, todoke_kokyaku_adr2, todoke_kokyaku_tel,
    todoke_kokyaku_zip, haitatsushitei_zon_kbn)
VALUES ('M0001', '01', 'G01', 'U0001', 'P00000000001', 1, 0, 'P00000000001', '1100001', '1', '0', 1, 'ORD-001', '20250101',
        'ラベル印刷センター', '東京都千代田区丸の内', '1-1-1', '03-1111-2222', '1000005',
        '郵便 太郎', '1', '東京都北区王子', '2-2-2', '03-3333-4444', '1140002', '00'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000002', 1, 0, 'P00000000002', '1100001', '1', '0', 2, 'ORD-002', '20250101',
        'ラベル印刷センター', '東京都千代田区丸の内', '1-1-1', '03-1111-2222', '1000005',
        '配達 花子', '1', '東京都板橋区板橋', '3-3-3', '03-5555-6666', '1730004', '00'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000003', 1, 0, 'P00000000003', '1100001', '1', '0', 3, 'ORD-003', '20250101',
        'ラベル印刷センター', '東京都千代田区丸の内', '1-1-1', '03-1111-2222', '1000005',
        '小包 次郎', '1', '東京都文京区本郷', '4-4-4', '03-7777-8888', '1130033', '00'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000004', 1, 0, 'P00000000003', '1100001', '1', '0', 4, 'ORD-003', '20250101',
        'ラベル印刷センター', '東京都千代田区丸の内', '1-1-1', '03-1111-2222', '1000005',
        '小包 次郎', '1', '東京都文京区本郷', '4-4-4', '03-7777-8888', '1130033', '00'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000101', 1, 0, 'P00000000101', '1100570', '1', '0', 5, 'ORD-101', '20250101',
        'ラベル印刷センター', '東京都千代田区丸の内', '1-1-1', '03-1111-2222', '1000005',
        '荷物 三郎', '1', '東京都港区芝公園', '5-5-5', '03-9999-0000', '1050011', '00');
INSERT INTO T070DpcPlnTrxHer_2 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no,
    meisai_eda_no, syuyaku_kanri_no, yuso_kosu_syuyaku_no, yuso_kosu_eda_no, yuso_kosu, sou_kosu, yubin_sbt, horei_sbt,
    motochaku_sbt, size_kbn, shohin_jyuryo_amn, kakitome_security_sbt, kiji1_nm, unchin_amn)
VALUES ('M0001', '01', 'G01', 'U0001', 'P00000000001', 1, 0, 'P00000000001', 'P00000000001', '1', 1, 1, '0', '0', '0', '060', 2, '0', '精密機器', 1000),
       ('M0001', '01', 'G01', 'U0001', 'P00000000002', 1, 0, 'P00000000002', 'P00000000002', '1', 1, 1, '0', '0', '0', '080', 5, '0', '食品', 1200),
       ('M0001', '01', 'G01', 'U0001', 'P00000000003', 1, 0, 'P00000000003', 'P00000000003', '1', 2, 2, '0', '0', '0', '100', 8, '0', '衣類', 1500),
       ('M0001', '01', 'G01', 'U0001', 'P00000000004', 1, 0, 'P00000000003', 'P00000000003', '2', 2, 2, '0', '0', '0', '100', 8, '0', '衣類', 1500),
       ('M0001', '01', 'G01', 'U0001', 'P00000000101', 1, 0, 'P00000000101', 'P00000000101', '1', 1, 1, '0', '0', '0', '060', 3, '0', '書籍', 1000);
INSERT INTO T070DpcPlnTrxHer_3 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no,
    meisai_eda_no, del_kbn, daibiki_sbt, daibiki_matome_kbn)
VALUES ('M0001', '01', 'G01', 'U0001', 'P00000000001', 1, 0, '0', '0', '0'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000002', 1, 0, '0', '0', '0'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000003', 1, 0, '0', '0', '0'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000004', 1, 0, '0', '0', '0'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000101', 1, 0, '0', '0', '0');
INSERT INTO T070DpcPlnTrxBDw (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no,
    syuyaku_kanri_no, shohin_cd, shohin_nm, shohin_suryo, shohin_tanka, shohin_kingaku, tax_rate_kbn)
VALUES ('M0001', '01', 'G01', 'U0001', 'P00000000001', 1, 'P00000000001', 'A-100', 'デジタルカメラ', 1, 30000, 30000, '10'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000002', 1, 'P00000000002', 'B-200', '焼き菓子詰め合わせ', 2, 1500, 3000, '8'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000003', 1, 'P00000000003', 'C-300', 'ジャケット', 1, 12000, 12000, '10'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000004', 1, 'P00000000003', 'C-310', 'パンツ', 1, 8000, 8000, '10'),
       ('M0001', '01', 'G01', 'U0001', 'P00000000101', 1, 'P00000000101', 'D-400', '文庫本', 3, 800, 2400, '10');

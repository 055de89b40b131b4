-- Rows of the example (example/Program.vb loads them after src/Database/Schema.sql into a new
-- database file). Login context of the example: member EX000001, PC P01, group G01, user U01.

-- J2: the member's ledger row valid today.
INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm, com_pc_nm, trd_stop_kbn)
VALUES ('EX000001', 'P01', 20000101, 99991231, 'サンプル会員', 'サンプルPC', '0');

-- J19: history row limit (field17).
INSERT INTO T070SysControl (com_member_id, com_pc_id, login_group_id, login_user_id, field17)
VALUES ('EX000001', 'P01', 'G01', 'U01', '100');

-- J3: the main screen EXMAIN01. Columns: form_id, form_nm, object_kbn ('0' panel, else menu),
-- menu_kbn (F/E/V/T), button_panel_id ('print' = print panel), button_panel_nm, button_panel_layer,
-- button_alliment (0 left, 1 right), sort, button_nm ('@1' = line break), button_nm2 (panel:
-- alternate caption; menu: shortcut through KeyMap), button_enable, method_nm, method_nm2, icon_nm.
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p1', 'マスタ検索', 0, 1, 1, '記事@1検索', '', 'True', 'ShowAtcMst', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p1', 'マスタ検索', 0, 1, 2, '顧客@1検索', '', 'True', 'ShowCliMst', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p1', 'マスタ検索', 0, 1, 3, '商品@1検索', '', 'True', 'ShowPdtMst', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p1', 'マスタ検索', 0, 1, 4, 'お届け先@1グループ', '', 'True', 'ShowNameSel', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p2', '住所・郵便局', 0, 1, 1, '郵便番号@1検索', '', 'True', 'ShowJyusyo', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p2', '住所・郵便局', 0, 1, 2, '住所から@1郵便番号', '', 'True', 'ShowJyusyo2', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p2', '住所・郵便局', 0, 1, 3, '郵便局@1検索', '', 'True', 'ShowYubingyo', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p3', 'その他', 1, 1, 1, 'お届け先@1履歴', '', 'True', 'ShowTodokesaki', '', 'Search');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p3', 'その他', 1, 1, 2, '日付@1選択', '', 'True', 'ShowDate', '', 'Calendar');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p3', 'その他', 1, 1, 3, '表示列@1設定', '', 'True', 'ShowDispColumn', '', 'Column');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p3', 'その他', 1, 1, 4, '着信@1通知', '', 'True', 'ShowKanshi', '', 'Message');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p3', 'その他', 1, 1, 5, 'プリンタ@1選択', '', 'True', 'ShowPrinter', '', 'Printer');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'print', '', 2, 0, 1, '印刷', '', 'True', 'PrintSelected', '', '');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '0', '', 'p9', '終了', 2, 1, 1, '終了', '', 'True', 'CloseApp', '', 'Quit');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '1', 'F', '', '', 0, 0, 1, '終了', 'Ctrl+Q', 'True', 'CloseApp', '', 'Quit');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '1', 'T', '', '', 0, 0, 1, '日付選択', 'F2', 'True', 'ShowDate', '', 'Calendar');
INSERT INTO T070FormSetting VALUES ('EXMAIN01', 'サンプル', '1', 'T', '', '', 0, 0, 2, 'プリンタ選択', 'Ctrl+P', 'True', 'ShowPrinter', '', 'Printer');

-- J9 記事 (own rows: group ' ' and the user, as CommonKiji = 0 selects).
INSERT OR IGNORE INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('記事分類区分', ' ', ' ', '01', '取扱注意');
INSERT INTO T070AtcMst VALUES ('EX000001', 'P01', ' ', 'U01', 'K001', 'ワレモノ注意', '01', '0');
INSERT INTO T070AtcMst VALUES ('EX000001', 'P01', ' ', 'U01', 'K002', '天地無用', '01', '0');

-- J10 顧客
INSERT INTO T070CliMst (com_member_id, com_pc_id, login_group_id, login_user_id, kokyaku_goirai_sbt, kokyaku_otodoke_sbt,
    kokyaku_syuka_sbt, kokyaku_long_seq, kokyaku1_nm, kokyakukana1_kn, kokyaku_adr1, kokyaku_adr2, kokyaku_tel, kokyaku_zip,
    kokyaku_key_cd, del_kbn)
VALUES ('EX000001', 'P01', ' ', 'U01', '1', '1', '0', '1', '郵便 太郎', 'ユウビン タロウ', '東京都千代田区', '千代田１－１', '0312345678', '1000001', 'C001', '0');
INSERT INTO T070CliMst (com_member_id, com_pc_id, login_group_id, login_user_id, kokyaku_goirai_sbt, kokyaku_otodoke_sbt,
    kokyaku_syuka_sbt, kokyaku_long_seq, kokyaku1_nm, kokyakukana1_kn, kokyaku_adr1, kokyaku_adr2, kokyaku_tel, kokyaku_zip,
    kokyaku_key_cd, del_kbn)
VALUES ('EX000001', 'P01', ' ', 'U01', '0', '1', '0', '2', '小包 花子', 'コヅツミ ハナコ', '東京都千代田区', '丸の内２－７－２', '0398765432', '1000005', 'C002', '0');

-- J16 お届け先グループ
INSERT INTO T070GrpDlivryPlcMst (com_member_id, com_pc_id, login_group_id, login_user_id, todoke_group_cd, todoke_group_nm,
    sort_seq, kokyaku_long_cd, del_kbn)
VALUES ('EX000001', 'P01', ' ', 'U01', 'TG01', 'お得意様', 1, '1', '0');

-- J17 商品
INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, shohin_kn, size_kbn, del_kbn)
VALUES ('EX000001', 'P01', ' ', 'U01', 'S001', 'りんご ５ｋｇ', 'リンゴ', '60', '0');
INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, shohin_kn, size_kbn, del_kbn)
VALUES ('EX000001', 'P01', ' ', 'U01', 'S002', 'みかん １０ｋｇ', 'ミカン', '80', '0');

-- J13, J14 郵便番号
INSERT INTO T021PostalCodeList (PslNum, PslNumSNo, RcdAplSttYmd, RcdAplTmtYmd, AllPfcNme, D20CtyDivWadTwnVlgNme, LclAdrNme,
    D62AzaChoumeNme, InChrgOBsPslNum, InChrgOBsNme, LrgLotPslNumNotPbnFlg)
VALUES ('1000001', '1', '20000101', '99991231', '東京都', '千代田区', '千代田', '', '1000001', '千代田郵便局', '0');
INSERT INTO T021PostalCodeList (PslNum, PslNumSNo, RcdAplSttYmd, RcdAplTmtYmd, AllPfcNme, D20CtyDivWadTwnVlgNme, LclAdrNme,
    D62AzaChoumeNme, InChrgOBsPslNum, InChrgOBsNme, LrgLotPslNumNotPbnFlg)
VALUES ('1000005', '1', '20000101', '99991231', '東京都', '千代田区', '丸の内', '', '1000001', '千代田郵便局', '0');

-- J20 郵便局
INSERT INTO T021Office (CorCod, OBsCod, RcdAplSttYmd, RcdAplTmtYmd, OBsNme, OBsPslNum, OBsAdr, AllPfcCod, CtyDivWadTwnVlgCod,
    RpsTelNum, StfChgRsnCod, OBsCla)
VALUES ('1', '00001', '20000101', '99991231', '千代田郵便局', '1000001', '東京都千代田区千代田１－１', '13', '101', '0300000000', 'A00', '11');

-- J19 お届け先履歴 (the three parts of one shipment, joined on their key).
INSERT INTO T070DpcPlnTrxHer_1 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no,
    todoke_kokyaku_zip, todoke_kokyaku_adr1, todoke_kokyaku_adr2, todoke_kokyaku1_nm, todoke_kokyaku_tel)
VALUES ('EX000001', 'P01', 'G01', 'U01', 'K000000001', 1, 0, '100-0005', '東京都千代田区', '丸の内２－７－２', '小包 花子', '0398765432');
INSERT INTO T070DpcPlnTrxHer_2 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no)
VALUES ('EX000001', 'P01', 'G01', 'U01', 'K000000001', 1, 0);
INSERT INTO T070DpcPlnTrxHer_3 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, koshin_ymd)
VALUES ('EX000001', 'P01', 'G01', 'U01', 'K000000001', 1, 0, '20240401');

-- J15 着信通知: the message I0742010040 ships in Schema.sql; sound off.

-- SQLite schema of the label database, as the library's SQL uses it, and the rows the library's
-- own code needs to run.
-- Tables and columns: every table and column that the SQL in src reads, writes, filters or orders
-- by (see shared/reference/entities-and-sql.md section 1). TEXT for text and date-like columns,
-- INTEGER/NUMERIC for columns the code writes or compares as numbers. The data-access stand-in
-- translates the T-SQL at run time, so nothing here is T-SQL.

CREATE TABLE emkbangokanri (
    commember_id TEXT, comgyoshu_kbn TEXT, kamotsushohin_cod TEXT, tokushuyuso_kbn TEXT, okurijo_kbn TEXT,
    comyukokigen_ymd TEXT, cominvoice_first_ymd TEXT, cominvoice_first_hms TEXT, cominvoice_no TEXT,
    cominvoice_sta_no TEXT, cominvoice_end_no TEXT,
    PRIMARY KEY (commember_id, comgyoshu_kbn, kamotsushohin_cod, tokushuyuso_kbn, okurijo_kbn,
        cominvoice_first_ymd, cominvoice_first_hms)
);

CREATE TABLE emktyohyo (
    comprint_no TEXT, comtekiyostr_ymd TEXT, comtekiyoend_ymd TEXT, COMINVOICE_MODCHK TEXT,
    comgyoshu_kbn TEXT, kamotsushohin_cod TEXT, tokushuyuso_kbn TEXT, okurijo_kbn TEXT,
    PRIMARY KEY (comprint_no, comtekiyostr_ymd)
);

CREATE TABLE T021AddressKajo (
    AdrCod TEXT, AllPfcCod TEXT, CtyDivWadTwnVlgCod TEXT, BigAzaPprNamCodKjo TEXT, AzaChoumeCodKjo TEXT,
    AllPfcNme TEXT, CtyDivWadTwnVlgNme TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (AdrCod, RcdAplSttYmd)
);

CREATE TABLE T021Airport (
    AirPrtPslNum TEXT, AirPrtLggAcePleNme TEXT, DelvryDayNumPslNum TEXT, DelvryDayNumOBsCod TEXT,
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT
);

CREATE TABLE T021DeliveryArea (
    PstDelvryDayNumPslNum TEXT, AffDelvryDayNumUtlMapIds TEXT, UtkSpcNteIteIds1 TEXT, UtkSpcNteIteIds2 TEXT,
    ToAddrSpcNteIteIds1 TEXT, ToAddrSpcNteIteIds2 TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT
);

CREATE TABLE T021DeliveryDays (
    PstDelvryDayNumUtlMapIds TEXT, DlivToDelvryDayNumPslNum TEXT, MorPstDelvryDayNumClaCld TEXT,
    AfnPstDelvryDayNumClaCld TEXT, MorPstDelvryDayNumClaFrzPck TEXT, AfnPstDelvryDayNumClaFrzPck TEXT,
    MorPstDelvryDayNumClaSkiGlf TEXT, AfnPstDelvryDayNumClaSkiGlf TEXT, MorPstDelvryDayNumClaAirPrt TEXT,
    AfnPstDelvryDayNumClaAirPrt TEXT, MorPstDelvryDayNumClaNmrPck TEXT, AfnPstDelvryDayNumClaNmrPck TEXT,
    MorPstDelvryDayNumClaExpMil TEXT, AfnPstDelvryDayNumClaExpMil TEXT, MorPstDelvryDayNumClaSmlSizNrm TEXT,
    AfnPstDelvryDayNumClaSmlSizNrm TEXT, MorPstDelvryDayNumClaBigSizNrm TEXT,
    AfnPstDelvryDayNumClaBigSizNrm TEXT, AirPrtPckIdentyFlg TEXT, InChrgBchShpExcptnFlg TEXT,
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (PstDelvryDayNumUtlMapIds, DlivToDelvryDayNumPslNum, RcdAplSttYmd)
);

CREATE TABLE T021DelvDaysCatNmCode (
    DelvryDayNumClaNrm INTEGER, NrmDelvryDayNum INTEGER, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (DelvryDayNumClaNrm, RcdAplSttYmd)
);

CREATE TABLE T021DelvDaysCatOtCode (
    DelvryDayNumClaOtr TEXT, DelvryDayNum INTEGER, DelvryDayNumCot TEXT, DelvryDayNumBackupTxt1 TEXT,
    DelvryDayNumBackupTxt2 TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (DelvryDayNumClaOtr, RcdAplSttYmd)
);

CREATE TABLE T021DelvDaysComments (
    SpcNteIteIds TEXT, SpcNteIteMsgTxt TEXT, SpcNteIteMsgSchDiv TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (SpcNteIteIds, RcdAplSttYmd)
);

CREATE TABLE T021DelvDaysExpArea (
    PslNum TEXT, ExcptnAreSNo TEXT, DlvPsbTimSltPeriodFlgPtn TEXT, DlvPsbPeriodString TEXT,
    ExcptnAreAdr TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (PslNum, ExcptnAreSNo, RcdAplSttYmd)
);

CREATE TABLE T021ExciseRate (
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT
);

CREATE TABLE T021Office (
    CorCod TEXT, OBsCod TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT, OBsNme TEXT, OBsSglBytKanNme TEXT,
    OBsEchNme TEXT, OBsPslNum TEXT, OBsAdr TEXT, AllPfcCod TEXT, CtyDivWadTwnVlgCod TEXT,
    BigAzaPprNamCod TEXT, AzaChoumeCod TEXT, D48CtyDivWadTwnVlgSglBytKanNme TEXT,
    D48BigAzaSmlAzaSglBytKanNme TEXT, RpsTelNum TEXT, RpsFaxNum TEXT, StfChgIplYmd TEXT, StfChgRsnCod TEXT,
    OvsOBsCod TEXT, OBsCla TEXT, CrclteTsp TEXT, SysRegTsp TEXT, SysRegUsrIds TEXT, SysRegScrPrsIds TEXT,
    SysUdtTsp TEXT, SysUdtUsrIds TEXT, SysUdtScrPrsIds TEXT, SysDelFlg TEXT, SysUdtExclsvKeyNum INTEGER,
    PRIMARY KEY (CorCod, OBsCod, RcdAplSttYmd)
);

CREATE TABLE T021PostalCodeList (
    PslNum TEXT, PslNumSNo TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT, OldPslNum TEXT, PslNumCla TEXT,
    LrgLotCliNme TEXT, LrgLotCliSglBytKanNme TEXT, LclPbcBdyCod TEXT, AllPfcNme TEXT,
    D20CtyDivWadTwnVlgNme TEXT, LclAdrNme TEXT, D62AzaChoumeNme TEXT, AllPfcSglBytKanNme TEXT,
    D40CtyDivWadTwnVlgSglBytKanNme TEXT, LclAdrSglBytKanNme TEXT, InChrgOBsPslNum TEXT, InChrgOBsNme TEXT,
    BEsPrvMilBoxDiv TEXT, LrgLotPslNumMltStgDiv TEXT, OneLclAdrMltPslNumFlg TEXT,
    SmlAzaEacBanchiPriNumFlg TEXT, ChoumeXstFlg TEXT, OnePslNumMltLclAdrFlg TEXT, PslNumDiyUdtDiv TEXT,
    PslNumDiyChgReasonCod TEXT, LrgLotPslNumUdtDiv TEXT, LrgLotPslNumNotPbnFlg TEXT, CrclteTsp TEXT,
    SysRegTsp TEXT, SysRegUsrIds TEXT, SysRegScrPrsIds TEXT, SysUdtTsp TEXT, SysUdtUsrIds TEXT,
    SysUdtScrPrsIds TEXT, SysDelFlg TEXT, SysUdtExclsvKeyNum INTEGER,
    PRIMARY KEY (PslNum, PslNumSNo, RcdAplSttYmd)
);

CREATE TABLE T021PostalZone (
    MilDctNum TEXT, PslClsfctCod TEXT, PckPkgDlvDiv TEXT, InChrgCorCod TEXT, InChrgOBsCod TEXT,
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (MilDctNum, PslClsfctCod, PckPkgDlvDiv, RcdAplSttYmd)
);

CREATE TABLE T021SortNo (
    PslNum TEXT, SrtNumTmnNum TEXT, SrtNumDlvStoNum TEXT, SrtNumDlvStoSrt TEXT, SrtNumBackup TEXT,
    DlvOBsCorCod TEXT, DlvOBsCod TEXT, SysDelFlg TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (PslNum, RcdAplSttYmd)
);

CREATE TABLE T030CliPreGrantPoMst (
    EntCod TEXT, BEsCod TEXT, Dep001Cod TEXT, Dep002Cod TEXT, MotCla TEXT, CorCod TEXT, OBsCod TEXT,
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT, LbrStoFaxNum TEXT, LbrStoCtPInChrgDepNme TEXT, LbrStoCtPNme TEXT,
    LbrStoMalAdr TEXT, PstCliKanNme TEXT, PstCliAbbNam TEXT, PstCliTelNum TEXT, SchBrvCod TEXT,
    PckPkgIptPtnCod TEXT, SysRegTsp TEXT, SysRegUsrIds TEXT, SysRegScrPrsIds TEXT, SysUdtTsp TEXT,
    SysUdtUsrIds TEXT, SysUdtScrPrsIds TEXT, SysDelFlg TEXT, SysUdtExclsvKeyNum INTEGER,
    PRIMARY KEY (EntCod, BEsCod, Dep001Cod, Dep002Cod, MotCla, CorCod, OBsCod, RcdAplSttYmd)
);

CREATE TABLE T030CmnCardInfoMst (
    EntCod TEXT, BEsCod TEXT, Dep001Cod TEXT, Dep002Cod TEXT, CrdFstIssYmd TEXT, CrdRIeYmd TEXT,
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (EntCod, BEsCod, Dep001Cod, Dep002Cod, RcdAplSttYmd)
);

CREATE TABLE T030CmnCompNameAddrMst (
    EntCod TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (EntCod, RcdAplSttYmd)
);

CREATE TABLE T030CmnCstmNameAddrMst (
    EntCod TEXT, BEsCod TEXT, DocSnTCliNme1 TEXT, BEsPslNum TEXT, BEsAdrString TEXT, RcdAplSttYmd TEXT,
    RcdAplTmtYmd TEXT,
    PRIMARY KEY (EntCod, BEsCod, RcdAplSttYmd)
);

CREATE TABLE T030CmnDefpayCstmerMst (
    EntCod TEXT, BEsCod TEXT, PodCrcUtlFlg TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (EntCod, BEsCod, RcdAplSttYmd)
);

CREATE TABLE T030CmnSpayCstmerMst (
    EntCod TEXT, BEsCod TEXT, PodCrcUtlFlg TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (EntCod, BEsCod, RcdAplSttYmd)
);

CREATE TABLE T040MTrcNoRangeSymCpy (
    TrcNumIdentyCod TEXT, NumPdtCod TEXT, TrcNumStt TEXT, TrcNumTmt TEXT, SymCpyUseDisapvFlg TEXT,
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (TrcNumIdentyCod, NumPdtCod, RcdAplSttYmd)
);

-- RcdAplSttYmd/RcdAplTmtYmd are used unqualified next to T070CodMst (T050YpkSiz.vb:41), so only
-- this table has them.
CREATE TABLE T050YpkSiz (
    YpkSizRngCod TEXT, YpkSizDiv TEXT, SysDelFlg TEXT, RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT,
    PRIMARY KEY (YpkSizRngCod, YpkSizDiv, RcdAplSttYmd)
);

CREATE TABLE T070AdmShoriNo (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, shori_kbn TEXT,
    shori_no INTEGER, shori_date TEXT
);

CREATE TABLE T070AtcMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kiji_cd TEXT, kiji_nm TEXT,
    bunrui_kbn TEXT, del_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kiji_cd)
);

CREATE TABLE T070CliMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kokyaku_goirai_sbt TEXT,
    kokyaku_otodoke_sbt TEXT, kokyaku_syuka_sbt TEXT, kokyaku_long_seq TEXT, kokyaku1_nm TEXT,
    kokyaku2_nm TEXT, kokyakukana1_kn TEXT, kokyakukana2_kn TEXT, keisho_kbn TEXT, kokyaku_adr1 TEXT,
    kokyaku_adr2 TEXT, kokyaku_adr3 TEXT, kokyaku_tel TEXT, kokyaku_zip TEXT, kokyaku_intel TEXT,
    kokyaku_fax TEXT, kokyaku_jis TEXT, kiji1 TEXT, kiji2 TEXT, yubin_sbt TEXT, horei_sbt TEXT,
    motochaku_sbt TEXT, daibiki_sbt TEXT, print_no TEXT, mail1_adr TEXT, mail1_sbt TEXT, mail2_adr TEXT,
    mail2_sbt TEXT, kokyaku_key_cd TEXT, todokehagaki_kbn TEXT, todokemail_kbn TEXT, haitatsumail_kbn TEXT,
    saihaitatsumail_kbn TEXT, kyokudomemail_kbn TEXT, niokurishiji_kbn TEXT, haitatsujikan_kbn TEXT,
    syukajikan_kbn TEXT, haitatsudome_kbn TEXT, kyokudome_kbn TEXT, saki_com_member_id TEXT,
    saki_com_pc_id TEXT, saki_login_user_id TEXT, kokyaku_biko01 TEXT, kokyaku_biko02 TEXT,
    kokyaku_biko03 TEXT, kokyaku_biko04 TEXT, kokyaku_biko05 TEXT, kokyaku_biko06 TEXT, kokyaku_biko07 TEXT,
    kokyaku_biko08 TEXT, kokyaku_biko09 TEXT, kokyaku_biko10 TEXT, del_kbn TEXT, toroku_ymd TEXT,
    koshin_ymd TEXT, koshin_login_group_id TEXT, koshin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kokyaku_long_seq)
);

CREATE TABLE T070CndSummary (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comprint_no TEXT,
    shuyaku_kbn TEXT, okyakusama_kanri_no TEXT, haisoyoteidd_ymd TEXT, goirai_kokyaku_key_cd TEXT,
    goirai_kokyaku_nm TEXT, goirai_tel TEXT, goirai_adr TEXT, otodoke_kokyaku_key_cd TEXT,
    otodoke_kokyaku_nm TEXT, otodoke_tel TEXT, otodoke_adr TEXT, haitatsushitei_ymd TEXT, kiji1 TEXT,
    kiji2 TEXT, toroku_ymd TEXT, koshin_ymd TEXT, koshin_login_group_id TEXT, koshin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, shuyaku_kbn)
);

CREATE TABLE T070CodMst (
    syscode1 TEXT, syscode2 TEXT, syscode3 TEXT, code_no TEXT, code_nm TEXT,
    PRIMARY KEY (syscode1, syscode2, syscode3, code_no)
);

CREATE TABLE T070ConvrnPslClaCgoPdt (
    yubin_sbt TEXT, horei_sbt TEXT, motochaku_sbt TEXT, daibiki_sbt TEXT, kakitome_security_sbt TEXT,
    yupack_oufuk_kbn TEXT, kukoriyo_kbn TEXT, leisure_kbn TEXT, over_25kg_kbn TEXT,
    haitatsu_zon_shiteiyubin_sbt TEXT, haitatsushitei_sbt TEXT, haitatsushitei_yobi_sbt TEXT,
    jigyoshoshishobako_kbn TEXT, daibiki_matome_kbn TEXT, yumail_spsiyo_kbn TEXT,
    tsuiseki_no_shikibetsu_cd TEXT, no_shohin_cd TEXT, yuubin_bunrui_cd TEXT, label_print_shohin_cd TEXT,
    kamotsu_shohin_cd TEXT, tyui_cd TEXT, yubin_sbt_cd TEXT, tokusyu_tori_cd TEXT, RcdAplSttYmd TEXT,
    RcdAplTmtYmd TEXT, toroku_ymd TEXT, koshin_ymd TEXT, koshin_login_group_id TEXT,
    PRIMARY KEY (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, yupack_oufuk_kbn,
        kukoriyo_kbn, leisure_kbn, over_25kg_kbn, haitatsu_zon_shiteiyubin_sbt, haitatsushitei_sbt,
        haitatsushitei_yobi_sbt, jigyoshoshishobako_kbn, daibiki_matome_kbn, yumail_spsiyo_kbn,
        RcdAplSttYmd)
);

CREATE TABLE T070DefLdgShtMst (
    comprint_no TEXT, report_type_nm TEXT, report_file_nm TEXT, free_item_cnt INTEGER, nifuda_cnt INTEGER,
    print_cnt INTEGER, item_cnt INTEGER, print_misc_kb TEXT, ins_ymd TEXT, upd_ymd TEXT, pos_select TEXT,
    PRIMARY KEY (comprint_no)
);

-- The INSERT at T070DispColumnChange.vb:95 gives no column list: keep this column order.
CREATE TABLE T070DispColumnChange (
    machineid TEXT, pgid TEXT, gridnm TEXT, columnnm TEXT, sort INTEGER, display TEXT,
    PRIMARY KEY (machineid, pgid, gridnm, columnnm)
);

CREATE TABLE T070DpcPlnTrxBDw (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT,
    meisai_no INTEGER, syuyaku_kanri_no TEXT, shohin_cd TEXT, shohin_nm TEXT, shohin_suryo NUMERIC,
    shohin_jyuryo NUMERIC, shohin_tanka NUMERIC, shohin_kingaku NUMERIC, shohin_biko01 TEXT,
    shohin_biko02 TEXT, shohin_biko03 TEXT, shohin_biko04 TEXT, shohin_biko05 TEXT, shohin_biko06 TEXT,
    shohin_biko07 TEXT, shohin_biko08 TEXT, shohin_biko09 TEXT, shohin_biko10 TEXT, torikomi_syori_kbn TEXT,
    toroku_ymd TEXT, koshin_ymd TEXT, koshin_login_group_id TEXT, koshin_login_user_id TEXT,
    tax_rate_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no)
);

-- Shipment plan header, split in three parts that share the 7-column key.
CREATE TABLE T070DpcPlnTrxHer_1 (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT,
    meisai_no INTEGER, meisai_eda_no INTEGER, syuyaku_kanri_no TEXT, moto_commember_id TEXT, moto_pc_id TEXT,
    moto_login_group_id TEXT, moto_login_user_id TEXT, moto_login_group_nm TEXT, moto_login_user_nm TEXT,
    moto_zip TEXT, moto_tel TEXT, moto_jis TEXT, moto_adr_banchi TEXT, moto_adr_gou TEXT, moto_adr_biru TEXT,
    template_no INTEGER, todoke_group_cd TEXT, todoke_group_bat_no TEXT, syori_no INTEGER,
    okyakusama_kanri_no TEXT, tsuiseki_no TEXT, daihyo_tsuiseki_no TEXT, uketsuke_ymd TEXT,
    haisoyoteidd_ymd TEXT, haisoyoteitime_kbn TEXT, hassou_ymd TEXT, syukka_kigen_ymd TEXT,
    tochaku_kigen_ymd TEXT, yubin_sbt TEXT, horei_sbt TEXT, motochaku_sbt TEXT, daibiki_sbt TEXT,
    kakitome_security_sbt TEXT, haitatsu_zon_shiteiyubin_sbt TEXT, print_no TEXT, todoke_kokyaku_key_cd TEXT,
    todoke_kokyaku_zip TEXT, todoke_kokyaku_adr1 TEXT, todoke_kokyaku_adr2 TEXT, todoke_kokyaku_adr3 TEXT,
    todoke_kokyaku1_nm TEXT, todoke_kokyaku2_nm TEXT, todoke_kokyakukana1_kn TEXT,
    todoke_kokyakukana2_kn TEXT, todoke_keisho_kbn TEXT, todoke_kokyaku_tel TEXT, todoke_mail1_adr TEXT,
    todoke_mail1_sbt TEXT, todoke_mail2_adr TEXT, todoke_mail2_sbt TEXT, todoke_kyokudome_kbn TEXT,
    todoke_kyokudome_zip TEXT, todoke_kyokudome_shiten_nm TEXT, todoke_kyokudome_adr TEXT,
    todoke_kyokudomemail_kbn TEXT, todoke_haitatsumail_kbn TEXT, todoke_saihaitatsumail_kbn TEXT,
    todoke_kokyaku_jis TEXT, todoke_customerbar_cd TEXT, goirai_kokyaku_key_cd TEXT,
    goirai_riyo_doitsu_kbn TEXT, goirai_syuka_doitsu_kbn TEXT, goirai_kokyaku_zip TEXT,
    goirai_kokyaku_adr1 TEXT, goirai_kokyaku_adr2 TEXT, goirai_kokyaku_adr3 TEXT, goirai_kokyaku1_nm TEXT,
    goirai_kokyaku2_nm TEXT, goirai_kokyakukana1_kn TEXT, goirai_kokyakukana2_kn TEXT,
    goirai_keisho_kbn TEXT, goirai_kokyaku_tel TEXT, goirai_mail1_adr TEXT, goirai_mail1_sbt TEXT,
    goirai_mail2_adr TEXT, goirai_mail2_sbt TEXT, goirai_niokurishiji_kbn TEXT, goirai_todokemail_kbn TEXT,
    goirai_todokehagaki_kbn TEXT, goirai_kokyaku_jis TEXT, goirai_customerbar_cd TEXT,
    goirai_mailriyo_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no)
);

CREATE TABLE T070DpcPlnTrxHer_2 (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT,
    meisai_no INTEGER, meisai_eda_no INTEGER, syuka_kokyaku_key_cd TEXT, syuka_renkei_kbn TEXT,
    lin_shop_cop_cd TEXT, syuka_iraisaki_tensho_cd TEXT, lin_shop_nm TEXT, syuka_kokyaku_zip TEXT,
    syuka_kokyaku_adr1 TEXT, syuka_kokyaku_adr2 TEXT, syuka_kokyaku_adr3 TEXT, syuka_kokyaku1_nm TEXT,
    syuka_kokyaku2_nm TEXT, syuka_kokyakukana1_kn TEXT, syuka_kokyakukana2_kn TEXT, syuka_keisho_kbn TEXT,
    syuka_kokyaku_tel TEXT, syuka_kokyaku_jis TEXT, jyuchu_no TEXT, waremono_kbn TEXT, namamono_kbn TEXT,
    binrui_kbn TEXT, sakasama_ng_kbn TEXT, shitadumi_ng_kbn TEXT, size_kbn TEXT, shohin_jyuryo_amn NUMERIC,
    shikii_jyuryo NUMERIC, over_25kg_kbn TEXT, nimotsu_amn NUMERIC, songaiyosyo_amn NUMERIC,
    haitatsushitei_sbt TEXT, haitatsushitei_ymd TEXT, haitatsushitei_yobi_sbt TEXT,
    haitatsushitei_zon_kbn TEXT, sashidashi_kbn TEXT, yupack_oufukuwari_kbn TEXT, yupack_suryowari_kbn TEXT,
    yupack_fukusuwari_kbn TEXT, yupack_doitsuwari_kbn TEXT, yupack_seisakuwari_kbn TEXT, setshohin_cd TEXT,
    setshohin_kbn TEXT, sou_kosu INTEGER, yuso_kosu INTEGER, yuso_kosu_eda_no INTEGER,
    yuso_kosu_syuyaku_no TEXT, kiji1_nm TEXT, kiji2_nm TEXT, free_biko01 TEXT, free_biko02 TEXT,
    free_biko03 TEXT, free_biko04 TEXT, free_biko05 TEXT, free_biko06 TEXT, free_biko07 TEXT,
    free_biko08 TEXT, free_biko09 TEXT, free_biko10 TEXT, kukoriyo_kbn TEXT, kuko_delvrydaynumutlmapIds TEXT,
    kuko_delvrydaynumpslnum TEXT, kuko_delvrydaynumobscod TEXT, kokusya_nm TEXT, riyobin_nm TEXT,
    leisure_kbn TEXT, play_ymd TEXT, play_hh TEXT, club_honsu TEXT, fukurosyuka_ymd TEXT,
    okurijyo_place_kbn TEXT, saki_com_member_id TEXT, saki_com_pc_id TEXT, saki_login_group_id TEXT,
    saki_login_user_id TEXT, saki_login_group_nm TEXT, saki_login_user_nm TEXT, saki_zip TEXT, saki_tel TEXT,
    saki_jis TEXT, saki_adr_banchi TEXT, saki_adr_gou TEXT, saki_adr_biru TEXT, saki_okuri_inf_kbn TEXT,
    saki_okuri_inf_mail_adr TEXT, kuko_cd TEXT, counter_cd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no)
);

CREATE TABLE T070DpcPlnTrxHer_3 (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, kanri_no TEXT,
    meisai_no INTEGER, meisai_eda_no INTEGER, syuka_kibou_kbn TEXT, syuka_ymd TEXT, syuka_zon_kbn TEXT,
    shiten_renkei_kbn TEXT, daibiki_shinadai_kingaku NUMERIC, daibiki_shinashohizei_kingaku NUMERIC,
    daibiki_shinakazei_kingaku NUMERIC, daibiki_shinainshizei_kingaku NUMERIC,
    daibiki_shinasokin_amn NUMERIC, daibiki_shinasokin_kingaku NUMERIC, daibiki_matome_kbn TEXT,
    hikikaekin_syuyaku_kbn TEXT, daibiki_sokin_kbn TEXT, unchin_amn NUMERIC, fukurounchin_amn NUMERIC,
    kihonryokin_amn NUMERIC, warimashi_amn NUMERIC, sokutatsushitei_amn NUMERIC, horei_amn NUMERIC,
    waribiki_amn NUMERIC, yuubinsyokei_amn NUMERIC, kakitome_amn NUMERIC, shizai_amn NUMERIC,
    daibiki_hikikae_amn NUMERIC, chosei_amn NUMERIC, sonota_amn NUMERIC, unchinshohizei_amn NUMERIC,
    ryosyu_amn NUMERIC, tomeoki_kikan INTEGER, zip_error_kbn TEXT, comgyoshu_kbn TEXT, kamotsushohin_cd TEXT,
    tokushuyuso_kbn TEXT, shiwake_no TEXT, haiten_cd TEXT, jigyoshoshishobako_kbn TEXT, chakuunchin_cd TEXT,
    shiharai_kbn TEXT, tokuryokin_sbt TEXT, ryokin_taikei_kbn TEXT, ryokin_sizeorjyuryo NUMERIC,
    ryokin_calc_kbn TEXT, ryokin_calc_error_kbn TEXT, shohizei_bear_kbn TEXT, shohizei_calc_kbn TEXT,
    hikikaekin_calc_sbt TEXT, sashidashi_zip TEXT, sashidashi_ken_jis TEXT, sashidashi_shiku_jis TEXT,
    chitai_kbn TEXT, kofu_sbt TEXT, kanyusya_nm TEXT, furikae_account TEXT, sogo_account TEXT,
    matome_sokin_amn NUMERIC, matome_sokin_kingaku NUMERIC, matome_kakikomi_ymd TEXT, matome_nyukin_ymd TEXT,
    matome_keiri_ymd TEXT, matome_kessai_sbt TEXT, torikomi_ymd TEXT, saki_renkeijushin_ymd TEXT,
    syuyaku_ymd TEXT, saki_renkeisoshin_ymd TEXT, okuriprint_ymd TEXT, hikaeprint_ymd TEXT,
    yoyakumake_ymd TEXT, khikiukemake_ymd TEXT, tsuiseki_no_ymd TEXT, unchincalc_ymd TEXT,
    todoke_mailmake_ymd TEXT, goirai_mailsoshin_ymd TEXT, sashidashiprint_ymd TEXT, juryosyoprint_ymd TEXT,
    juryosyo_id TEXT, oguchifdmake_ymd TEXT, okuripreprint_ymd TEXT, khikiuke_sagyo_ymd TEXT,
    haikan_sagyo_ymd TEXT, jiko_sagyo_ymd TEXT, daibikisokin_sagyo_ymd TEXT, hai_statussyuyaku_cd TEXT,
    hai_statusmeisai_cd TEXT, syukkamotosaki_kbn TEXT, input_kbn TEXT, input_hojo_kbn TEXT,
    unchin_siyo_kbn TEXT, yumail_spsiyo_kbn TEXT, trans_sokosu_suryo INTEGER, trans_fukusuko_suryo INTEGER,
    trans_daibiki_shinadai_kingaku NUMERIC, trans_daibiki_shinashohizei_kingaku NUMERIC,
    trans_kamotsu_amn NUMERIC, trans_shohin_jyuryo NUMERIC, trans_shikii_jyuryo NUMERIC,
    trans_songaiyosyo_amn NUMERIC, del_kbn TEXT, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, koshin_login_user_id TEXT, yoyaku_shikibetsu_cd TEXT, cvs_hanbetsu_cd TEXT,
    cvs_gyosya_cd TEXT, cvs_cvs_cd TEXT, cvs_cvs_nm TEXT, cvs_tenpo_cd TEXT, cvs_tenpo_nm TEXT,
    cvs_ninsho_no TEXT, matome_shinadai_kingaku NUMERIC, matome_shinashohizei_kingaku NUMERIC,
    matome_shinainshizei_kingaku NUMERIC, matome_shinakazei_kingaku NUMERIC, field_yobi01 TEXT,
    field_yobi02 TEXT, field_yobi03 TEXT, field_yobi04 TEXT, field_yobi05 TEXT, field_yobi06 TEXT,
    field_yobi07 TEXT, field_yobi08 TEXT, field_yobi09 TEXT, field_yobi10 TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no)
);

CREATE TABLE T070DTplCnf (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, entry_type TEXT,
    template_no INTEGER, yobi01 TEXT, yobi02 TEXT, yobi03 TEXT, yobi04 TEXT, yobi05 TEXT, yobi06 TEXT,
    yobi07 TEXT, yobi08 TEXT, yobi09 TEXT, yobi10 TEXT, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, kosin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, entry_type)
);

-- Shipment templates, three parts joined on (com_member_id, com_pc_id, tpl_id) with unqualified
-- column names, so every other column is in one part only.
CREATE TABLE T070DTplpcPlnTrxHer_1 (
    com_member_id TEXT, com_pc_id TEXT, tpl_id INTEGER, tpl_nm TEXT, entry_type TEXT, moto_commember_id TEXT,
    moto_pc_id TEXT, moto_login_group_id TEXT, moto_login_user_id TEXT, moto_login_group_nm TEXT,
    moto_login_user_nm TEXT, moto_zip TEXT, moto_tel TEXT, moto_jis TEXT, moto_adr_banchi TEXT,
    moto_adr_gou TEXT, moto_adr_biru TEXT, template_no INTEGER, todoke_group_cd TEXT, syori_no INTEGER,
    okyakusama_kanri_no TEXT, tsuiseki_no TEXT, daihyo_tsuiseki_no TEXT, uketsuke_ymd TEXT,
    haisoyoteidd_ymd TEXT, haisoyoteitime_kbn TEXT, hassou_ymd TEXT, syukka_kigen_ymd TEXT,
    tochaku_kigen_ymd TEXT, yubin_sbt TEXT, horei_sbt TEXT, motochaku_sbt TEXT, daibiki_sbt TEXT,
    kakitome_security_sbt TEXT, haitatsu_zon_shiteiyubin_sbt TEXT, print_no TEXT, todoke_kokyaku_key_cd TEXT,
    todoke_kokyaku_zip TEXT, todoke_kokyaku_adr1 TEXT, todoke_kokyaku_adr2 TEXT, todoke_kokyaku_adr3 TEXT,
    todoke_kokyaku1_nm TEXT, todoke_kokyaku2_nm TEXT, todoke_kokyakukana1_kn TEXT,
    todoke_kokyakukana2_kn TEXT, todoke_keisho_kbn TEXT, todoke_kokyaku_tel TEXT, todoke_mail1_adr TEXT,
    todoke_mail1_sbt TEXT, todoke_mail2_adr TEXT, todoke_mail2_sbt TEXT, todoke_kyokudome_kbn TEXT,
    todoke_kyokudome_zip TEXT, todoke_kyokudome_shiten_nm TEXT, todoke_kyokudome_adr TEXT,
    todoke_kyokudomemail_kbn TEXT, todoke_haitatsumail_kbn TEXT, todoke_saihaitatsumail_kbn TEXT,
    todoke_kokyaku_jis TEXT, todoke_customerbar_cd TEXT, goirai_kokyaku_key_cd TEXT,
    goirai_riyo_doitsu_kbn TEXT, goirai_syuka_doitsu_kbn TEXT, goirai_kokyaku_zip TEXT,
    goirai_kokyaku_adr1 TEXT, goirai_kokyaku_adr2 TEXT, goirai_kokyaku_adr3 TEXT, goirai_kokyaku1_nm TEXT,
    goirai_kokyaku2_nm TEXT, goirai_kokyakukana1_kn TEXT, goirai_kokyakukana2_kn TEXT,
    goirai_keisho_kbn TEXT, goirai_kokyaku_tel TEXT, goirai_mail1_adr TEXT, goirai_mail1_sbt TEXT,
    goirai_mail2_adr TEXT, goirai_mail2_sbt TEXT, goirai_niokurishiji_kbn TEXT, goirai_todokemail_kbn TEXT,
    goirai_todokehagaki_kbn TEXT, goirai_kokyaku_jis TEXT, goirai_customerbar_cd TEXT,
    goirai_mailriyo_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, tpl_id)
);

CREATE TABLE T070DTplpcPlnTrxHer_2 (
    com_member_id TEXT, com_pc_id TEXT, tpl_id INTEGER, syuka_kokyaku_key_cd TEXT, syuka_renkei_kbn TEXT,
    lin_shop_cop_cd TEXT, syuka_iraisaki_tensho_cd TEXT, lin_shop_nm TEXT, syuka_kokyaku_zip TEXT,
    syuka_kokyaku_adr1 TEXT, syuka_kokyaku_adr2 TEXT, syuka_kokyaku_adr3 TEXT, syuka_kokyaku1_nm TEXT,
    syuka_kokyaku2_nm TEXT, syuka_kokyakukana1_kn TEXT, syuka_kokyakukana2_kn TEXT, syuka_keisho_kbn TEXT,
    syuka_kokyaku_tel TEXT, syuka_kokyaku_jis TEXT, jyuchu_no TEXT, waremono_kbn TEXT, namamono_kbn TEXT,
    binrui_kbn TEXT, sakasama_ng_kbn TEXT, shitadumi_ng_kbn TEXT, size_kbn TEXT, shohin_jyuryo_amn NUMERIC,
    shikii_jyuryo NUMERIC, over_25kg_kbn TEXT, nimotsu_amn NUMERIC, songaiyosyo_amn NUMERIC,
    haitatsushitei_sbt TEXT, haitatsushitei_ymd TEXT, haitatsushitei_yobi_sbt TEXT,
    haitatsushitei_zon_kbn TEXT, sashidashi_kbn TEXT, yupack_oufukuwari_kbn TEXT, yupack_suryowari_kbn TEXT,
    yupack_fukusuwari_kbn TEXT, yupack_doitsuwari_kbn TEXT, yupack_seisakuwari_kbn TEXT, setshohin_cd TEXT,
    setshohin_kbn TEXT, sou_kosu INTEGER, yuso_kosu INTEGER, kiji1_nm TEXT, kiji2_nm TEXT, free_biko01 TEXT,
    free_biko02 TEXT, free_biko03 TEXT, free_biko04 TEXT, free_biko05 TEXT, free_biko06 TEXT,
    free_biko07 TEXT, free_biko08 TEXT, free_biko09 TEXT, free_biko10 TEXT, kukoriyo_kbn TEXT,
    kuko_delvrydaynumutlmapIds TEXT, kuko_delvrydaynumpslnum TEXT, kuko_delvrydaynumobscod TEXT,
    kokusya_nm TEXT, riyobin_nm TEXT, leisure_kbn TEXT, play_ymd TEXT, play_hh TEXT, club_honsu TEXT,
    fukurosyuka_ymd TEXT, okurijyo_place_kbn TEXT, saki_com_member_id TEXT, saki_com_pc_id TEXT,
    saki_login_group_id TEXT, saki_login_user_id TEXT, saki_login_group_nm TEXT, saki_login_user_nm TEXT,
    saki_zip TEXT, saki_tel TEXT, saki_jis TEXT, saki_adr_banchi TEXT, saki_adr_gou TEXT, saki_adr_biru TEXT,
    saki_okuri_inf_kbn TEXT, saki_okuri_inf_mail_adr TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, tpl_id)
);

CREATE TABLE T070DTplpcPlnTrxHer_3 (
    com_member_id TEXT, com_pc_id TEXT, tpl_id INTEGER, daibiki_shinadai_kingaku NUMERIC,
    daibiki_shinashohizei_kingaku NUMERIC, daibiki_shinakazei_kingaku NUMERIC,
    daibiki_shinainshizei_kingaku NUMERIC, daibiki_shinasokin_amn NUMERIC,
    daibiki_shinasokin_kingaku NUMERIC, hikikaekin_syuyaku_kbn TEXT, daibiki_sokin_kbn TEXT,
    unchin_amn NUMERIC, fukurounchin_amn NUMERIC, kihonryokin_amn NUMERIC, warimashi_amn NUMERIC,
    sokutatsushitei_amn NUMERIC, horei_amn NUMERIC, waribiki_amn NUMERIC, yuubinsyokei_amn NUMERIC,
    kakitome_amn NUMERIC, shizai_amn NUMERIC, daibiki_hikikae_amn NUMERIC, chosei_amn NUMERIC,
    sonota_amn NUMERIC, unchinshohizei_amn NUMERIC, ryosyu_amn NUMERIC, tomeoki_kikan INTEGER,
    zip_error_kbn TEXT, comgyoshu_kbn TEXT, kamotsushohin_cd TEXT, tokushuyuso_kbn TEXT, shiwake_no TEXT,
    haiten_cd TEXT, chakuunchin_cd TEXT, shiharai_kbn TEXT, tokuryokin_sbt TEXT, ryokin_taikei_kbn TEXT,
    ryokin_sizeorjyuryo NUMERIC, ryokin_calc_kbn TEXT, ryokin_calc_error_kbn TEXT, shohizei_bear_kbn TEXT,
    shohizei_calc_kbn TEXT, hikikaekin_calc_sbt TEXT, sashidashi_zip TEXT, sashidashi_ken_jis TEXT,
    sashidashi_shiku_jis TEXT, chitai_kbn TEXT, kofu_sbt TEXT, kanyusya_nm TEXT, furikae_account TEXT,
    sogo_account TEXT, matome_sokin_amn NUMERIC, matome_sokin_kingaku NUMERIC, matome_kakikomi_ymd TEXT,
    matome_nyukin_ymd TEXT, matome_keiri_ymd TEXT, matome_kessai_sbt TEXT, torikomi_ymd TEXT,
    saki_renkeijushin_ymd TEXT, syuyaku_ymd TEXT, saki_renkeisoshin_ymd TEXT, okuriprint_ymd TEXT,
    hikaeprint_ymd TEXT, yoyakumake_ymd TEXT, khikiukemake_ymd TEXT, unchincalc_ymd TEXT,
    todoke_mailmake_ymd TEXT, goirai_mailsoshin_ymd TEXT, sashidashiprint_ymd TEXT, juryosyoprint_ymd TEXT,
    oguchifdmake_ymd TEXT, okuripreprint_ymd TEXT, khikiuke_sagyo_ymd TEXT, haikan_sagyo_ymd TEXT,
    jiko_sagyo_ymd TEXT, daibikisokin_sagyo_ymd TEXT, hai_statussyuyaku_cd TEXT, hai_statusmeisai_cd TEXT,
    syukkamotosaki_kbn TEXT, input_kbn TEXT, input_hojo_kbn TEXT, unchin_siyo_kbn TEXT,
    yumail_spsiyo_kbn TEXT, trans_sokosu_suryo INTEGER, trans_fukusuko_suryo INTEGER,
    trans_daibiki_shinadai_kingaku NUMERIC, trans_daibiki_shinashohizei_kingaku NUMERIC,
    trans_kamotsu_amn NUMERIC, trans_shohin_jyuryo NUMERIC, trans_shikii_jyuryo NUMERIC,
    trans_songaiyosyo_amn NUMERIC, del_kbn TEXT, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, koshin_login_user_id TEXT, field_yobi01 TEXT, field_yobi02 TEXT,
    field_yobi03 TEXT, field_yobi04 TEXT, field_yobi05 TEXT, field_yobi06 TEXT, field_yobi07 TEXT,
    field_yobi08 TEXT, field_yobi09 TEXT, field_yobi10 TEXT, syuka_kibou_kbn TEXT, syuka_ymd TEXT,
    syuka_zon_kbn TEXT, shiten_renkei_kbn TEXT, cvs_hanbetsu_cd TEXT, cvs_gyosya_cd TEXT, cvs_cvs_cd TEXT,
    cvs_tenpo_cd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, tpl_id)
);

CREATE TABLE T070FormSetting (
    form_id TEXT, form_nm TEXT, object_kbn TEXT, menu_kbn TEXT, button_panel_id TEXT, button_panel_nm TEXT,
    button_panel_layer INTEGER, button_alliment INTEGER, sort INTEGER, button_nm TEXT, button_nm2 TEXT,
    button_enable TEXT, method_nm TEXT, method_nm2 TEXT, icon_nm TEXT,
    PRIMARY KEY (form_id, object_kbn, menu_kbn, button_nm)
);

CREATE TABLE T070GrpDlivryPlcMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, todoke_group_cd TEXT,
    todoke_group_nm TEXT, sort_seq INTEGER, kokyaku_long_cd TEXT, del_kbn TEXT, toroku_ymd TEXT,
    koshin_ymd TEXT, koshin_login_group_id TEXT, koshin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, todoke_group_cd, kokyaku_long_cd)
);

CREATE TABLE T070GrpLinMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, password_xst TEXT, password TEXT, del_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id)
);

CREATE TABLE T070GrpMstStg (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, master_type TEXT, use_kbn TEXT, del_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, master_type)
);

CREATE TABLE T070GrpPdtMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, setshohin_cd TEXT,
    shohin_cd TEXT, entry_seq INTEGER, del_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, setshohin_cd, shohin_cd)
);

-- T070Member* ledgers: apl_stt_ymd/apl_tmt_ymd are yyyymmdd numbers (compared with integers, also
-- with yyyymmdd text, which SQLite turns into a number against an INTEGER column).
CREATE TABLE T070MemberBchShpLnkageDic (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, lin_shop_seq TEXT, apl_stt_ymd INTEGER,
    apl_tmt_ymd INTEGER, lin_shop_cop_cd TEXT, lin_shop_cd TEXT, lin_shop_nm TEXT, lin_shop_print_xst TEXT,
    use_kok_cd_flg TEXT, saki_zip TEXT, saki_adr1 TEXT, saki_adr2 TEXT, saki_adr3 TEXT, saki_nm1 TEXT,
    saki_nm2 TEXT, saki_keisho_kbn TEXT, saki_tel TEXT, biz32_a TEXT, biz32_b TEXT, biz32_c TEXT,
    biz32_d TEXT, biz32_e TEXT, toroku_ymd TEXT, koshin_ymd TEXT, koshin_login_group_id TEXT,
    koshin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, lin_shop_seq, apl_stt_ymd)
);

CREATE TABLE T070MemberDic (
    com_member_id TEXT, com_pc_id TEXT, apl_stt_ymd INTEGER, apl_tmt_ymd INTEGER, pc_discrm_cd TEXT,
    com_member_nm TEXT, com_pc_nm TEXT, trd_stop_kbn TEXT, platform_id TEXT, db_sbt TEXT, env_kbn TEXT,
    acd_status_lbk_xst TEXT, tel_dic_use_kbn TEXT, mlt_add_mode_kbn TEXT, cst_xst TEXT, cst_biko TEXT,
    FrzUtlPbyFlg TEXT, ReservOptUtlPbyFlg TEXT, QRCodePriChrUtlPbyFlg TEXT, NumWthYuhMalUtlPbyFlg TEXT,
    LblLyoutrFncUtlPbyFlg TEXT, ReservLnkageUtlPbyFlg TEXT, FixLnkageUtlPbyFlg TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, apl_stt_ymd)
);

CREATE TABLE T070MemberFarDic (
    com_member_id TEXT, com_pc_id TEXT, far_mot_cd TEXT, apl_stt_ymd INTEGER, apl_tmt_ymd INTEGER,
    mot_far_nm TEXT, opt_fix_dat_kbn TEXT, far_clc_pby_flg TEXT, FarClcPbyFlg TEXT, LbrCorCod TEXT,
    LbrOBsCod TEXT, shop_cop_cd TEXT, shop_cd TEXT, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, koshin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd)
);

CREATE TABLE T070MemberFarPdtDic (
    com_member_id TEXT, com_pc_id TEXT, far_mot_cd TEXT, kamotsu_sho_cd TEXT, apl_stt_ymd INTEGER,
    apl_tmt_ymd INTEGER, ent_cod TEXT, bes_cod TEXT, dep001_cod TEXT, dep002_cod TEXT, shinnsei098 TEXT,
    LblPrtMemberPytMtdCod TEXT, toroku_ymd TEXT, koshin_ymd TEXT, koshin_login_group_id TEXT,
    koshin_login_user_id TEXT, unchin_disp_kahi_flg TEXT, lbl_prt_member_pay_cd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd)
);

CREATE TABLE T070MemberHndlngPlcLnkageDic (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, syu_com_member_id TEXT, syu_com_pc_id TEXT,
    syu_login_user_id TEXT, apl_stt_ymd INTEGER, apl_tmt_ymd INTEGER, syu_com_member_nm TEXT,
    syu_com_pc_nm TEXT, syu_login_user_nm TEXT, syu_entry_nm TEXT, moto_com_member_nm TEXT,
    moto_com_pc_nm TEXT, moto_login_user_nm TEXT, ScrLstDspOrdNum INTEGER, PytClnHndlngPlcDiv TEXT,
    del_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, syu_com_member_id, syu_com_pc_id, syu_login_user_id,
        apl_stt_ymd)
);

CREATE TABLE T070MemberLinDic (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, apl_stt_ymd INTEGER, apl_tmt_ymd INTEGER,
    far_mot_cd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, apl_stt_ymd)
);

CREATE TABLE T070MemberPdtBchShpLnkageDic (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, lin_shop_seq TEXT, kamotsu_sho_cd TEXT,
    apl_stt_ymd INTEGER, apl_tmt_ymd INTEGER, ent_cod TEXT, bes_cod TEXT, dep001_cod TEXT, dep002_cod TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id, lin_shop_seq, kamotsu_sho_cd, apl_stt_ymd)
);

CREATE TABLE T070MemberTuisekiNoWaku (
    com_member_id TEXT, com_pc_id TEXT, TsuisekiNoShikibetsuCD TEXT, KamotsuShohinCD TEXT,
    apl_stt_ymd INTEGER, apl_tmt_ymd INTEGER, tsuiseki_no_kosu INTEGER, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, koshin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, apl_stt_ymd)
);

CREATE TABLE T070MenuSetting (
    com_member_id TEXT, com_pc_id TEXT, object_kbn TEXT, menu_kbn TEXT, button_nm TEXT, menu_id TEXT,
    menu_level INTEGER, button_panel_nm TEXT, sort INTEGER,
    PRIMARY KEY (com_member_id, com_pc_id, object_kbn, menu_kbn, button_nm)
);

CREATE TABLE T070MsgMst (
    message_id TEXT, message_nm TEXT,
    PRIMARY KEY (message_id)
);

CREATE TABLE T070MstBkupRestore (
    com_member_id TEXT, com_pc_id TEXT, startup_backup_kbn TEXT, exit_backup_kbn TEXT, backup_path TEXT,
    hoji_date INTEGER, last_backup_ymd TEXT, toroku_ymd TEXT, koshin_ymd TEXT, koshin_login_group_id TEXT,
    kosin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id)
);

CREATE TABLE T070MstCndCaptur (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, filter_nm TEXT,
    seq_no INTEGER, cnt_limit INTEGER, weight_limit NUMERIC, imp_exception_sbt TEXT, err_file_full_path TEXT,
    ins_ymd TEXT, upd_ymd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, filter_nm, seq_no)
);

CREATE TABLE T070MstConvrnCod (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, filter_nm TEXT,
    exchange_code_sbt TEXT, henkanmae_cd TEXT, henkanato1_cd TEXT, ins_ymd TEXT, upd_ymd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, filter_nm, exchange_code_sbt,
        henkanmae_cd)
);

CREATE TABLE T070MstConvrnDlvCla (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, filter_nm TEXT,
    exchange_sbt TEXT, haiso_sbt TEXT, dest_yubin_sbt TEXT, dest_horei_sbt TEXT, dest_moto_chaku_sbt TEXT,
    dest_daibiki_sbt TEXT, dest_sec_sbt TEXT, dest_comprint_no TEXT, ins_ymd TEXT, upd_ymd TEXT
);

CREATE TABLE T070MstDefInpOupDbs (
    io_kbn TEXT, filter_sbt TEXT, field_nm TEXT, field_janm TEXT, order_no INTEGER, field_type TEXT,
    table_nm TEXT, field_size_sys INTEGER, field_size_deci INTEGER,
    PRIMARY KEY (io_kbn, filter_sbt, field_nm)
);

CREATE TABLE T070MstKnrPrtNo (
    comprint_no TEXT,
    PRIMARY KEY (comprint_no)
);

CREATE TABLE T070MstPrintrStg (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comprint_no TEXT,
    comprint_eda_no INTEGER, machine_id TEXT, printer_nm TEXT, tray_cd TEXT, tray_nm TEXT,
    yohaku_top NUMERIC, yohaku_left NUMERIC, ins_ymd TEXT, upd_ymd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, machine_id)
);

CREATE TABLE T070MstStgAuxInpOupBDw (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, filter_nm TEXT, io_kbn TEXT,
    field_nm TEXT, column_seq_no INTEGER, renban INTEGER, split_srt INTEGER, split_len INTEGER,
    item_fix TEXT, column_len INTEGER, column_row_no INTEGER, column_split_no INTEGER, format_kbn TEXT,
    trim_kbn TEXT
);

CREATE TABLE T070MstStgInpOupBDw (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, filter_nm TEXT, io_kbn TEXT,
    field_nm TEXT, hd_kbn TEXT, item_pos INTEGER, item_len INTEGER, format_kbn TEXT, header_break TEXT,
    check_not_null TEXT, check_repeat TEXT, trim_kbn TEXT, item_fix TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, filter_nm, io_kbn, field_nm)
);

CREATE TABLE T070MstStgInpOupHer (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, data_nm TEXT, io_kbn TEXT,
    display_seq INTEGER, filter_sbt TEXT, data_ptn TEXT, data_form TEXT, header_umu TEXT,
    colheader_line_cnt INTEGER, kaigyo_kbn TEXT, kugiri_kbn TEXT, custom_separator TEXT, kakomi_kbn TEXT,
    number_boxed_kbn TEXT, file_path TEXT, sheet_nm TEXT, data_type TEXT, rec_len INTEGER, charset TEXT,
    kotei_pos INTEGER, kotei_len INTEGER, kotei_reccnt INTEGER, kotei_itemcnt INTEGER, rech_pos INTEGER,
    rech_size INTEGER, rech_kbn TEXT, recb_kbn TEXT, yuubin_sbt_trs_kbn TEXT, todokesaki_upd_kbn TEXT,
    goirainushi_upd_kbn TEXT, syukasaki_upd_kbn TEXT, shohin_upd_kbn TEXT, torikomi_cnd_kbn TEXT,
    ins_ymd TEXT, upd_ymd TEXT, format_sbt TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, data_nm)
);

CREATE TABLE T070Numbering (
    com_member_id TEXT, com_pc_id TEXT, kanri_cd TEXT, kanri_no INTEGER,
    PRIMARY KEY (com_member_id, com_pc_id, kanri_cd)
);

CREATE TABLE T070PdtMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, shohin_cd TEXT,
    shohin_nm TEXT, shohin_kn TEXT, size_kbn TEXT, shohin_suryo NUMERIC, shohin_jyuryo NUMERIC,
    shohin_tanka NUMERIC, horei_sbt TEXT, kakitome_security_sbt TEXT, over_25kg_kbn TEXT, waremono_kbn TEXT,
    namamono_kbn TEXT, binrui_kbn TEXT, sakasama_ng_kbn TEXT, shitadumi_ng_kbn TEXT,
    trans_shohin_suryo NUMERIC, trans_yuso_kosu INTEGER, saki_commember_id TEXT, saki_pc_id TEXT,
    saki_login_user_id TEXT, shohin_biko01 TEXT, shohin_biko02 TEXT, shohin_biko03 TEXT, shohin_biko04 TEXT,
    shohin_biko05 TEXT, shohin_biko06 TEXT, shohin_biko07 TEXT, shohin_biko08 TEXT, shohin_biko09 TEXT,
    shohin_biko10 TEXT, tax_rate_kbn TEXT, del_kbn TEXT, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, koshin_login_user_id TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd)
);

CREATE TABLE T070PodStg (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, matome_use TEXT, daibiki_sokin_kbn TEXT,
    del_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id)
);

CREATE TABLE T070PrtLblCnfMst (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comprint_no TEXT,
    comprint_eda_no INTEGER, use_kbn TEXT, yobi9_kbn TEXT, yupac_motobarai_shitei_kbn TEXT,
    yupac_daibiki_shitei_kbn TEXT, yubin_mail_shitei_kbn TEXT, teikei_yubin_shitei_kbn TEXT,
    teikeigai_yubin_shitei_kbn TEXT, haitatsushitei_zon_shitei_kbn TEXT, pospacket_shitei_kbn TEXT,
    atena_label_shitei_kbn TEXT, yubin_daibiki_shitei_kbn TEXT, convenience_uketori_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no)
);

CREATE TABLE T070SepDefLdgShtMstBDw (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comreport_no TEXT,
    comprint_eda_no INTEGER, group_no TEXT, group_eda_no INTEGER, edit_kbn TEXT, datafield TEXT,
    item_map_nm01 TEXT, item_leteral01 TEXT, break_kbn01 TEXT, item_map_nm02 TEXT, item_leteral02 TEXT,
    break_kbn02 TEXT, item_map_nm03 TEXT, item_leteral03 TEXT, break_kbn03 TEXT, item_map_nm04 TEXT,
    item_leteral04 TEXT, font_nm TEXT, font_size TEXT, bold_kbn TEXT, underline_kbn TEXT, italic_kbn TEXT,
    ins_ymd TEXT, upd_ymd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comreport_no, comprint_eda_no,
        group_no, group_eda_no)
);

CREATE TABLE T070SepDefLdgShtMstHer (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, comprint_no TEXT,
    comprint_eda_no INTEGER, report_nm TEXT, report_file_nm TEXT, edit_kbn TEXT, item_cnt INTEGER,
    copy_no INTEGER, ins_ymd TEXT, upd_ymd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no)
);

CREATE TABLE T070SigStgMst (
    SYS_CODE_ID TEXT, CODE_NO TEXT, CONSTANT01 TEXT, CONSTANT02 TEXT, CONSTANT03 TEXT, CONSTANT04 TEXT,
    CONSTANT05 TEXT, CONSTANT06 TEXT, CONSTANT07 TEXT, CONSTANT08 TEXT, CONSTANT09 TEXT, CONSTANT10 TEXT,
    PRIMARY KEY (SYS_CODE_ID, CODE_NO)
);

CREATE TABLE T070SysControl (
    com_member_id TEXT, com_pc_id TEXT, login_group_id TEXT, login_user_id TEXT, field1 TEXT, field2 TEXT,
    field3 TEXT, field4 TEXT, field5 TEXT, field6 TEXT, field7 TEXT, field8 TEXT, field9 TEXT, field10 TEXT,
    field11 TEXT, field12 TEXT, field13 TEXT, field14 TEXT, field15 TEXT, field16 TEXT, field17 TEXT,
    field18 TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_group_id, login_user_id)
);

CREATE TABLE T070TaxStg (
    RcdAplSttYmd TEXT, RcdAplTmtYmd TEXT
);

CREATE TABLE T070TplDpcPlnTrxCnf_1 (
    com_member_id TEXT, com_pc_id TEXT, tpl_id INTEGER, tpl_nm TEXT, entry_type TEXT, moto_commember_id TEXT,
    moto_pc_id TEXT, moto_login_group_id TEXT, moto_login_user_id TEXT, moto_login_group_nm TEXT,
    moto_login_user_nm TEXT, moto_zip TEXT, moto_tel TEXT, moto_jis TEXT, moto_adr_banchi TEXT,
    moto_adr_gou TEXT, moto_adr_biru TEXT, template_no INTEGER, todoke_group_cd TEXT, syori_no INTEGER,
    okyakusama_kanri_no TEXT, tsuiseki_no TEXT, daihyo_tsuiseki_no TEXT, uketsuke_ymd TEXT,
    haisoyoteidd_ymd TEXT, haisoyoteitime_kbn TEXT, hassou_ymd TEXT, syukka_kigen_ymd TEXT,
    tochaku_kigen_ymd TEXT, yubin_sbt TEXT, horei_sbt TEXT, motochaku_sbt TEXT, daibiki_sbt TEXT,
    kakitome_security_sbt TEXT, haitatsu_zon_shiteiyubin_sbt TEXT, print_no TEXT, todoke_kokyaku_key_cd TEXT,
    todoke_kokyaku_zip TEXT, todoke_kokyaku_adr1 TEXT, todoke_kokyaku_adr2 TEXT, todoke_kokyaku_adr3 TEXT,
    todoke_kokyaku1_nm TEXT, todoke_kokyaku2_nm TEXT, todoke_kokyakukana1_kn TEXT,
    todoke_kokyakukana2_kn TEXT, todoke_keisho_kbn TEXT, todoke_kokyaku_tel TEXT, todoke_mail1_adr TEXT,
    todoke_mail1_sbt TEXT, todoke_mail2_adr TEXT, todoke_mail2_sbt TEXT, todoke_kyokudome_kbn TEXT,
    todoke_kyokudome_zip TEXT, todoke_kyokudome_shiten_nm TEXT, todoke_kyokudome_adr TEXT,
    todoke_kyokudomemail_kbn TEXT, todoke_haitatsumail_kbn TEXT, todoke_saihaitatsumail_kbn TEXT,
    todoke_kokyaku_jis TEXT, todoke_customerbar_cd TEXT, goirai_kokyaku_key_cd TEXT,
    goirai_riyo_doitsu_kbn TEXT, goirai_syuka_doitsu_kbn TEXT, goirai_kokyaku_zip TEXT,
    goirai_kokyaku_adr1 TEXT, goirai_kokyaku_adr2 TEXT, goirai_kokyaku_adr3 TEXT, goirai_kokyaku1_nm TEXT,
    goirai_kokyaku2_nm TEXT, goirai_kokyakukana1_kn TEXT, goirai_kokyakukana2_kn TEXT,
    goirai_keisho_kbn TEXT, goirai_kokyaku_tel TEXT, goirai_mail1_adr TEXT, goirai_mail1_sbt TEXT,
    goirai_mail2_adr TEXT, goirai_mail2_sbt TEXT, goirai_niokurishiji_kbn TEXT, goirai_todokemail_kbn TEXT,
    goirai_todokehagaki_kbn TEXT, goirai_kokyaku_jis TEXT, goirai_customerbar_cd TEXT,
    goirai_mailriyo_kbn TEXT, syuka_kokyaku_key_cd TEXT, syuka_renkei_kbn TEXT, lin_shop_cop_cd TEXT,
    syuka_iraisaki_tensho_cd TEXT, lin_shop_nm TEXT, syuka_kokyaku_zip TEXT, syuka_kokyaku_adr1 TEXT,
    syuka_kokyaku_adr2 TEXT, syuka_kokyaku_adr3 TEXT, syuka_kokyaku1_nm TEXT, syuka_kokyaku2_nm TEXT,
    syuka_kokyakukana1_kn TEXT, syuka_kokyakukana2_kn TEXT, syuka_keisho_kbn TEXT, syuka_kokyaku_tel TEXT,
    syuka_kokyaku_jis TEXT, jyuchu_no TEXT, waremono_kbn TEXT, namamono_kbn TEXT, binrui_kbn TEXT,
    sakasama_ng_kbn TEXT, shitadumi_ng_kbn TEXT, size_kbn TEXT, shohin_jyuryo_amn NUMERIC,
    shikii_jyuryo NUMERIC, over_25kg_kbn TEXT, nimotsu_amn NUMERIC, songaiyosyo_amn NUMERIC,
    haitatsushitei_sbt TEXT, haitatsushitei_ymd TEXT, haitatsushitei_yobi_sbt TEXT,
    haitatsushitei_zon_kbn TEXT, sashidashi_kbn TEXT, yupack_oufukuwari_kbn TEXT, yupack_suryowari_kbn TEXT,
    yupack_fukusuwari_kbn TEXT, yupack_doitsuwari_kbn TEXT, yupack_seisakuwari_kbn TEXT, setshohin_cd TEXT,
    setshohin_kbn TEXT, sou_kosu INTEGER, yuso_kosu INTEGER, kiji1_nm TEXT, kiji2_nm TEXT, free_biko01 TEXT,
    free_biko02 TEXT, free_biko03 TEXT, free_biko04 TEXT, free_biko05 TEXT, free_biko06 TEXT,
    free_biko07 TEXT, free_biko08 TEXT, free_biko09 TEXT, free_biko10 TEXT, kukoriyo_kbn TEXT,
    kuko_delvrydaynumutlmapIds TEXT, kuko_delvrydaynumpslnum TEXT, kuko_delvrydaynumobscod TEXT,
    kokusya_nm TEXT, riyobin_nm TEXT, leisure_kbn TEXT, play_ymd TEXT, play_hh TEXT, club_honsu TEXT,
    fukurosyuka_ymd TEXT, okurijyo_place_kbn TEXT, saki_com_member_id TEXT, saki_com_pc_id TEXT,
    saki_login_group_id TEXT, saki_login_user_id TEXT, saki_login_group_nm TEXT, saki_login_user_nm TEXT,
    saki_zip TEXT, saki_tel TEXT, saki_jis TEXT, saki_adr_banchi TEXT, saki_adr_gou TEXT, saki_adr_biru TEXT,
    saki_okuri_inf_kbn TEXT, saki_okuri_inf_mail_adr TEXT, syuka_kibou_kbn TEXT, syuka_ymd TEXT,
    syuka_zon_kbn TEXT, shiten_renkei_kbn TEXT, daibiki_shinadai_kingaku NUMERIC,
    daibiki_shinashohizei_kingaku NUMERIC, daibiki_shinakazei_kingaku NUMERIC,
    daibiki_shinainshizei_kingaku NUMERIC, daibiki_shinasokin_amn NUMERIC,
    daibiki_shinasokin_kingaku NUMERIC, hikikaekin_syuyaku_kbn TEXT, daibiki_matome_kbn TEXT,
    daibiki_sokin_kbn TEXT, unchin_amn NUMERIC, fukurounchin_amn NUMERIC, kihonryokin_amn NUMERIC,
    warimashi_amn NUMERIC, sokutatsushitei_amn NUMERIC, horei_amn NUMERIC, waribiki_amn NUMERIC,
    yuubinsyokei_amn NUMERIC, kakitome_amn NUMERIC, shizai_amn NUMERIC, daibiki_hikikae_amn NUMERIC,
    chosei_amn NUMERIC, sonota_amn NUMERIC, unchinshohizei_amn NUMERIC, ryosyu_amn NUMERIC,
    tomeoki_kikan INTEGER, zip_error_kbn TEXT, comgyoshu_kbn TEXT, kamotsushohin_cd TEXT,
    tokushuyuso_kbn TEXT, shiwake_no TEXT, haiten_cd TEXT, jigyoshoshishobako_kbn TEXT, chakuunchin_cd TEXT,
    shiharai_kbn TEXT, tokuryokin_sbt TEXT, ryokin_taikei_kbn TEXT, ryokin_sizeorjyuryo NUMERIC,
    ryokin_calc_kbn TEXT, ryokin_calc_error_kbn TEXT, shohizei_bear_kbn TEXT, shohizei_calc_kbn TEXT,
    hikikaekin_calc_sbt TEXT, sashidashi_zip TEXT, sashidashi_ken_jis TEXT, sashidashi_shiku_jis TEXT,
    chitai_kbn TEXT, kofu_sbt TEXT, kanyusya_nm TEXT, furikae_account TEXT, sogo_account TEXT,
    matome_sokin_amn NUMERIC, matome_sokin_kingaku NUMERIC, matome_kakikomi_ymd TEXT, matome_nyukin_ymd TEXT,
    matome_keiri_ymd TEXT, matome_kessai_sbt TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, tpl_id)
);

CREATE TABLE T070TplDpcPlnTrxCnf_2 (
    com_member_id TEXT, com_pc_id TEXT, tpl_id INTEGER, torikomi_ymd TEXT, saki_renkeijushin_ymd TEXT,
    syuyaku_ymd TEXT, saki_renkeisoshin_ymd TEXT, okuriprint_ymd TEXT, hikaeprint_ymd TEXT,
    yoyakumake_ymd TEXT, khikiukemake_ymd TEXT, unchincalc_ymd TEXT, todoke_mailmake_ymd TEXT,
    goirai_mailsoshin_ymd TEXT, sashidashiprint_ymd TEXT, juryosyoprint_ymd TEXT, oguchifdmake_ymd TEXT,
    okuripreprint_ymd TEXT, khikiuke_sagyo_ymd TEXT, haikan_sagyo_ymd TEXT, jiko_sagyo_ymd TEXT,
    daibikisokin_sagyo_ymd TEXT, hai_statussyuyaku_cd TEXT, hai_statusmeisai_cd TEXT,
    syukkamotosaki_kbn TEXT, input_kbn TEXT, input_hojo_kbn TEXT, unchin_siyo_kbn TEXT,
    yumail_spsiyo_kbn TEXT, trans_sokosu_suryo INTEGER, trans_fukusuko_suryo INTEGER,
    trans_daibiki_shinadai_kingaku NUMERIC, trans_daibiki_shinashohizei_kingaku NUMERIC,
    trans_kamotsu_amn NUMERIC, trans_shohin_jyuryo NUMERIC, trans_shikii_jyuryo NUMERIC,
    trans_songaiyosyo_amn NUMERIC, meisai_no INTEGER, shohin_cd TEXT, shohin_nm TEXT, shohin_suryo NUMERIC,
    shohin_tanka NUMERIC, shohin_kingaku NUMERIC, shohin_biko01 TEXT, shohin_biko02 TEXT, shohin_biko03 TEXT,
    shohin_biko04 TEXT, shohin_biko05 TEXT, shohin_biko06 TEXT, shohin_biko07 TEXT, shohin_biko08 TEXT,
    shohin_biko09 TEXT, shohin_biko10 TEXT, grp_moto_member TEXT, grp_saki_renkei TEXT, grp_syuka TEXT,
    grp_kanri TEXT, grp_yubin_sbt TEXT, grp_daibiki TEXT, grp_leisure TEXT, grp_todoke_group TEXT,
    grp_todoke TEXT, grp_goirai TEXT, grp_kiji TEXT, grp_set_shohin TEXT, grp_shohin TEXT, grp_body TEXT,
    grp_haitatsushitei TEXT, grp_unchin TEXT, grp_free TEXT, del_kbn TEXT, toroku_ymd TEXT, koshin_ymd TEXT,
    koshin_login_group_id TEXT, koshin_login_user_id TEXT, field_yobi01 TEXT, field_yobi02 TEXT,
    field_yobi03 TEXT, field_yobi04 TEXT, field_yobi05 TEXT, field_yobi06 TEXT, field_yobi07 TEXT,
    field_yobi08 TEXT, field_yobi09 TEXT, field_yobi10 TEXT, tax_rate_kbn TEXT, cvs_hanbetsu_cd TEXT,
    cvs_gyosya_cd TEXT, cvs_cvs_cd TEXT, cvs_tenpo_cd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, tpl_id)
);

CREATE TABLE T070TsuisekiNo (
    com_member_id TEXT, com_pc_id TEXT, TsuisekiNoShikibetsuCD TEXT, KamotsuShohinCD TEXT, get_ymd TEXT,
    TsuisekiNoFrom INTEGER, TsuisekiNoTo INTEGER, tsuiseki_no_now INTEGER, RcdAplSttYmd TEXT,
    RcdAplTmtYmd TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, get_ymd)
);

CREATE TABLE T070UsrLinMst (
    com_member_id TEXT, com_pc_id TEXT, login_user_id TEXT, login_group_id TEXT, LINE_information_kbn TEXT,
    del_kbn TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, login_user_id)
);

CREATE TABLE T070VerInf (
    com_member_id TEXT, com_pc_id TEXT, ver_sbt TEXT, table_name TEXT, table_name_jp TEXT, download_ver TEXT,
    update_ver TEXT, before_check_date TEXT,
    PRIMARY KEY (com_member_id, com_pc_id, ver_sbt, table_name)
);

CREATE TABLE T070WrkTblFwdDat (
    machine_id TEXT, process_id TEXT, sort_seq INTEGER, value01 TEXT, value02 TEXT, value03 TEXT,
    value04 TEXT, value05 TEXT,
    PRIMARY KEY (machine_id, process_id, sort_seq)
);

-- The INSERT at T070WrkToggleState.vb:79 gives no column list: keep this column order.
CREATE TABLE T070WrkToggleState (
    machineId TEXT, pgId TEXT, controlNm TEXT, toggleState TEXT,
    PRIMARY KEY (machineId, pgId, controlNm)
);

CREATE TABLE WorkTable (
    WK_KEY TEXT, CONSTANT01 TEXT,
    PRIMARY KEY (WK_KEY, CONSTANT01)
);

-- ---------------------------------------------------------------------------------------------
-- Rows the library's own code needs
-- ---------------------------------------------------------------------------------------------

-- Message texts (MessageManger.GetMessage fills {0}, {1} with String.Format).
-- SystemContext.Initialize probes the table with GetMessage(""), which needs no row.
INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('E0742019009', '{0}が選択されていません。');
INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('E0742019013', 'データベースのバックアップに失敗しました。');
INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('E0742019025', 'アプリケーションドライブ（{0}）の情報を取得できませんでした。設定を確認してください。');
INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('E0742019030', '{0}を入力してください。');
INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('E0742019054', '{0}が上限を超えています。');
INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('E0742019055', '{0}に書き込みできません。ドライブの状態を確認してください。');
INSERT INTO T070MsgMst (message_id, message_nm) VALUES ('I0742010040', '{0} に {1} 件のデータを受信しました。');

-- SubJyusyoForm.cmbType (DropDown, KBN_NAME 検索文字種別): code_no is the search type that
-- T021PostalCodeList.GetJyuSyou takes; the form picks index 0, 1 and 2 (ORDER BY code_no).
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('検索文字種別', ' ', ' ', '0', '市区町村');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('検索文字種別', ' ', ' ', '1', '町域名');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('検索文字種別', ' ', ' ', '2', '郵便番号');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('検索文字種別', ' ', ' ', '3', '住所');

-- SubJyusyoForm.cmbTodofuken (KBN_NAME 都道府県区分): code_no is the 2-digit JIS prefecture code
-- (SubJyusyoForm.vb:228), code_nm the name as in T021PostalCodeList.AllPfcNme.
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '01', '北海道');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '02', '青森県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '03', '岩手県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '04', '宮城県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '05', '秋田県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '06', '山形県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '07', '福島県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '08', '茨城県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '09', '栃木県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '10', '群馬県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '11', '埼玉県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '12', '千葉県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '13', '東京都');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '14', '神奈川県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '15', '新潟県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '16', '富山県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '17', '石川県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '18', '福井県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '19', '山梨県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '20', '長野県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '21', '岐阜県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '22', '静岡県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '23', '愛知県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '24', '三重県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '25', '滋賀県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '26', '京都府');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '27', '大阪府');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '28', '兵庫県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '29', '奈良県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '30', '和歌山県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '31', '鳥取県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '32', '島根県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '33', '岡山県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '34', '広島県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '35', '山口県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '36', '徳島県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '37', '香川県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '38', '愛媛県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '39', '高知県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '40', '福岡県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '41', '佐賀県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '42', '長崎県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '43', '熊本県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '44', '大分県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '45', '宮崎県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '46', '鹿児島県');
INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('都道府県区分', ' ', ' ', '47', '沖縄県');

Imports Byd
Imports Byd.Connection
Namespace Entity
''' <summary>
''' T070_Tpl_DpcPln_Trx_Cnf_1のデータ操作を行う。
''' </summary>
    Public Class T070TplDpcPlnTrxCnf


#Region "データセットテーブル定義"
        '出荷データ指示カスタマイズの項目定義
        Public Structure SettingRow
            ''' <summary>
            ''' One field per template column, all held as String, including names ending in _ymd,
            ''' _amn or _kingaku, so no dates or numbers are typed here. Nothing in this file ties
            ''' this field list to the SELECT lists, so a new column has to be added to each place
            ''' that needs it.
            ''' </summary>
            Public com_member_id As String
            ''' <summary>
            ''' com_member_id, com_pc_id and tpl_id together form the composite key. The SELECT
            ''' methods join on all three and build primary_key from them in that order, so a value
            ''' here identifies a template only when the other two are set as well. SettingRow is a
            ''' Structure, so assigning one to another variable copies every field rather than
            ''' sharing them.
            ''' </summary>
            Public com_pc_id As String
            Public tpl_id As String
            Public tpl_nm As String
            Public entry_type As String
            ''' <summary>
            ''' The moto_ fields start here. moto_commember_id has no underscore between com and
            ''' member, unlike com_member_id and saki_com_member_id. The SELECT lists use the same
            ''' spelling, so code that fills this structure from a DataRow by column name has to
            ''' keep it.
            ''' </summary>
            Public moto_commember_id As String
            Public moto_pc_id As String
            Public moto_login_group_id As String
            Public moto_login_user_id As String
            Public moto_login_group_nm As String
            Public moto_login_user_nm As String
            Public moto_zip As String
            Public moto_tel As String
            Public moto_jis As String
            Public moto_adr_banchi As String
            Public moto_adr_gou As String
            Public moto_adr_biru As String
            ''' <summary>
            ''' template_no is a separate column from the key field tpl_id. Only tpl_id takes part
            ''' in the joins and in primary_key, and nothing in this file compares template_no.
            ''' </summary>
            Public template_no As String
            Public todoke_group_cd As String
            Public syori_no As String
            Public okyakusama_kanri_no As String
            Public tsuiseki_no As String
            Public daihyo_tsuiseki_no As String
            Public uketsuke_ymd As String
            Public haisoyoteidd_ymd As String
            Public haisoyoteitime_kbn As String
            Public hassou_ymd As String
            Public syukka_kigen_ymd As String
            Public tochaku_kigen_ymd As String
            Public yubin_sbt As String
            Public horei_sbt As String
            Public motochaku_sbt As String
            Public daibiki_sbt As String
            Public kakitome_security_sbt As String
            Public haitatsu_zon_shiteiyubin_sbt As String
            Public print_no As String
            Public todoke_kokyaku_key_cd As String
            Public todoke_kokyaku_zip As String
            Public todoke_kokyaku_adr1 As String
            Public todoke_kokyaku_adr2 As String
            Public todoke_kokyaku_adr3 As String
            Public todoke_kokyaku1_nm As String
            Public todoke_kokyaku2_nm As String
            Public todoke_kokyakukana1_kn As String
            Public todoke_kokyakukana2_kn As String
            Public todoke_keisho_kbn As String
            Public todoke_kokyaku_tel As String
            Public todoke_mail1_adr As String
            Public todoke_mail1_sbt As String
            Public todoke_mail2_adr As String
            Public todoke_mail2_sbt As String
            Public todoke_kyokudome_kbn As String
            Public todoke_kyokudome_zip As String
            Public todoke_kyokudome_shiten_nm As String
            Public todoke_kyokudome_adr As String
            Public todoke_kyokudomemail_kbn As String
            Public todoke_haitatsumail_kbn As String
            Public todoke_saihaitatsumail_kbn As String
            Public todoke_kokyaku_jis As String
            Public todoke_customerbar_cd As String
            Public goirai_kokyaku_key_cd As String
            Public goirai_riyo_doitsu_kbn As String
            Public goirai_syuka_doitsu_kbn As String
            Public goirai_kokyaku_zip As String
            Public goirai_kokyaku_adr1 As String
            Public goirai_kokyaku_adr2 As String
            Public goirai_kokyaku_adr3 As String
            Public goirai_kokyaku1_nm As String
            Public goirai_kokyaku2_nm As String
            Public goirai_kokyakukana1_kn As String
            Public goirai_kokyakukana2_kn As String
            Public goirai_keisho_kbn As String
            Public goirai_kokyaku_tel As String
            Public goirai_mail1_adr As String
            Public goirai_mail1_sbt As String
            Public goirai_mail2_adr As String
            Public goirai_mail2_sbt As String
            Public goirai_niokurishiji_kbn As String
            Public goirai_todokemail_kbn As String
            Public goirai_todokehagaki_kbn As String
            Public goirai_kokyaku_jis As String
            Public goirai_customerbar_cd As String
            Public goirai_mailriyo_kbn As String
            Public syuka_kokyaku_key_cd As String
            Public syuka_renkei_kbn As String
            ''' <summary>
            ''' lin_shop_cop_cd, syuka_iraisaki_tensho_cd and lin_shop_nm sit between
            ''' syuka_renkei_kbn and the syuka_ address fields without the syuka_ prefix on all of
            ''' them. The SELECT lists return them in the same place.
            ''' </summary>
            Public lin_shop_cop_cd As String
            Public syuka_iraisaki_tensho_cd As String
            Public lin_shop_nm As String
            Public syuka_kokyaku_zip As String
            Public syuka_kokyaku_adr1 As String
            Public syuka_kokyaku_adr2 As String
            Public syuka_kokyaku_adr3 As String
            Public syuka_kokyaku1_nm As String
            Public syuka_kokyaku2_nm As String
            Public syuka_kokyakukana1_kn As String
            Public syuka_kokyakukana2_kn As String
            Public syuka_keisho_kbn As String
            Public syuka_kokyaku_tel As String
            Public syuka_kokyaku_jis As String
            Public jyuchu_no As String
            Public waremono_kbn As String
            Public namamono_kbn As String
            Public binrui_kbn As String
            Public sakasama_ng_kbn As String
            Public shitadumi_ng_kbn As String
            Public size_kbn As String
            ''' <summary>
            ''' shohin_jyuryo_amn here and shohin_jyuryo further down are two distinct fields. The
            ''' SELECT lists return this one, but none of them returns a column named shohin_jyuryo.
            ''' </summary>
            Public shohin_jyuryo_amn As String
            Public shikii_jyuryo As String
            Public over_25kg_kbn As String
            Public nimotsu_amn As String
            Public songaiyosyo_amn As String
            Public haitatsushitei_sbt As String
            Public haitatsushitei_ymd As String
            Public haitatsushitei_yobi_sbt As String
            Public haitatsushitei_zon_kbn As String
            Public sashidashi_kbn As String
            Public yupack_oufukuwari_kbn As String
            Public yupack_suryowari_kbn As String
            Public yupack_fukusuwari_kbn As String
            Public yupack_doitsuwari_kbn As String
            Public yupack_seisakuwari_kbn As String
            Public setshohin_cd As String
            Public setshohin_kbn As String
            ''' <summary>
            ''' sou_kosu and yuso_kosu are counts held as String. A new SettingRow has Nothing in
            ''' every field, not empty strings, so code that reads them must handle Nothing and
            ''' convert the text before doing arithmetic.
            ''' </summary>
            Public sou_kosu As String
            Public yuso_kosu As String
            Public kiji1_nm As String
            Public kiji2_nm As String
            ''' <summary>
            ''' free_biko01 to free_biko10 are ten free-text fields. They are selected by g and by
            ''' the first SELECT method, not by the second.
            ''' </summary>
            Public free_biko01 As String
            Public free_biko02 As String
            Public free_biko03 As String
            Public free_biko04 As String
            Public free_biko05 As String
            Public free_biko06 As String
            Public free_biko07 As String
            Public free_biko08 As String
            Public free_biko09 As String
            Public free_biko10 As String
            Public kukoriyo_kbn As String
            ''' <summary>
            ''' kuko_delvrydaynumutlmapIds is the only field here with upper-case letters. DataTable
            ''' column lookup by name falls back to a case-insensitive match when there is no exact
            ''' one, so a read by this name still finds the column if the database reports it in
            ''' lower case.
            ''' </summary>
            Public kuko_delvrydaynumutlmapIds As String
            Public kuko_delvrydaynumpslnum As String
            Public kuko_delvrydaynumobscod As String
            Public kokusya_nm As String
            Public riyobin_nm As String
            Public leisure_kbn As String
            Public play_ymd As String
            Public play_hh As String
            Public club_honsu As String
            Public fukurosyuka_ymd As String
            Public okurijyo_place_kbn As String
            ''' <summary>
            ''' The saki_ block mirrors the moto_ block above: member id, PC id, login group and
            ''' user ids and names, zip, tel, jis and the three address parts. Here the member id is
            ''' spelled saki_com_member_id with an underscore, and the block ends with two
            ''' saki_okuri_inf_ fields that moto_ does not have.
            ''' </summary>
            Public saki_com_member_id As String
            Public saki_com_pc_id As String
            Public saki_login_group_id As String
            Public saki_login_user_id As String
            Public saki_login_group_nm As String
            Public saki_login_user_nm As String
            Public saki_zip As String
            Public saki_tel As String
            Public saki_jis As String
            Public saki_adr_banchi As String
            Public saki_adr_gou As String
            Public saki_adr_biru As String
            Public saki_okuri_inf_kbn As String
            Public saki_okuri_inf_mail_adr As String
            Public syuka_kibou_kbn As String
            Public syuka_ymd As String
            Public syuka_zon_kbn As String
            Public shiten_renkei_kbn As String
            Public daibiki_shinadai_kingaku As String
            Public daibiki_shinashohizei_kingaku As String
            Public daibiki_shinakazei_kingaku As String
            Public daibiki_shinainshizei_kingaku As String
            ''' <summary>
            ''' daibiki_shinasokin_amn and daibiki_shinasokin_kingaku share a stem, as do
            ''' matome_sokin_amn and matome_sokin_kingaku further down. They are separate columns,
            ''' and both are returned. Neither is computed from the other anywhere in this file.
            ''' </summary>
            Public daibiki_shinasokin_amn As String
            Public daibiki_shinasokin_kingaku As String
            Public hikikaekin_syuyaku_kbn As String
            Public daibiki_sokin_kbn As String
            ''' <summary>
            ''' unchin_amn through ryosyu_amn are amounts held as text. This file does no sums or
            ''' cross-checks between them, so any total a caller needs must be computed after
            ''' converting each value.
            ''' </summary>
            Public unchin_amn As String
            Public fukurounchin_amn As String
            Public kihonryokin_amn As String
            Public warimashi_amn As String
            Public sokutatsushitei_amn As String
            Public horei_amn As String
            Public waribiki_amn As String
            Public yuubinsyokei_amn As String
            Public kakitome_amn As String
            Public shizai_amn As String
            Public daibiki_hikikae_amn As String
            Public chosei_amn As String
            Public sonota_amn As String
            Public unchinshohizei_amn As String
            Public ryosyu_amn As String
            Public tomeoki_kikan As String
            Public zip_error_kbn As String
            Public comgyoshu_kbn As String
            Public kamotsushohin_cd As String
            Public tokushuyuso_kbn As String
            Public shiwake_no As String
            Public haiten_cd As String
            Public chakuunchin_cd As String
            Public shiharai_kbn As String
            Public tokuryokin_sbt As String
            Public ryokin_taikei_kbn As String
            Public ryokin_sizeorjyuryo As String
            Public ryokin_calc_kbn As String
            Public ryokin_calc_error_kbn As String
            Public shohizei_bear_kbn As String
            Public shohizei_calc_kbn As String
            Public hikikaekin_calc_sbt As String
            Public sashidashi_zip As String
            Public sashidashi_ken_jis As String
            Public sashidashi_shiku_jis As String
            Public chitai_kbn As String
            Public kofu_sbt As String
            Public kanyusya_nm As String
            Public furikae_account As String
            Public sogo_account As String
            Public matome_sokin_amn As String
            Public matome_sokin_kingaku As String
            Public matome_kakikomi_ymd As String
            Public matome_nyukin_ymd As String
            Public matome_keiri_ymd As String
            ''' <summary>
            ''' matome_kessai_sbt is the last column returned by the first SELECT method, and
            ''' torikomi_ymd on the next field is the first non-key column of the second. These two
            ''' fields therefore mark where a row is split between the two methods, and a field
            ''' added to this structure has to be added to the list on the matching side.
            ''' </summary>
            Public matome_kessai_sbt As String
            Public torikomi_ymd As String
            Public saki_renkeijushin_ymd As String
            Public syuyaku_ymd As String
            Public saki_renkeisoshin_ymd As String
            Public okuriprint_ymd As String
            Public hikaeprint_ymd As String
            Public yoyakumake_ymd As String
            Public khikiukemake_ymd As String
            Public unchincalc_ymd As String
            Public todoke_mailmake_ymd As String
            Public goirai_mailsoshin_ymd As String
            Public sashidashiprint_ymd As String
            Public juryosyoprint_ymd As String
            Public oguchifdmake_ymd As String
            Public okuripreprint_ymd As String
            Public khikiuke_sagyo_ymd As String
            Public haikan_sagyo_ymd As String
            Public jiko_sagyo_ymd As String
            Public daibikisokin_sagyo_ymd As String
            Public hai_statussyuyaku_cd As String
            Public hai_statusmeisai_cd As String
            Public syukkamotosaki_kbn As String
            Public input_kbn As String
            Public input_hojo_kbn As String
            Public unchin_siyo_kbn As String
            Public yumail_spsiyo_kbn As String
            ''' <summary>
            ''' The trans_ fields reuse stems that appear earlier, such as daibiki_shinadai_kingaku,
            ''' songaiyosyo_amn and shikii_jyuryo, under a trans_ prefix. They are separate columns
            ''' returned by the second method, and nothing in this file copies values between a
            ''' trans_ field and its unprefixed namesake.
            ''' </summary>
            Public trans_sokosu_suryo As String
            Public trans_fukusuko_suryo As String
            Public trans_daibiki_shinadai_kingaku As String
            Public trans_daibiki_shinashohizei_kingaku As String
            Public trans_kamotsu_amn As String
            Public trans_shohin_jyuryo As String
            Public trans_shikii_jyuryo As String
            Public trans_songaiyosyo_amn As String
            Public meisai_no As String
            Public shohin_cd As String
            Public shohin_nm As String
            Public shohin_suryo As String
            ''' <summary>
            ''' Unlike the shohin_ fields around it, shohin_jyuryo is not in any SELECT list in this
            ''' file. g and the second method both go straight from shohin_suryo to shohin_tanka.
            ''' </summary>
            Public shohin_jyuryo As String
            Public shohin_tanka As String
            Public shohin_kingaku As String
            Public shohin_biko01 As String
            Public shohin_biko02 As String
            Public shohin_biko03 As String
            Public shohin_biko04 As String
            Public shohin_biko05 As String
            Public shohin_biko06 As String
            Public shohin_biko07 As String
            Public shohin_biko08 As String
            Public shohin_biko09 As String
            Public shohin_biko10 As String
            ''' <summary>
            ''' tax_rate_kbn is declared after shohin_biko10 here, but g and the second method
            ''' select it after field_yobi10. Field order and column order therefore do not line up,
            ''' and copying between a DataRow and this structure must go by name, not by position.
            ''' </summary>
            Public tax_rate_kbn As String
            ''' <summary>
            ''' The seventeen grp_ fields, grp_moto_member through grp_free, are returned by g and
            ''' by the second method but not by the first.
            ''' </summary>
            Public grp_moto_member As String
            Public grp_saki_renkei As String
            Public grp_syuka As String
            Public grp_kanri As String
            Public grp_yubin_sbt As String
            Public grp_daibiki As String
            Public grp_leisure As String
            Public grp_todoke_group As String
            Public grp_todoke As String
            Public grp_goirai As String
            Public grp_kiji As String
            Public grp_set_shohin As String
            Public grp_shohin As String
            Public grp_body As String
            Public grp_haitatsushitei As String
            Public grp_unchin As String
            Public grp_free As String
            ''' <summary>
            ''' No SELECT in this file filters on del_kbn. Rows are returned whatever its value
            ''' unless the caller's argWhere adds a condition on it.
            ''' </summary>
            Public del_kbn As String
            ''' <summary>
            ''' toroku_ymd, koshin_ymd and the two koshin_login_ ids are ordinary selected columns.
            ''' This file only reads them and never writes them.
            ''' </summary>
            Public toroku_ymd As String
            Public koshin_ymd As String
            Public koshin_login_group_id As String
            Public koshin_login_user_id As String
            ' 20140820 ADD START
            Public field_yobi01 As String
            ''' <summary>
            ''' field_yobi01 to field_yobi10 are ten String fields that follow koshin_login_user_id.
            ''' g and the second method select them, and the first method does not.
            ''' </summary>
            Public field_yobi02 As String
            Public field_yobi03 As String
            Public field_yobi04 As String
            Public field_yobi05 As String
            Public field_yobi06 As String
            Public field_yobi07 As String
            Public field_yobi08 As String
            Public field_yobi09 As String
            Public field_yobi10 As String
            ' 20140820 ADD END

            '2015/03 ADD START
            Public cvs_hanbetsu_cd As String
            ''' <summary>
            ''' The cvs_ fields are the last columns in g and in the second method. A column added
            ''' after them needs its own leading comma in each list, the same as every other column
            ''' after the first.
            ''' </summary>
            Public cvs_gyosya_cd As String
            Public cvs_cvs_cd As String
            Public cvs_tenpo_cd As String
            '2015/03 ADD END

        End Structure
#End Region

        ''' <summary>
        ''' （マスターテーブル）を取得するSELECT文を返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>既定のWHERE句とFROM句が取得できます</remarks>
        Public Shared Function g() As String
            ' Returns a parenthesized subquery with the alias T070TplDpcPlnTrxCnf, for use inside
            ' the FROM clause of an outer query. It filters only by the table join, so the outer
            ' query must add any other conditions. Its key columns come out named com_member_id,
            ' com_pc_id and tpl_id, with no table prefix.
            Dim sql As New System.Text.StringBuilder
            ' The result begins with an opening parenthesis and has no FROM keyword. The caller
            ' must therefore place it where a table may stand, for example right after FROM or
            ' after a comma in a FROM list.
            sql.AppendLine(" (                   ")
            ' The column list combines the lists of the two SELECT methods, except
            ' daibiki_matome_kbn and jigyoshoshishobako_kbn, which only the first method returns.
            ' There is no DISTINCT, so a key that occurs more than once in either table gives more
            ' than one row through the alias.
            sql.AppendLine(" SELECT              ")

            ' The key columns are qualified because both tables carry them. Each unqualified
            ' column below must exist in only one of the two tables, or the subquery fails.
            sql.AppendLine("T070TplDpcPlnTrxCnf_1.com_member_id                      ")
            ' com_pc_id and tpl_id are taken from the _1 table. The join conditions make them
            ' equal to the _2 values, so either table's copy gives the same result.
            sql.AppendLine(",T070TplDpcPlnTrxCnf_1.com_pc_id                          ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_1.tpl_id                             ")
            ' From tpl_nm onward, columns are named without a table. The database resolves each
            ' one to whichever of the two tables has it, and the outer query sees these bare names
            ' through the alias.
            sql.AppendLine(",tpl_nm                             ")
            sql.AppendLine(",entry_type                         ")
            sql.AppendLine(",moto_commember_id                  ")
            sql.AppendLine(",moto_pc_id                         ")
            sql.AppendLine(",moto_login_group_id                ")
            sql.AppendLine(",moto_login_user_id                 ")
            sql.AppendLine(",moto_login_group_nm                ")
            sql.AppendLine(",moto_login_user_nm                 ")
            sql.AppendLine(",moto_zip                           ")
            sql.AppendLine(",moto_tel                           ")
            sql.AppendLine(",moto_jis                           ")
            sql.AppendLine(",moto_adr_banchi                    ")
            sql.AppendLine(",moto_adr_gou                       ")
            sql.AppendLine(",moto_adr_biru                      ")
            sql.AppendLine(",template_no                        ")
            sql.AppendLine(",todoke_group_cd                    ")
            sql.AppendLine(",syori_no                           ")
            sql.AppendLine(",okyakusama_kanri_no                ")
            sql.AppendLine(",tsuiseki_no                        ")
            sql.AppendLine(",daihyo_tsuiseki_no                 ")
            sql.AppendLine(",uketsuke_ymd                       ")
            sql.AppendLine(",haisoyoteidd_ymd                   ")
            sql.AppendLine(",haisoyoteitime_kbn                 ")
            sql.AppendLine(",hassou_ymd                         ")
            sql.AppendLine(",syukka_kigen_ymd                   ")
            sql.AppendLine(",tochaku_kigen_ymd                  ")
            sql.AppendLine(",yubin_sbt                          ")
            sql.AppendLine(",horei_sbt                          ")
            sql.AppendLine(",motochaku_sbt                      ")
            sql.AppendLine(",daibiki_sbt                        ")
            sql.AppendLine(",kakitome_security_sbt              ")
            sql.AppendLine(",haitatsu_zon_shiteiyubin_sbt       ")
            sql.AppendLine(",print_no                           ")
            sql.AppendLine(",todoke_kokyaku_key_cd              ")
            sql.AppendLine(",todoke_kokyaku_zip                 ")
            sql.AppendLine(",todoke_kokyaku_adr1                ")
            sql.AppendLine(",todoke_kokyaku_adr2                ")
            sql.AppendLine(",todoke_kokyaku_adr3                ")
            sql.AppendLine(",todoke_kokyaku1_nm                 ")
            sql.AppendLine(",todoke_kokyaku2_nm                 ")
            sql.AppendLine(",todoke_kokyakukana1_kn             ")
            sql.AppendLine(",todoke_kokyakukana2_kn             ")
            sql.AppendLine(",todoke_keisho_kbn                  ")
            sql.AppendLine(",todoke_kokyaku_tel                 ")
            sql.AppendLine(",todoke_mail1_adr                   ")
            sql.AppendLine(",todoke_mail1_sbt                   ")
            sql.AppendLine(",todoke_mail2_adr                   ")
            sql.AppendLine(",todoke_mail2_sbt                   ")
            sql.AppendLine(",todoke_kyokudome_kbn               ")
            sql.AppendLine(",todoke_kyokudome_zip               ")
            sql.AppendLine(",todoke_kyokudome_shiten_nm         ")
            sql.AppendLine(",todoke_kyokudome_adr               ")
            sql.AppendLine(",todoke_kyokudomemail_kbn           ")
            sql.AppendLine(",todoke_haitatsumail_kbn            ")
            sql.AppendLine(",todoke_saihaitatsumail_kbn         ")
            sql.AppendLine(",todoke_kokyaku_jis                 ")
            sql.AppendLine(",todoke_customerbar_cd              ")
            sql.AppendLine(",goirai_kokyaku_key_cd              ")
            sql.AppendLine(",goirai_riyo_doitsu_kbn             ")
            sql.AppendLine(",goirai_syuka_doitsu_kbn            ")
            sql.AppendLine(",goirai_kokyaku_zip                 ")
            sql.AppendLine(",goirai_kokyaku_adr1                ")
            sql.AppendLine(",goirai_kokyaku_adr2                ")
            sql.AppendLine(",goirai_kokyaku_adr3                ")
            sql.AppendLine(",goirai_kokyaku1_nm                 ")
            sql.AppendLine(",goirai_kokyaku2_nm                 ")
            sql.AppendLine(",goirai_kokyakukana1_kn             ")
            sql.AppendLine(",goirai_kokyakukana2_kn             ")
            sql.AppendLine(",goirai_keisho_kbn                  ")
            sql.AppendLine(",goirai_kokyaku_tel                 ")
            sql.AppendLine(",goirai_mail1_adr                   ")
            sql.AppendLine(",goirai_mail1_sbt                   ")
            sql.AppendLine(",goirai_mail2_adr                   ")
            sql.AppendLine(",goirai_mail2_sbt                   ")
            sql.AppendLine(",goirai_niokurishiji_kbn            ")
            sql.AppendLine(",goirai_todokemail_kbn              ")
            sql.AppendLine(",goirai_todokehagaki_kbn            ")
            sql.AppendLine(",goirai_kokyaku_jis                 ")
            sql.AppendLine(",goirai_customerbar_cd              ")
            sql.AppendLine(",goirai_mailriyo_kbn                ")
            sql.AppendLine(",syuka_kokyaku_key_cd               ")
            sql.AppendLine(",syuka_renkei_kbn                   ")
            sql.AppendLine(",lin_shop_cop_cd                    ")
            sql.AppendLine(",syuka_iraisaki_tensho_cd           ")
            sql.AppendLine(",lin_shop_nm                                      ")
            sql.AppendLine(",syuka_kokyaku_zip                  ")
            sql.AppendLine(",syuka_kokyaku_adr1                 ")
            sql.AppendLine(",syuka_kokyaku_adr2                 ")
            sql.AppendLine(",syuka_kokyaku_adr3                 ")
            sql.AppendLine(",syuka_kokyaku1_nm                  ")
            sql.AppendLine(",syuka_kokyaku2_nm                  ")
            sql.AppendLine(",syuka_kokyakukana1_kn              ")
            sql.AppendLine(",syuka_kokyakukana2_kn              ")
            sql.AppendLine(",syuka_keisho_kbn                   ")
            sql.AppendLine(",syuka_kokyaku_tel                  ")
            sql.AppendLine(",syuka_kokyaku_jis                  ")
            sql.AppendLine(",jyuchu_no                          ")
            sql.AppendLine(",waremono_kbn                       ")
            sql.AppendLine(",namamono_kbn                       ")
            sql.AppendLine(",binrui_kbn                         ")
            sql.AppendLine(",sakasama_ng_kbn                    ")
            sql.AppendLine(",shitadumi_ng_kbn                   ")
            sql.AppendLine(",size_kbn                           ")
            sql.AppendLine(",shohin_jyuryo_amn                  ")
            sql.AppendLine(",shikii_jyuryo                      ")
            sql.AppendLine(",over_25kg_kbn                      ")
            sql.AppendLine(",nimotsu_amn                        ")
            sql.AppendLine(",songaiyosyo_amn                    ")
            sql.AppendLine(",haitatsushitei_sbt                 ")
            sql.AppendLine(",haitatsushitei_ymd                 ")
            sql.AppendLine(",haitatsushitei_yobi_sbt            ")
            sql.AppendLine(",haitatsushitei_zon_kbn             ")
            sql.AppendLine(",sashidashi_kbn                     ")
            sql.AppendLine(",yupack_oufukuwari_kbn              ")
            sql.AppendLine(",yupack_suryowari_kbn               ")
            sql.AppendLine(",yupack_fukusuwari_kbn              ")
            sql.AppendLine(",yupack_doitsuwari_kbn              ")
            sql.AppendLine(",yupack_seisakuwari_kbn             ")
            sql.AppendLine(",setshohin_cd                       ")
            sql.AppendLine(",setshohin_kbn                      ")
            sql.AppendLine(",sou_kosu                           ")
            sql.AppendLine(",yuso_kosu                          ")
            sql.AppendLine(",kiji1_nm                           ")
            sql.AppendLine(",kiji2_nm                           ")
            sql.AppendLine(",free_biko01                        ")
            sql.AppendLine(",free_biko02                        ")
            sql.AppendLine(",free_biko03                        ")
            sql.AppendLine(",free_biko04                        ")
            sql.AppendLine(",free_biko05                        ")
            sql.AppendLine(",free_biko06                        ")
            sql.AppendLine(",free_biko07                        ")
            sql.AppendLine(",free_biko08                        ")
            sql.AppendLine(",free_biko09                        ")
            sql.AppendLine(",free_biko10                        ")
            sql.AppendLine(",kukoriyo_kbn                       ")
            sql.AppendLine(",kuko_delvrydaynumutlmapIds         ")
            sql.AppendLine(",kuko_delvrydaynumpslnum            ")
            sql.AppendLine(",kuko_delvrydaynumobscod            ")
            sql.AppendLine(",kokusya_nm                         ")
            sql.AppendLine(",riyobin_nm                         ")
            sql.AppendLine(",leisure_kbn                        ")
            sql.AppendLine(",play_ymd                           ")
            sql.AppendLine(",play_hh                            ")
            sql.AppendLine(",club_honsu                         ")
            sql.AppendLine(",fukurosyuka_ymd                    ")
            sql.AppendLine(",okurijyo_place_kbn                 ")
            sql.AppendLine(",saki_com_member_id                 ")
            sql.AppendLine(",saki_com_pc_id                     ")
            sql.AppendLine(",saki_login_group_id                ")
            sql.AppendLine(",saki_login_user_id                 ")
            sql.AppendLine(",saki_login_group_nm                ")
            sql.AppendLine(",saki_login_user_nm                 ")
            sql.AppendLine(",saki_zip                           ")
            sql.AppendLine(",saki_tel                           ")
            sql.AppendLine(",saki_jis                           ")
            sql.AppendLine(",saki_adr_banchi                    ")
            sql.AppendLine(",saki_adr_gou                       ")
            sql.AppendLine(",saki_adr_biru                      ")
            sql.AppendLine(",saki_okuri_inf_kbn                 ")
            sql.AppendLine(",saki_okuri_inf_mail_adr            ")
            sql.AppendLine(",syuka_kibou_kbn                      ")
            sql.AppendLine(",syuka_ymd                          ")
            sql.AppendLine(",syuka_zon_kbn                      ")
            sql.AppendLine(",shiten_renkei_kbn                  ")
            sql.AppendLine(",daibiki_shinadai_kingaku           ")
            sql.AppendLine(",daibiki_shinashohizei_kingaku      ")
            sql.AppendLine(",daibiki_shinakazei_kingaku         ")
            sql.AppendLine(",daibiki_shinainshizei_kingaku      ")
            sql.AppendLine(",daibiki_shinasokin_amn             ")
            sql.AppendLine(",daibiki_shinasokin_kingaku         ")
            sql.AppendLine(",hikikaekin_syuyaku_kbn             ")
            sql.AppendLine(",daibiki_sokin_kbn                  ")
            sql.AppendLine(",unchin_amn                         ")
            sql.AppendLine(",fukurounchin_amn                   ")
            sql.AppendLine(",kihonryokin_amn                    ")
            sql.AppendLine(",warimashi_amn                      ")
            sql.AppendLine(",sokutatsushitei_amn                ")
            sql.AppendLine(",horei_amn                          ")
            sql.AppendLine(",waribiki_amn                       ")
            sql.AppendLine(",yuubinsyokei_amn                   ")
            sql.AppendLine(",kakitome_amn                       ")
            sql.AppendLine(",shizai_amn                         ")
            sql.AppendLine(",daibiki_hikikae_amn                ")
            sql.AppendLine(",chosei_amn                         ")
            sql.AppendLine(",sonota_amn                         ")
            sql.AppendLine(",unchinshohizei_amn                 ")
            sql.AppendLine(",ryosyu_amn                         ")
            sql.AppendLine(",tomeoki_kikan                      ")
            sql.AppendLine(",zip_error_kbn                      ")
            sql.AppendLine(",comgyoshu_kbn                      ")
            sql.AppendLine(",kamotsushohin_cd                   ")
            sql.AppendLine(",tokushuyuso_kbn                    ")
            sql.AppendLine(",shiwake_no                         ")
            sql.AppendLine(",haiten_cd                          ")
            sql.AppendLine(",chakuunchin_cd                     ")
            sql.AppendLine(",shiharai_kbn                       ")
            sql.AppendLine(",tokuryokin_sbt                     ")
            sql.AppendLine(",ryokin_taikei_kbn                  ")
            sql.AppendLine(",ryokin_sizeorjyuryo                ")
            sql.AppendLine(",ryokin_calc_kbn                    ")
            sql.AppendLine(",ryokin_calc_error_kbn              ")
            sql.AppendLine(",shohizei_bear_kbn                  ")
            sql.AppendLine(",shohizei_calc_kbn                  ")
            sql.AppendLine(",hikikaekin_calc_sbt                ")
            sql.AppendLine(",sashidashi_zip                     ")
            sql.AppendLine(",sashidashi_ken_jis                 ")
            sql.AppendLine(",sashidashi_shiku_jis               ")
            sql.AppendLine(",chitai_kbn                         ")
            sql.AppendLine(",kofu_sbt                           ")
            sql.AppendLine(",kanyusya_nm                        ")
            sql.AppendLine(",furikae_account                    ")
            sql.AppendLine(",sogo_account                       ")
            sql.AppendLine(",matome_sokin_amn                   ")
            sql.AppendLine(",matome_sokin_kingaku               ")
            sql.AppendLine(",matome_kakikomi_ymd                ")
            sql.AppendLine(",matome_nyukin_ymd                  ")
            sql.AppendLine(",matome_keiri_ymd                   ")
            sql.AppendLine(",matome_kessai_sbt                  ")
            sql.AppendLine(",torikomi_ymd                       ")
            sql.AppendLine(",saki_renkeijushin_ymd              ")
            sql.AppendLine(",syuyaku_ymd                        ")
            sql.AppendLine(",saki_renkeisoshin_ymd              ")
            sql.AppendLine(",okuriprint_ymd                     ")
            sql.AppendLine(",hikaeprint_ymd                     ")
            sql.AppendLine(",yoyakumake_ymd                     ")
            sql.AppendLine(",khikiukemake_ymd                   ")
            sql.AppendLine(",unchincalc_ymd                     ")
            sql.AppendLine(",todoke_mailmake_ymd                ")
            sql.AppendLine(",goirai_mailsoshin_ymd              ")
            sql.AppendLine(",sashidashiprint_ymd                ")
            sql.AppendLine(",juryosyoprint_ymd                  ")
            sql.AppendLine(",oguchifdmake_ymd                   ")
            sql.AppendLine(",okuripreprint_ymd                  ")
            sql.AppendLine(",khikiuke_sagyo_ymd                 ")
            sql.AppendLine(",haikan_sagyo_ymd                   ")
            sql.AppendLine(",jiko_sagyo_ymd                     ")
            sql.AppendLine(",daibikisokin_sagyo_ymd             ")
            sql.AppendLine(",hai_statussyuyaku_cd               ")
            sql.AppendLine(",hai_statusmeisai_cd                ")
            sql.AppendLine(",syukkamotosaki_kbn                 ")
            sql.AppendLine(",input_kbn                          ")
            sql.AppendLine(",input_hojo_kbn                     ")
            sql.AppendLine(",unchin_siyo_kbn                    ")
            sql.AppendLine(",yumail_spsiyo_kbn                  ")
            sql.AppendLine(",trans_sokosu_suryo                 ")
            sql.AppendLine(",trans_fukusuko_suryo               ")
            sql.AppendLine(",trans_daibiki_shinadai_kingaku     ")
            sql.AppendLine(",trans_daibiki_shinashohizei_kingaku")
            sql.AppendLine(",trans_kamotsu_amn                  ")
            sql.AppendLine(",trans_shohin_jyuryo                ")
            sql.AppendLine(",trans_shikii_jyuryo                ")
            sql.AppendLine(",trans_songaiyosyo_amn              ")
            sql.AppendLine(",meisai_no                          ")
            sql.AppendLine(",shohin_cd                          ")
            sql.AppendLine(",shohin_nm                          ")
            sql.AppendLine(",shohin_suryo                       ")
            sql.AppendLine(",shohin_tanka                       ")
            sql.AppendLine(",shohin_kingaku                     ")
            sql.AppendLine(",shohin_biko01                      ")
            sql.AppendLine(",shohin_biko02                      ")
            sql.AppendLine(",shohin_biko03                      ")
            sql.AppendLine(",shohin_biko04                      ")
            sql.AppendLine(",shohin_biko05                      ")
            sql.AppendLine(",shohin_biko06                      ")
            sql.AppendLine(",shohin_biko07                      ")
            sql.AppendLine(",shohin_biko08                      ")
            sql.AppendLine(",shohin_biko09                      ")
            sql.AppendLine(",shohin_biko10                      ")
            sql.AppendLine(",grp_moto_member                    ")
            sql.AppendLine(",grp_saki_renkei                    ")
            sql.AppendLine(",grp_syuka                          ")
            sql.AppendLine(",grp_kanri                          ")
            sql.AppendLine(",grp_yubin_sbt                      ")
            sql.AppendLine(",grp_daibiki                        ")
            sql.AppendLine(",grp_leisure                        ")
            sql.AppendLine(",grp_todoke_group                   ")
            sql.AppendLine(",grp_todoke                         ")
            sql.AppendLine(",grp_goirai                         ")
            sql.AppendLine(",grp_kiji                           ")
            sql.AppendLine(",grp_set_shohin                     ")
            sql.AppendLine(",grp_shohin                         ")
            sql.AppendLine(",grp_body                           ")
            sql.AppendLine(",grp_haitatsushitei                 ")
            sql.AppendLine(",grp_unchin                         ")
            sql.AppendLine(",grp_free                           ")
            ' del_kbn is returned as a column but not used as a filter. Any condition on it has to
            ' be written in the outer query against the alias.
            sql.AppendLine(",del_kbn                            ")
            sql.AppendLine(",toroku_ymd                         ")
            sql.AppendLine(",koshin_ymd                         ")
            sql.AppendLine(",koshin_login_group_id              ")
            sql.AppendLine(",koshin_login_user_id               ")
            ' 20140820 ADD START
            sql.AppendLine(",field_yobi01                        ")
            sql.AppendLine(",field_yobi02                        ")
            sql.AppendLine(",field_yobi03                        ")
            sql.AppendLine(",field_yobi04                        ")
            sql.AppendLine(",field_yobi05                        ")
            sql.AppendLine(",field_yobi06                        ")
            sql.AppendLine(",field_yobi07                        ")
            sql.AppendLine(",field_yobi08                        ")
            sql.AppendLine(",field_yobi09                        ")
            sql.AppendLine(",field_yobi10                        ")
            ' 20140820 ADD END
            sql.AppendLine(",tax_rate_kbn                        ")

            '2015/03 ADD START
            sql.AppendLine(",cvs_hanbetsu_cd       ")
            sql.AppendLine(",cvs_gyosya_cd       ")
            sql.AppendLine(",cvs_cvs_cd       ")
            sql.AppendLine(",cvs_tenpo_cd       ")
            '2015/03 ADD END

            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070TplDpcPlnTrxCnf_1  ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_2  ")
            sql.AppendLine(" WHERE               ")
            ' This is always true, so each join condition can start with AND.
            sql.AppendLine(" 1=1                 ")
            ' Together with the comma-separated tables, these three equalities form an inner join
            ' on the whole key. Templates missing from either table are left out.
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.com_member_id = T070TplDpcPlnTrxCnf_2.com_member_id ")
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.com_pc_id = T070TplDpcPlnTrxCnf_2.com_pc_id ")
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.tpl_id = T070TplDpcPlnTrxCnf_2.tpl_id ")
            ' The outer query names these columns through this alias, for example
            ' T070TplDpcPlnTrxCnf.tpl_id. Any outer SQL that uses the alias must change if the
            ' alias does.
            sql.AppendLine(" ) AS T070TplDpcPlnTrxCnf ")
            ' Each AppendLine ends its piece with a line break. The returned text therefore spans
            ' many lines and ends with a break after the alias, and the padding spaces inside the
            ' quoted pieces have no effect on the SQL.
            Return sql.ToString
        End Function

#Region "select"
        ''' <summary>
        ''' DataTableを返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070TplDpcPlnTrxCnf1(ByVal dAccess As DataAccess, ByVal argWhere As String, ByVal argFrom As String) As DataTable
            ' Reads the joined template rows with the key and the columns from tpl_nm through
            ' matome_kessai_sbt. argFrom and argWhere extend the fixed FROM and WHERE. It returns
            ' an empty DataTable when nothing matches, and query errors reach the caller.
            Dim dt As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sql As New System.Text.StringBuilder

            ' There is no DISTINCT and no ORDER BY. Each pair of matching rows from the two tables
            ' gives one result row, so a key with two rows in the first table and three in the
            ' second returns six rows with the same primary_key. Row order is whatever the
            ' database produces.
            sql.AppendLine(" SELECT              ")

            ' The key columns are qualified because both tables carry them, and an unqualified
            ' name would be ambiguous. Every other column listed here must exist in only one of
            ' the two tables, or the statement fails.
            sql.AppendLine("T070TplDpcPlnTrxCnf_1.com_member_id                      ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_1.com_pc_id                          ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_1.tpl_id                             ")
            sql.AppendLine(",tpl_nm                                               ")
            sql.AppendLine(",entry_type                                           ")
            sql.AppendLine(",moto_commember_id                                    ")
            sql.AppendLine(",moto_pc_id                                           ")
            sql.AppendLine(",moto_login_group_id                                  ")
            sql.AppendLine(",moto_login_user_id                                   ")
            sql.AppendLine(",moto_login_group_nm                                  ")
            sql.AppendLine(",moto_login_user_nm                                   ")
            sql.AppendLine(",moto_zip                                             ")
            sql.AppendLine(",moto_tel                                             ")
            sql.AppendLine(",moto_jis                                             ")
            sql.AppendLine(",moto_adr_banchi                                      ")
            sql.AppendLine(",moto_adr_gou                                         ")
            sql.AppendLine(",moto_adr_biru                                        ")
            sql.AppendLine(",template_no                                          ")
            sql.AppendLine(",todoke_group_cd                                      ")
            sql.AppendLine(",syori_no                                             ")
            sql.AppendLine(",okyakusama_kanri_no                                  ")
            sql.AppendLine(",tsuiseki_no                                          ")
            sql.AppendLine(",daihyo_tsuiseki_no                                   ")
            sql.AppendLine(",uketsuke_ymd                                         ")
            sql.AppendLine(",haisoyoteidd_ymd                                     ")
            sql.AppendLine(",haisoyoteitime_kbn                                   ")
            sql.AppendLine(",hassou_ymd                                           ")
            sql.AppendLine(",syukka_kigen_ymd                                     ")
            sql.AppendLine(",tochaku_kigen_ymd                                    ")
            sql.AppendLine(",yubin_sbt                                            ")
            sql.AppendLine(",horei_sbt                                            ")
            sql.AppendLine(",motochaku_sbt                                        ")
            sql.AppendLine(",daibiki_sbt                                          ")
            sql.AppendLine(",kakitome_security_sbt                                ")
            sql.AppendLine(",haitatsu_zon_shiteiyubin_sbt                         ")
            sql.AppendLine(",print_no                                             ")
            sql.AppendLine(",todoke_kokyaku_key_cd                                ")
            sql.AppendLine(",todoke_kokyaku_zip                                   ")
            sql.AppendLine(",todoke_kokyaku_adr1                                  ")
            sql.AppendLine(",todoke_kokyaku_adr2                                  ")
            sql.AppendLine(",todoke_kokyaku_adr3                                  ")
            sql.AppendLine(",todoke_kokyaku1_nm                                   ")
            sql.AppendLine(",todoke_kokyaku2_nm                                   ")
            sql.AppendLine(",todoke_kokyakukana1_kn                               ")
            sql.AppendLine(",todoke_kokyakukana2_kn                               ")
            sql.AppendLine(",todoke_keisho_kbn                                    ")
            sql.AppendLine(",todoke_kokyaku_tel                                   ")
            sql.AppendLine(",todoke_mail1_adr                                     ")
            sql.AppendLine(",todoke_mail1_sbt                                     ")
            sql.AppendLine(",todoke_mail2_adr                                     ")
            sql.AppendLine(",todoke_mail2_sbt                                     ")
            sql.AppendLine(",todoke_kyokudome_kbn                                 ")
            sql.AppendLine(",todoke_kyokudome_zip                                 ")
            sql.AppendLine(",todoke_kyokudome_shiten_nm                           ")
            sql.AppendLine(",todoke_kyokudome_adr                                 ")
            sql.AppendLine(",todoke_kyokudomemail_kbn                             ")
            sql.AppendLine(",todoke_haitatsumail_kbn                              ")
            sql.AppendLine(",todoke_saihaitatsumail_kbn                           ")
            sql.AppendLine(",todoke_kokyaku_jis                                   ")
            sql.AppendLine(",todoke_customerbar_cd                                ")
            sql.AppendLine(",goirai_kokyaku_key_cd                                ")
            sql.AppendLine(",goirai_riyo_doitsu_kbn                               ")
            sql.AppendLine(",goirai_syuka_doitsu_kbn                              ")
            sql.AppendLine(",goirai_kokyaku_zip                                   ")
            sql.AppendLine(",goirai_kokyaku_adr1                                  ")
            sql.AppendLine(",goirai_kokyaku_adr2                                  ")
            sql.AppendLine(",goirai_kokyaku_adr3                                  ")
            sql.AppendLine(",goirai_kokyaku1_nm                                   ")
            sql.AppendLine(",goirai_kokyaku2_nm                                   ")
            sql.AppendLine(",goirai_kokyakukana1_kn                               ")
            sql.AppendLine(",goirai_kokyakukana2_kn                               ")
            sql.AppendLine(",goirai_keisho_kbn                                    ")
            sql.AppendLine(",goirai_kokyaku_tel                                   ")
            sql.AppendLine(",goirai_mail1_adr                                     ")
            sql.AppendLine(",goirai_mail1_sbt                                     ")
            sql.AppendLine(",goirai_mail2_adr                                     ")
            sql.AppendLine(",goirai_mail2_sbt                                     ")
            sql.AppendLine(",goirai_niokurishiji_kbn                              ")
            sql.AppendLine(",goirai_todokemail_kbn                                ")
            sql.AppendLine(",goirai_todokehagaki_kbn                              ")
            sql.AppendLine(",goirai_kokyaku_jis                                   ")
            sql.AppendLine(",goirai_customerbar_cd                                ")
            sql.AppendLine(",goirai_mailriyo_kbn                                  ")
            sql.AppendLine(",syuka_kokyaku_key_cd                                 ")
            sql.AppendLine(",syuka_renkei_kbn                                     ")
            sql.AppendLine(",lin_shop_cop_cd                                      ")
            sql.AppendLine(",syuka_iraisaki_tensho_cd                             ")
            sql.AppendLine(",lin_shop_nm                                          ")
            sql.AppendLine(",syuka_kokyaku_zip                                    ")
            sql.AppendLine(",syuka_kokyaku_adr1                                   ")
            sql.AppendLine(",syuka_kokyaku_adr2                                   ")
            sql.AppendLine(",syuka_kokyaku_adr3                                   ")
            sql.AppendLine(",syuka_kokyaku1_nm                                    ")
            sql.AppendLine(",syuka_kokyaku2_nm                                    ")
            sql.AppendLine(",syuka_kokyakukana1_kn                                ")
            sql.AppendLine(",syuka_kokyakukana2_kn                                ")
            sql.AppendLine(",syuka_keisho_kbn                                     ")
            sql.AppendLine(",syuka_kokyaku_tel                                    ")
            sql.AppendLine(",syuka_kokyaku_jis                                    ")
            sql.AppendLine(",jyuchu_no                                            ")
            sql.AppendLine(",waremono_kbn                                         ")
            sql.AppendLine(",namamono_kbn                                         ")
            sql.AppendLine(",binrui_kbn                                           ")
            sql.AppendLine(",sakasama_ng_kbn                                      ")
            sql.AppendLine(",shitadumi_ng_kbn                                     ")
            sql.AppendLine(",size_kbn                                             ")
            sql.AppendLine(",shohin_jyuryo_amn                                    ")
            sql.AppendLine(",shikii_jyuryo                                        ")
            sql.AppendLine(",over_25kg_kbn                                        ")
            sql.AppendLine(",nimotsu_amn                                          ")
            sql.AppendLine(",songaiyosyo_amn                                      ")
            sql.AppendLine(",haitatsushitei_sbt                                   ")
            sql.AppendLine(",haitatsushitei_ymd                                   ")
            sql.AppendLine(",haitatsushitei_yobi_sbt                              ")
            sql.AppendLine(",haitatsushitei_zon_kbn                               ")
            sql.AppendLine(",sashidashi_kbn                                       ")
            sql.AppendLine(",yupack_oufukuwari_kbn                                ")
            sql.AppendLine(",yupack_suryowari_kbn                                 ")
            sql.AppendLine(",yupack_fukusuwari_kbn                                ")
            sql.AppendLine(",yupack_doitsuwari_kbn                                ")
            sql.AppendLine(",yupack_seisakuwari_kbn                               ")
            sql.AppendLine(",setshohin_cd                                         ")
            sql.AppendLine(",setshohin_kbn                                        ")
            sql.AppendLine(",sou_kosu                                             ")
            sql.AppendLine(",yuso_kosu                                            ")
            sql.AppendLine(",kiji1_nm                                             ")
            sql.AppendLine(",kiji2_nm                                             ")
            sql.AppendLine(",free_biko01                                          ")
            sql.AppendLine(",free_biko02                                          ")
            sql.AppendLine(",free_biko03                                          ")
            sql.AppendLine(",free_biko04                                          ")
            sql.AppendLine(",free_biko05                                          ")
            sql.AppendLine(",free_biko06                                          ")
            sql.AppendLine(",free_biko07                                          ")
            sql.AppendLine(",free_biko08                                          ")
            sql.AppendLine(",free_biko09                                          ")
            sql.AppendLine(",free_biko10                                          ")
            sql.AppendLine(",kukoriyo_kbn                                         ")
            sql.AppendLine(",kuko_delvrydaynumutlmapIds                           ")
            sql.AppendLine(",kuko_delvrydaynumpslnum                              ")
            sql.AppendLine(",kuko_delvrydaynumobscod                              ")
            sql.AppendLine(",kokusya_nm                                           ")
            sql.AppendLine(",riyobin_nm                                           ")
            sql.AppendLine(",leisure_kbn                                          ")
            sql.AppendLine(",play_ymd                                             ")
            sql.AppendLine(",play_hh                                              ")
            sql.AppendLine(",club_honsu                                           ")
            sql.AppendLine(",fukurosyuka_ymd                                      ")
            sql.AppendLine(",okurijyo_place_kbn                                   ")
            sql.AppendLine(",saki_com_member_id                                   ")
            sql.AppendLine(",saki_com_pc_id                                       ")
            sql.AppendLine(",saki_login_group_id                                  ")
            sql.AppendLine(",saki_login_user_id                                   ")
            sql.AppendLine(",saki_login_group_nm                                  ")
            sql.AppendLine(",saki_login_user_nm                                   ")
            sql.AppendLine(",saki_zip                                             ")
            sql.AppendLine(",saki_tel                                             ")
            sql.AppendLine(",saki_jis                                             ")
            sql.AppendLine(",saki_adr_banchi                                      ")
            sql.AppendLine(",saki_adr_gou                                         ")
            sql.AppendLine(",saki_adr_biru                                        ")
            sql.AppendLine(",saki_okuri_inf_kbn                                   ")
            sql.AppendLine(",saki_okuri_inf_mail_adr                              ")
            sql.AppendLine(",syuka_kibou_kbn                                      ")
            sql.AppendLine(",syuka_ymd                                            ")
            sql.AppendLine(",syuka_zon_kbn                                        ")
            sql.AppendLine(",shiten_renkei_kbn                                    ")
            sql.AppendLine(",daibiki_shinadai_kingaku                             ")
            sql.AppendLine(",daibiki_shinashohizei_kingaku                        ")
            sql.AppendLine(",daibiki_shinakazei_kingaku                           ")
            sql.AppendLine(",daibiki_shinainshizei_kingaku                        ")
            sql.AppendLine(",daibiki_shinasokin_amn                               ")
            sql.AppendLine(",daibiki_shinasokin_kingaku                           ")
            sql.AppendLine(",hikikaekin_syuyaku_kbn                               ")
            ' daibiki_matome_kbn is returned only by this method. g leaves it out and SettingRow
            ' has no field for it, so the value is reachable only through this DataTable, and
            ' adding or removing it changes no other result.
            sql.AppendLine(",daibiki_matome_kbn                                   ")
            sql.AppendLine(",daibiki_sokin_kbn                                    ")
            sql.AppendLine(",unchin_amn                                           ")
            sql.AppendLine(",fukurounchin_amn                                     ")
            sql.AppendLine(",kihonryokin_amn                                      ")
            sql.AppendLine(",warimashi_amn                                        ")
            sql.AppendLine(",sokutatsushitei_amn                                  ")
            sql.AppendLine(",horei_amn                                            ")
            sql.AppendLine(",waribiki_amn                                         ")
            sql.AppendLine(",yuubinsyokei_amn                                     ")
            sql.AppendLine(",kakitome_amn                                         ")
            sql.AppendLine(",shizai_amn                                           ")
            sql.AppendLine(",daibiki_hikikae_amn                                  ")
            sql.AppendLine(",chosei_amn                                           ")
            sql.AppendLine(",sonota_amn                                           ")
            sql.AppendLine(",unchinshohizei_amn                                   ")
            sql.AppendLine(",ryosyu_amn                                           ")
            sql.AppendLine(",tomeoki_kikan                                        ")
            sql.AppendLine(",zip_error_kbn                                        ")
            sql.AppendLine(",comgyoshu_kbn                                        ")
            sql.AppendLine(",kamotsushohin_cd                                     ")
            sql.AppendLine(",tokushuyuso_kbn                                      ")
            sql.AppendLine(",shiwake_no                                           ")
            sql.AppendLine(",haiten_cd                                            ")
            ' jigyoshoshishobako_kbn, like daibiki_matome_kbn above, is selected only here.
            ' Neither g nor SettingRow includes it.
            sql.AppendLine(",jigyoshoshishobako_kbn                               ")
            sql.AppendLine(",chakuunchin_cd                                       ")
            sql.AppendLine(",shiharai_kbn                                         ")
            sql.AppendLine(",tokuryokin_sbt                                       ")
            sql.AppendLine(",ryokin_taikei_kbn                                    ")
            sql.AppendLine(",ryokin_sizeorjyuryo                                  ")
            sql.AppendLine(",ryokin_calc_kbn                                      ")
            sql.AppendLine(",ryokin_calc_error_kbn                                ")
            sql.AppendLine(",shohizei_bear_kbn                                    ")
            sql.AppendLine(",shohizei_calc_kbn                                    ")
            sql.AppendLine(",hikikaekin_calc_sbt                                  ")
            sql.AppendLine(",sashidashi_zip                                       ")
            sql.AppendLine(",sashidashi_ken_jis                                   ")
            sql.AppendLine(",sashidashi_shiku_jis                                 ")
            sql.AppendLine(",chitai_kbn                                           ")
            sql.AppendLine(",kofu_sbt                                             ")
            sql.AppendLine(",kanyusya_nm                                          ")
            sql.AppendLine(",furikae_account                                      ")
            sql.AppendLine(",sogo_account                                         ")
            sql.AppendLine(",matome_sokin_amn                                     ")
            sql.AppendLine(",matome_sokin_kingaku                                 ")
            sql.AppendLine(",matome_kakikomi_ymd                                  ")
            sql.AppendLine(",matome_nyukin_ymd                                    ")
            sql.AppendLine(",matome_keiri_ymd                                     ")
            ' This is the last selected column, and the next appended line is FROM. A column added
            ' here needs the same leading comma as the others.
            sql.AppendLine(",matome_kessai_sbt                                    ")


            ' The two tables have no aliases, so argWhere and argFrom refer to their columns as
            ' T070TplDpcPlnTrxCnf_1.name or T070TplDpcPlnTrxCnf_2.name. A bare name works only
            ' when it is unique across every table in the FROM.
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070TplDpcPlnTrxCnf_1  ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_2  ")
            ' argFrom goes into the SQL text exactly as given, right after the two table names and
            ' before WHERE. No comma is added, so a non-empty value must start with a comma or a
            ' JOIN.
            sql.AppendLine(argFrom)
            sql.AppendLine(" WHERE               ")
            ' This is always true, so every following condition, argWhere included, can start with
            ' AND.
            sql.AppendLine(" 1=1                 ")
            ' The comma-separated tables plus these three equalities act as an inner join on the
            ' full composite key. A template present in only one of the two tables is not
            ' returned. Dropping any one condition pairs rows across templates that share the
            ' other two key parts.
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.com_member_id = T070TplDpcPlnTrxCnf_2.com_member_id ")
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.com_pc_id = T070TplDpcPlnTrxCnf_2.com_pc_id ")
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.tpl_id = T070TplDpcPlnTrxCnf_2.tpl_id ")

            ' argWhere goes in exactly as given, after the three join conditions, so a non-empty
            ' value must start with AND. An empty string still leaves a valid statement. A leading
            ' OR would group with the whole AND chain before it, because AND binds tighter than
            ' OR, and rows would no longer need matching keys.
            sql.AppendLine(argWhere)


            ' The prepare and the Fill both run inside this Try, so a failure in either one passes
            ' through the Catch and the Finally below.
            Try
                ' The query is created inside Try, so if this call fails, query stays Nothing and
                ' the Finally check skips Dispose.
                query = dAccess.CreatePreparedQuery(sql.ToString)
                ' The table is returned whatever Fill reports. The count only decides whether the
                ' key column is built.
                If query.Fill(dt) > 0 Then
                    ' The column is added only when at least one row came back. An empty result
                    ' therefore has no primary_key column, and callers must check for it before
                    ' reading it. A column added without a type is a String column.
                    dt.Columns.Add("primary_key")
                    ' Only field values change inside the loop, and no rows are added or removed,
                    ' so the For Each over dt.Rows is not disturbed. Each row starts with DBNull
                    ' in the new column until the first assignment.
                    For Each dr As DataRow In dt.Rows
                        ' The key is member id, PC id and template id joined with no separator.
                        ' For example, "M01", "PC2" and "T3" give "M01PC2T3". A DBNull part
                        ' becomes an empty string through ToString.
                        dr("primary_key") = dr("com_member_id").ToString
                        ' This line and the next apply += to an Object. The first assignment
                        ' stored a String in the String column, so the late-bound + joins text
                        ' rather than adding numbers, even for digit-only ids: for example, "1"
                        ' then "2" gives "12", not 3.
                        dr("primary_key") += dr("com_pc_id").ToString
                        ' The three parts are joined with no separator, so different keys can give
                        ' the same text. For example, "AB", "C", "D" and "A", "BC", "D" both give
                        ' "ABCD". Whether this can happen depends on the lengths of the stored
                        ' ids.
                        dr("primary_key") += dr("tpl_id").ToString
                    Next
                End If
            Catch ex As Exception
                ' The caught exception object is thrown again as is. The Finally block disposes
                ' the query before it leaves this method, so callers get the same exception the
                ' data layer raised and no table.
                Throw ex
            Finally
                ' This runs on success and on failure, so the query is released before the table
                ' is returned or the exception leaves.
                If query IsNot Nothing Then
                    ' Dispose runs at most once per call, whether Fill succeeded or not. The
                    ' DataTable stays in use and is returned after the query is released.
                    query.Dispose()
                End If
            End Try
            ' This line is reached only when no exception escaped. The table holds the joined
            ' rows, and when there is at least one row, primary_key is its last column, because
            ' Columns.Add appends to the end.
            Return dt

        End Function

        ''' <summary>
        ''' DataTableを返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070TplDpcPlnTrxCnf2(ByVal dAccess As DataAccess, ByVal argWhere As String, ByVal argFrom As String) As DataTable
            ' Same shape as GetT070TplDpcPlnTrxCnf1, but returns the key plus the columns from
            ' torikomi_ymd onward. Both results carry com_member_id, com_pc_id, tpl_id and the
            ' same primary_key, so a row here can be matched to its row from the other method.
            Dim dt As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sql As New System.Text.StringBuilder

            ' There is no DISTINCT or ORDER BY here either, so duplicate keys in either table
            ' multiply rows as in the first method, and row order is not fixed. Rows from the two
            ' methods for the same key can be paired only through primary_key or the key columns,
            ' not by position.
            sql.AppendLine(" SELECT              ")

            ' The key columns are qualified because both tables carry them. Every other column
            ' listed must exist in only one of the two tables.
            sql.AppendLine("T070TplDpcPlnTrxCnf_1.com_member_id                      ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_1.com_pc_id                          ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_1.tpl_id                             ")
            ' The non-key columns start at torikomi_ymd, where the first method's list stops.
            ' Between them, the two methods cover every column of g, plus the two that only the
            ' first method selects.
            sql.AppendLine(",torikomi_ymd                          ")
            sql.AppendLine(",saki_renkeijushin_ymd                 ")
            sql.AppendLine(",syuyaku_ymd                           ")
            sql.AppendLine(",saki_renkeisoshin_ymd                 ")
            sql.AppendLine(",okuriprint_ymd                        ")
            sql.AppendLine(",hikaeprint_ymd                        ")
            sql.AppendLine(",yoyakumake_ymd                        ")
            sql.AppendLine(",khikiukemake_ymd                      ")
            sql.AppendLine(",unchincalc_ymd                        ")
            sql.AppendLine(",todoke_mailmake_ymd                   ")
            sql.AppendLine(",goirai_mailsoshin_ymd                 ")
            sql.AppendLine(",sashidashiprint_ymd                   ")
            sql.AppendLine(",juryosyoprint_ymd                     ")
            sql.AppendLine(",oguchifdmake_ymd                      ")
            sql.AppendLine(",okuripreprint_ymd                     ")
            sql.AppendLine(",khikiuke_sagyo_ymd                    ")
            sql.AppendLine(",haikan_sagyo_ymd                      ")
            sql.AppendLine(",jiko_sagyo_ymd                        ")
            sql.AppendLine(",daibikisokin_sagyo_ymd                ")
            sql.AppendLine(",hai_statussyuyaku_cd                  ")
            sql.AppendLine(",hai_statusmeisai_cd                   ")
            sql.AppendLine(",syukkamotosaki_kbn                    ")
            sql.AppendLine(",input_kbn                             ")
            sql.AppendLine(",input_hojo_kbn                        ")
            sql.AppendLine(",unchin_siyo_kbn                       ")
            sql.AppendLine(",yumail_spsiyo_kbn                     ")
            sql.AppendLine(",trans_sokosu_suryo                    ")
            sql.AppendLine(",trans_fukusuko_suryo                  ")
            sql.AppendLine(",trans_daibiki_shinadai_kingaku        ")
            sql.AppendLine(",trans_daibiki_shinashohizei_kingaku   ")
            sql.AppendLine(",trans_kamotsu_amn                     ")
            sql.AppendLine(",trans_shohin_jyuryo                   ")
            sql.AppendLine(",trans_shikii_jyuryo                   ")
            sql.AppendLine(",trans_songaiyosyo_amn                 ")
            sql.AppendLine(",meisai_no                             ")
            sql.AppendLine(",shohin_cd                             ")
            sql.AppendLine(",shohin_nm                             ")
            ' No shohin_jyuryo column is selected between shohin_suryo and shohin_tanka, the same
            ' as in g.
            sql.AppendLine(",shohin_suryo                          ")
            sql.AppendLine(",shohin_tanka                          ")
            sql.AppendLine(",shohin_kingaku                        ")
            sql.AppendLine(",shohin_biko01                         ")
            sql.AppendLine(",shohin_biko02                         ")
            sql.AppendLine(",shohin_biko03                         ")
            sql.AppendLine(",shohin_biko04                         ")
            sql.AppendLine(",shohin_biko05                         ")
            sql.AppendLine(",shohin_biko06                         ")
            sql.AppendLine(",shohin_biko07                         ")
            sql.AppendLine(",shohin_biko08                         ")
            sql.AppendLine(",shohin_biko09                         ")
            sql.AppendLine(",shohin_biko10                         ")
            ' The grp_ columns are returned only by this method and by g.
            sql.AppendLine(",grp_moto_member                       ")
            sql.AppendLine(",grp_saki_renkei                       ")
            sql.AppendLine(",grp_syuka                             ")
            sql.AppendLine(",grp_kanri                             ")
            sql.AppendLine(",grp_yubin_sbt                         ")
            sql.AppendLine(",grp_daibiki                           ")
            sql.AppendLine(",grp_leisure                           ")
            sql.AppendLine(",grp_todoke_group                      ")
            sql.AppendLine(",grp_todoke                            ")
            sql.AppendLine(",grp_goirai                            ")
            sql.AppendLine(",grp_kiji                              ")
            sql.AppendLine(",grp_set_shohin                        ")
            sql.AppendLine(",grp_shohin                            ")
            sql.AppendLine(",grp_body                              ")
            sql.AppendLine(",grp_haitatsushitei                    ")
            sql.AppendLine(",grp_unchin                            ")
            sql.AppendLine(",grp_free                              ")
            ' del_kbn is returned but not used as a filter. Callers that want to exclude rows by
            ' its value must put that condition in argWhere, starting with AND.
            sql.AppendLine(",del_kbn                               ")
            sql.AppendLine(",toroku_ymd                            ")
            sql.AppendLine(",koshin_ymd                            ")
            sql.AppendLine(",koshin_login_group_id                 ")
            sql.AppendLine(",koshin_login_user_id                  ")
            ' 20140820 ADD START
            sql.AppendLine(",field_yobi01                        ")
            sql.AppendLine(",field_yobi02                        ")
            sql.AppendLine(",field_yobi03                        ")
            sql.AppendLine(",field_yobi04                        ")
            sql.AppendLine(",field_yobi05                        ")
            sql.AppendLine(",field_yobi06                        ")
            sql.AppendLine(",field_yobi07                        ")
            sql.AppendLine(",field_yobi08                        ")
            sql.AppendLine(",field_yobi09                        ")
            sql.AppendLine(",field_yobi10                        ")
            ' 20140820 ADD END

            sql.AppendLine(",tax_rate_kbn                        ")

            '2015/03 ADD START
            sql.AppendLine(",cvs_hanbetsu_cd       ")
            sql.AppendLine(",cvs_gyosya_cd       ")
            sql.AppendLine(",cvs_cvs_cd       ")
            ' cvs_tenpo_cd is the last column, and the FROM on the next appended line closes the
            ' list. New columns go before FROM, each with a leading comma.
            sql.AppendLine(",cvs_tenpo_cd       ")
            '2015/03 ADD END


            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070TplDpcPlnTrxCnf_1  ")
            sql.AppendLine(",T070TplDpcPlnTrxCnf_2  ")
            ' argFrom goes in exactly as given, with no comma added, so a non-empty value must
            ' start with a comma or a JOIN.
            sql.AppendLine(argFrom)
            sql.AppendLine(" WHERE               ")
            sql.AppendLine(" 1=1                 ")
            ' This is the same three-key inner join as in GetT070TplDpcPlnTrxCnf1. A template
            ' present in only one table is not returned.
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.com_member_id = T070TplDpcPlnTrxCnf_2.com_member_id ")
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.com_pc_id = T070TplDpcPlnTrxCnf_2.com_pc_id ")
            sql.AppendLine(" AND T070TplDpcPlnTrxCnf_1.tpl_id = T070TplDpcPlnTrxCnf_2.tpl_id ")

            ' argWhere goes in exactly as given after the join conditions, so a non-empty value
            ' must start with AND.
            sql.AppendLine(argWhere)


            Try
                ' The statement is sent as text with nothing bound to it. Any value inside
                ' argWhere or argFrom must already be written as a literal in the database's SQL
                ' syntax, including the quoting of string values.
                query = dAccess.CreatePreparedQuery(sql.ToString)
                ' With 0 rows, dt has no primary_key column. Code that combines this result with
                ' the first method's must therefore allow that column to be missing on one side or
                ' both.
                If query.Fill(dt) > 0 Then
                    ' The key column exists only when rows came back, so an empty result has no
                    ' primary_key column.
                    dt.Columns.Add("primary_key")
                    For Each dr As DataRow In dt.Rows
                        ' The key is built the same way as in GetT070TplDpcPlnTrxCnf1, with no
                        ' separator. For example, "M01", "PC2" and "T3" give "M01PC2T3".
                        dr("primary_key") = dr("com_member_id").ToString
                        dr("primary_key") += dr("com_pc_id").ToString
                        dr("primary_key") += dr("tpl_id").ToString
                    Next
                End If
            Catch ex As Exception
                ' The exception is rethrown as is after the Finally block disposes the query, and
                ' no table is returned on this path.
                Throw ex
            Finally
                ' This runs on success and on failure. query is Nothing only when
                ' CreatePreparedQuery itself failed.
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            ' The returned table carries the same key columns and the same primary_key format as
            ' the first method's result. The two can be matched row by row on primary_key, one row
            ' each, only when every key has a single row in both tables.
            Return dt

        End Function

        ''' <summary>
        ''' 出荷データ指示カスタマイズの条件に対するデータテーブルを取得します。
        ''' </summary>
        ''' <returns>出荷データ指示カスタマイズのデータテーブル</returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070DpcPlnTrxHerData1() As DataTable
            ' Passes no extra FROM or WHERE, so every joined template row for every member and PC
            ' is returned. It uses the instance from DataAccess.GetInstance.
            Return GetT070TplDpcPlnTrxCnf1(DataAccess.GetInstance, String.Empty, String.Empty)
        End Function

        ''' <summary>
        ''' 出荷データ指示カスタマイズの条件に対するデータテーブルを取得します。
        ''' </summary>
        ''' <returns>出荷データ指示カスタマイズのデータテーブル</returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070DpcPlnTrxHerData2() As DataTable
            ' Passes no extra FROM or WHERE, so every joined template row for every member and PC
            ' is returned with the second column set.
            Return GetT070TplDpcPlnTrxCnf2(DataAccess.GetInstance, String.Empty, String.Empty)
        End Function

#End Region

    End Class
End Namespace

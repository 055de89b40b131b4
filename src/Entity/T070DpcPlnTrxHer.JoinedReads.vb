' Builds the SQL text for a combined row view over three tables that share a seven-column key, and
' offers short ways to fetch data for this entity. getJoin returns a parenthesised SELECT that
' inner-joins T070DpcPlnTrxHer_1, _2 and _3 on com_member_id, com_pc_id, login_group_id,
' login_user_id, kanri_no, meisai_no and meisai_eda_no. The SELECT trims trailing blanks from a
' number of columns and names the result T070DpcPlnTrxHer, so the text can stand where a table
' name goes in a FROM clause. The GetT070DpcPlnTrxHerData1, 2 and 3 overloads form three parallel
' chains, in which each shorter form fills in its missing arguments and calls the next longer
' form, ending at the five-argument overload.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Text
Imports Byd

Namespace Entity


    Partial Public Class T070DpcPlnTrxHer


#Region "テーブルJOIN"

        ''' <summary>
        ''' JOIN句を返します
        ''' </summary>
        ''' <returns>JOIN句</returns>
        Public Shared Function getJoin() As String

            ' Each AppendLine adds the fragment followed by a line break, so the finished SQL has
            ' one clause or column per line. The padding spaces inside the literals only line the
            ' text up and do not change the query. The opening parenthesis here is closed,
            ' together with the alias, in the last fragment, and the text between them has to stay
            ' one complete SELECT.
            Dim strSQL As StringBuilder = New StringBuilder
            strSQL.AppendLine(" (                   ")
            strSQL.AppendLine(" SELECT              ")
            ' The seven key columns appear in all three joined tables, so they are qualified with
            ' T070DpcPlnTrxHer_1 to avoid an ambiguous-column error. Because the WHERE clause
            ' forces the three tables to hold equal key values, reading the key from _1 gives the
            ' same values as reading it from _2 or _3.
            strSQL.AppendLine(" T070DpcPlnTrxHer_1.com_member_id    ")
            strSQL.AppendLine(" ,T070DpcPlnTrxHer_1.com_pc_id       ")
            strSQL.AppendLine(" ,T070DpcPlnTrxHer_1.login_group_id  ")
            strSQL.AppendLine(" ,T070DpcPlnTrxHer_1.login_user_id   ")
            strSQL.AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no        ")
            strSQL.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_no       ")
            strSQL.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_eda_no   ")
            ' From here on, columns are unqualified, and SQL Server looks each name up across all
            ' three tables in the FROM list. Each such name must therefore exist in exactly one of
            ' them, or the whole statement fails with an ambiguous-column error. Any column added
            ' later that exists in more than one table needs a table prefix like the key columns
            ' above.
            strSQL.AppendLine(" ,syuyaku_kanri_no                   ")
            ' RTRIM removes trailing spaces only, so a stored value of 'G01   ' comes back as
            ' 'G01', while leading spaces stay. The AS alias keeps the original column name, so
            ' callers that read the result by column name see the same name they would see without
            ' the trim.
            strSQL.AppendLine(" ,RTRIM(moto_commember_id   )  AS moto_commember_id        ")
            strSQL.AppendLine(" ,RTRIM(moto_pc_id          )  AS moto_pc_id               ")
            strSQL.AppendLine(" ,RTRIM(moto_login_group_id )  AS moto_login_group_id      ")
            strSQL.AppendLine(" ,RTRIM(moto_login_user_id  )  AS moto_login_user_id       ")
            strSQL.AppendLine(" ,RTRIM(moto_login_group_nm )  AS moto_login_group_nm      ")
            strSQL.AppendLine(" ,RTRIM(moto_login_user_nm  )  AS moto_login_user_nm       ")
            ' Unlike the moto_ identifier and name columns just above, the zip, phone and address
            ' columns of this group are returned as stored, with any trailing padding included.
            strSQL.AppendLine(" ,moto_zip                           ")
            strSQL.AppendLine(" ,moto_tel                           ")
            strSQL.AppendLine(" ,moto_jis                           ")
            strSQL.AppendLine(" ,moto_adr_banchi                    ")
            strSQL.AppendLine(" ,moto_adr_gou                       ")
            strSQL.AppendLine(" ,moto_adr_biru                      ")
            strSQL.AppendLine(" ,template_no                        ")
            strSQL.AppendLine(" ,todoke_group_cd                    ")
            strSQL.AppendLine(" ,syori_no                           ")
            strSQL.AppendLine(" ,okyakusama_kanri_no                ")
            strSQL.AppendLine(" ,tsuiseki_no                        ")
            strSQL.AppendLine(" ,daihyo_tsuiseki_no                 ")
            ' The date-like columns that are wrapped in RTRIM come back without trailing blanks,
            ' so a caller comparing them with a string such as '20240101' gets a match even when
            ' the stored value is padded.
            strSQL.AppendLine(" ,RTRIM(uketsuke_ymd) AS uketsuke_ymd")
            strSQL.AppendLine(" ,RTRIM(haisoyoteidd_ymd) AS haisoyoteidd_ymd")
            ' haisoyoteitime_kbn sits between two trimmed date columns but is passed through
            ' unchanged, as are the other _kbn and _sbt flag columns in this list.
            strSQL.AppendLine(" ,haisoyoteitime_kbn                 ")
            strSQL.AppendLine(" ,RTRIM(hassou_ymd) AS hassou_ymd    ")
            strSQL.AppendLine(" ,RTRIM(syukka_kigen_ymd) AS syukka_kigen_ymd   ")
            strSQL.AppendLine(" ,RTRIM(tochaku_kigen_ymd) AS tochaku_kigen_ymd  ")
            strSQL.AppendLine(" ,yubin_sbt                          ")
            strSQL.AppendLine(" ,horei_sbt                          ")
            strSQL.AppendLine(" ,motochaku_sbt                      ")
            strSQL.AppendLine(" ,daibiki_sbt                        ")
            strSQL.AppendLine(" ,kakitome_security_sbt              ")
            strSQL.AppendLine(" ,print_no                           ")
            strSQL.AppendLine(" ,todoke_kokyaku_key_cd              ")
            strSQL.AppendLine(" ,rtrim(todoke_kokyaku_zip) as todoke_kokyaku_zip  ")
            strSQL.AppendLine(" ,todoke_kokyaku_adr1                ")
            strSQL.AppendLine(" ,todoke_kokyaku_adr2                ")
            strSQL.AppendLine(" ,todoke_kokyaku_adr3                ")
            strSQL.AppendLine(" ,todoke_kokyaku1_nm                 ")
            strSQL.AppendLine(" ,todoke_kokyaku2_nm                 ")
            strSQL.AppendLine(" ,todoke_kokyakukana1_kn             ")
            strSQL.AppendLine(" ,todoke_kokyakukana2_kn             ")
            strSQL.AppendLine(" ,todoke_keisho_kbn                  ")
            strSQL.AppendLine(" ,todoke_kokyaku_tel                 ")
            strSQL.AppendLine(" ,todoke_mail1_adr                   ")
            strSQL.AppendLine(" ,todoke_mail1_sbt                   ")
            strSQL.AppendLine(" ,todoke_mail2_adr                   ")
            strSQL.AppendLine(" ,todoke_mail2_sbt                   ")
            strSQL.AppendLine(" ,todoke_kyokudome_kbn               ")
            strSQL.AppendLine(" ,todoke_kyokudome_zip               ")
            strSQL.AppendLine(" ,todoke_kyokudome_shiten_nm         ")
            strSQL.AppendLine(" ,todoke_kyokudome_adr               ")
            strSQL.AppendLine(" ,todoke_kyokudomemail_kbn           ")
            strSQL.AppendLine(" ,todoke_haitatsumail_kbn            ")
            strSQL.AppendLine(" ,todoke_saihaitatsumail_kbn         ")
            strSQL.AppendLine(" ,todoke_kokyaku_jis                 ")
            strSQL.AppendLine(" ,todoke_customerbar_cd              ")
            strSQL.AppendLine(" ,goirai_kokyaku_key_cd              ")
            strSQL.AppendLine(" ,goirai_riyo_doitsu_kbn             ")
            strSQL.AppendLine(" ,goirai_syuka_doitsu_kbn            ")
            strSQL.AppendLine(" ,rtrim(goirai_kokyaku_zip) as goirai_kokyaku_zip  ")
            strSQL.AppendLine(" ,goirai_kokyaku_adr1                ")
            strSQL.AppendLine(" ,goirai_kokyaku_adr2                ")
            strSQL.AppendLine(" ,goirai_kokyaku_adr3                ")
            strSQL.AppendLine(" ,goirai_kokyaku1_nm                 ")
            strSQL.AppendLine(" ,goirai_kokyaku2_nm                 ")
            strSQL.AppendLine(" ,goirai_kokyakukana1_kn             ")
            strSQL.AppendLine(" ,goirai_kokyakukana2_kn             ")
            strSQL.AppendLine(" ,goirai_keisho_kbn                  ")
            strSQL.AppendLine(" ,goirai_kokyaku_tel                 ")
            strSQL.AppendLine(" ,goirai_mail1_adr                   ")
            strSQL.AppendLine(" ,goirai_mail1_sbt                   ")
            strSQL.AppendLine(" ,goirai_mail2_adr                   ")
            strSQL.AppendLine(" ,goirai_mail2_sbt                   ")
            strSQL.AppendLine(" ,goirai_niokurishiji_kbn            ")
            strSQL.AppendLine(" ,goirai_todokemail_kbn              ")
            strSQL.AppendLine(" ,goirai_todokehagaki_kbn            ")
            strSQL.AppendLine(" ,goirai_kokyaku_jis                 ")
            strSQL.AppendLine(" ,goirai_customerbar_cd              ")
            strSQL.AppendLine(" ,goirai_mailriyo_kbn                ")
            ' The syuka_ customer group follows the same address layout, but here the zip,
            ' syuka_kokyaku_zip, is not wrapped in RTRIM, so callers may receive it with trailing
            ' padding.
            strSQL.AppendLine(" ,syuka_kokyaku_key_cd               ")
            strSQL.AppendLine(" ,syuka_renkei_kbn                   ")
            strSQL.AppendLine(" ,lin_shop_cop_cd                    ")
            strSQL.AppendLine(" ,syuka_iraisaki_tensho_cd           ")
            strSQL.AppendLine(" ,syuka_kokyaku_zip                  ")
            strSQL.AppendLine(" ,syuka_kokyaku_adr1                 ")
            strSQL.AppendLine(" ,syuka_kokyaku_adr2                 ")
            strSQL.AppendLine(" ,syuka_kokyaku_adr3                 ")
            strSQL.AppendLine(" ,syuka_kokyaku1_nm                  ")
            strSQL.AppendLine(" ,syuka_kokyaku2_nm                  ")
            strSQL.AppendLine(" ,syuka_kokyakukana1_kn              ")
            strSQL.AppendLine(" ,syuka_kokyakukana2_kn              ")
            strSQL.AppendLine(" ,syuka_keisho_kbn                   ")
            strSQL.AppendLine(" ,syuka_kokyaku_tel                  ")
            strSQL.AppendLine(" ,syuka_kokyaku_jis                  ")
            strSQL.AppendLine(" ,jyuchu_no                          ")
            strSQL.AppendLine(" ,waremono_kbn                       ")
            strSQL.AppendLine(" ,namamono_kbn                       ")
            strSQL.AppendLine(" ,binrui_kbn                         ")
            strSQL.AppendLine(" ,sakasama_ng_kbn                    ")
            strSQL.AppendLine(" ,shitadumi_ng_kbn                   ")
            strSQL.AppendLine(" ,size_kbn                           ")
            strSQL.AppendLine(" ,shohin_jyuryo_amn                  ")
            strSQL.AppendLine(" ,shikii_jyuryo                      ")
            strSQL.AppendLine(" ,over_25kg_kbn                      ")
            strSQL.AppendLine(" ,nimotsu_amn                        ")
            strSQL.AppendLine(" ,songaiyosyo_amn                    ")
            strSQL.AppendLine(" ,haitatsushitei_sbt                 ")
            ' haitatsushitei_ymd is trimmed like the other ymd columns above, while the
            ' day-of-week and zone columns next to it are returned as stored.
            strSQL.AppendLine(" ,RTRIM(haitatsushitei_ymd) AS haitatsushitei_ymd")
            strSQL.AppendLine(" ,haitatsushitei_yobi_sbt            ")
            strSQL.AppendLine(" ,haitatsushitei_zon_kbn             ")
            strSQL.AppendLine(" ,sashidashi_kbn                     ")
            strSQL.AppendLine(" ,yupack_oufukuwari_kbn              ")
            strSQL.AppendLine(" ,yupack_suryowari_kbn               ")
            strSQL.AppendLine(" ,yupack_fukusuwari_kbn              ")
            strSQL.AppendLine(" ,yupack_doitsuwari_kbn              ")
            strSQL.AppendLine(" ,yupack_seisakuwari_kbn             ")
            strSQL.AppendLine(" ,setshohin_cd                       ")
            strSQL.AppendLine(" ,setshohin_kbn                      ")
            strSQL.AppendLine(" ,sou_kosu                           ")
            strSQL.AppendLine(" ,yuso_kosu                          ")
            ' kiji1_nm, kiji2_nm and free_biko01 to free_biko10 are plain pass-through columns.
            ' Adding or removing one only changes this list, because nothing else in the statement
            ' refers to them.
            strSQL.AppendLine(" ,kiji1_nm                           ")
            strSQL.AppendLine(" ,kiji2_nm                           ")
            strSQL.AppendLine(" ,free_biko01                        ")
            strSQL.AppendLine(" ,free_biko02                        ")
            strSQL.AppendLine(" ,free_biko03                        ")
            strSQL.AppendLine(" ,free_biko04                        ")
            strSQL.AppendLine(" ,free_biko05                        ")
            strSQL.AppendLine(" ,free_biko06                        ")
            strSQL.AppendLine(" ,free_biko07                        ")
            strSQL.AppendLine(" ,free_biko08                        ")
            strSQL.AppendLine(" ,free_biko09                        ")
            strSQL.AppendLine(" ,free_biko10                        ")
            strSQL.AppendLine(" ,kukoriyo_kbn                       ")
            strSQL.AppendLine(" ,kuko_cd                            ")
            strSQL.AppendLine(" ,counter_cd                         ")
            strSQL.AppendLine(" ,kokusya_nm                         ")
            strSQL.AppendLine(" ,riyobin_nm                         ")
            strSQL.AppendLine(" ,leisure_kbn                        ")
            ' play_ymd and fukurosyuka_ymd get the same trailing-blank trim, while play_hh and
            ' club_honsu between them do not.
            strSQL.AppendLine(" ,RTRIM(play_ymd) AS play_ymd        ")
            strSQL.AppendLine(" ,play_hh                            ")
            strSQL.AppendLine(" ,club_honsu                         ")
            strSQL.AppendLine(" ,RTRIM(fukurosyuka_ymd) AS fukurosyuka_ymd")
            strSQL.AppendLine(" ,okurijyo_place_kbn                 ")
            ' The saki_ identifier and name columns are trimmed in the same way as the moto_ group
            ' near the top, and their zip, phone and address columns again come back as stored.
            strSQL.AppendLine(" ,RTRIM(saki_com_member_id ) AS saki_com_member_id ")
            strSQL.AppendLine(" ,RTRIM(saki_com_pc_id     ) AS saki_com_pc_id     ")
            strSQL.AppendLine(" ,RTRIM(saki_login_group_id) AS saki_login_group_id")
            strSQL.AppendLine(" ,RTRIM(saki_login_user_id ) AS saki_login_user_id ")
            strSQL.AppendLine(" ,RTRIM(saki_login_group_nm) AS saki_login_group_nm")
            strSQL.AppendLine(" ,RTRIM(saki_login_user_nm ) AS saki_login_user_nm ")
            strSQL.AppendLine(" ,saki_zip                           ")
            strSQL.AppendLine(" ,saki_tel                           ")
            strSQL.AppendLine(" ,saki_jis                           ")
            strSQL.AppendLine(" ,saki_adr_banchi                    ")
            strSQL.AppendLine(" ,saki_adr_gou                       ")
            strSQL.AppendLine(" ,saki_adr_biru                      ")
            strSQL.AppendLine(" ,saki_okuri_inf_kbn                 ")
            strSQL.AppendLine(" ,saki_okuri_inf_mail_adr            ")
            ' The extra spaces inside this literal are padding only and have no effect on the
            ' query.
            strSQL.AppendLine(" ,syuka_kibou_kbn                      ")
            strSQL.AppendLine(" ,RTRIM(syuka_ymd) AS syuka_ymd      ")
            strSQL.AppendLine(" ,syuka_zon_kbn                      ")
            strSQL.AppendLine(" ,shiten_renkei_kbn                  ")
            ' The daibiki_ amounts and the _amn charge columns that follow are selected without
            ' any conversion or rounding, so callers receive them in their stored database types.
            strSQL.AppendLine(" ,daibiki_shinadai_kingaku           ")
            strSQL.AppendLine(" ,daibiki_shinashohizei_kingaku      ")
            strSQL.AppendLine(" ,daibiki_shinakazei_kingaku         ")
            strSQL.AppendLine(" ,daibiki_shinainshizei_kingaku      ")
            strSQL.AppendLine(" ,daibiki_shinasokin_amn             ")
            strSQL.AppendLine(" ,daibiki_shinasokin_kingaku         ")
            strSQL.AppendLine(" ,daibiki_matome_kbn                 ")
            strSQL.AppendLine(" ,hikikaekin_syuyaku_kbn             ")
            strSQL.AppendLine(" ,daibiki_sokin_kbn                  ")
            strSQL.AppendLine(" ,unchin_amn                         ")
            strSQL.AppendLine(" ,fukurounchin_amn                   ")
            strSQL.AppendLine(" ,kihonryokin_amn                    ")
            strSQL.AppendLine(" ,warimashi_amn                      ")
            strSQL.AppendLine(" ,sokutatsushitei_amn                ")
            strSQL.AppendLine(" ,horei_amn                          ")
            strSQL.AppendLine(" ,waribiki_amn                       ")
            strSQL.AppendLine(" ,yuubinsyokei_amn                   ")
            strSQL.AppendLine(" ,kakitome_amn                       ")
            strSQL.AppendLine(" ,shizai_amn                         ")
            strSQL.AppendLine(" ,daibiki_hikikae_amn                ")
            strSQL.AppendLine(" ,chosei_amn                         ")
            strSQL.AppendLine(" ,sonota_amn                         ")
            strSQL.AppendLine(" ,unchinshohizei_amn                 ")
            strSQL.AppendLine(" ,ryosyu_amn                         ")
            strSQL.AppendLine(" ,tomeoki_kikan                      ")
            strSQL.AppendLine(" ,zip_error_kbn                      ")
            strSQL.AppendLine(" ,comgyoshu_kbn                      ")
            strSQL.AppendLine(" ,kamotsushohin_cd                   ")
            strSQL.AppendLine(" ,tokushuyuso_kbn                    ")
            strSQL.AppendLine(" ,shiwake_no                         ")
            strSQL.AppendLine(" ,haiten_cd                          ")
            strSQL.AppendLine(" ,chakuunchin_cd                     ")
            strSQL.AppendLine(" ,shiharai_kbn                       ")
            strSQL.AppendLine(" ,tokuryokin_sbt                     ")
            strSQL.AppendLine(" ,ryokin_taikei_kbn                  ")
            strSQL.AppendLine(" ,ryokin_sizeorjyuryo                ")
            strSQL.AppendLine(" ,ryokin_calc_kbn                    ")
            strSQL.AppendLine(" ,ryokin_calc_error_kbn              ")
            strSQL.AppendLine(" ,shohizei_bear_kbn                  ")
            strSQL.AppendLine(" ,shohizei_calc_kbn                  ")
            strSQL.AppendLine(" ,hikikaekin_calc_sbt                ")
            strSQL.AppendLine(" ,sashidashi_zip                     ")
            strSQL.AppendLine(" ,sashidashi_ken_jis                 ")
            strSQL.AppendLine(" ,sashidashi_shiku_jis               ")
            strSQL.AppendLine(" ,chitai_kbn                         ")
            strSQL.AppendLine(" ,kofu_sbt                           ")
            strSQL.AppendLine(" ,kanyusya_nm                        ")
            strSQL.AppendLine(" ,furikae_account                    ")
            strSQL.AppendLine(" ,sogo_account                       ")
            strSQL.AppendLine(" ,matome_sokin_amn                   ")
            strSQL.AppendLine(" ,matome_sokin_kingaku               ")
            strSQL.AppendLine(" ,RTRIM(matome_kakikomi_ymd) AS matome_kakikomi_ymd")
            strSQL.AppendLine(" ,RTRIM(matome_nyukin_ymd) AS matome_nyukin_ymd")
            strSQL.AppendLine(" ,RTRIM(matome_keiri_ymd) AS matome_keiri_ymd")
            strSQL.AppendLine(" ,matome_kessai_sbt                  ")
            ' These ymd columns are only aliased to their own names and get no RTRIM, so their
            ' values come back exactly as stored. This differs from the trimmed ymd columns
            ' earlier in the list, which a caller comparing both kinds should keep in mind.
            strSQL.AppendLine(" ,torikomi_ymd AS torikomi_ymd")
            strSQL.AppendLine(" ,saki_renkeijushin_ymd AS saki_renkeijushin_ymd              ")
            strSQL.AppendLine(" ,syuyaku_ymd AS syuyaku_ymd                        ")
            strSQL.AppendLine(" ,saki_renkeisoshin_ymd AS saki_renkeisoshin_ymd              ")
            strSQL.AppendLine(" ,okuriprint_ymd AS okuriprint_ymd                     ")
            strSQL.AppendLine(" ,hikaeprint_ymd AS hikaeprint_ymd                     ")
            strSQL.AppendLine(" ,yoyakumake_ymd AS yoyakumake_ymd                     ")
            strSQL.AppendLine(" ,khikiukemake_ymd AS khikiukemake_ymd                   ")
            strSQL.AppendLine(" ,unchincalc_ymd AS unchincalc_ymd                     ")
            strSQL.AppendLine(" ,todoke_mailmake_ymd AS todoke_mailmake_ymd                ")
            strSQL.AppendLine(" ,goirai_mailsoshin_ymd AS goirai_mailsoshin_ymd              ")
            strSQL.AppendLine(" ,sashidashiprint_ymd AS sashidashiprint_ymd                ")
            strSQL.AppendLine(" ,juryosyoprint_ymd AS juryosyoprint_ymd                  ")
            strSQL.AppendLine(" ,oguchifdmake_ymd AS oguchifdmake_ymd                   ")
            strSQL.AppendLine(" ,okuripreprint_ymd AS okuripreprint_ymd                  ")
            strSQL.AppendLine(" ,khikiuke_sagyo_ymd AS khikiuke_sagyo_ymd                 ")
            strSQL.AppendLine(" ,haikan_sagyo_ymd AS haikan_sagyo_ymd                   ")
            strSQL.AppendLine(" ,jiko_sagyo_ymd AS jiko_sagyo_ymd                     ")
            strSQL.AppendLine(" ,daibikisokin_sagyo_ymd AS daibikisokin_sagyo_ymd             ")
            ' From here to the end of the list, the status, input-type, trans_ and audit columns
            ' are plain pass-through selections.
            strSQL.AppendLine(" ,hai_statussyuyaku_cd               ")
            strSQL.AppendLine(" ,hai_statusmeisai_cd                ")
            strSQL.AppendLine(" ,syukkamotosaki_kbn                 ")
            strSQL.AppendLine(" ,input_kbn                          ")
            strSQL.AppendLine(" ,input_hojo_kbn                     ")
            strSQL.AppendLine(" ,unchin_siyo_kbn                    ")
            strSQL.AppendLine(" ,yumail_spsiyo_kbn                  ")
            strSQL.AppendLine(" ,trans_sokosu_suryo                 ")
            strSQL.AppendLine(" ,trans_fukusuko_suryo               ")
            strSQL.AppendLine(" ,trans_daibiki_shinadai_kingaku     ")
            strSQL.AppendLine(" ,trans_daibiki_shinashohizei_kingaku")
            strSQL.AppendLine(" ,trans_kamotsu_amn                  ")
            strSQL.AppendLine(" ,trans_shohin_jyuryo                ")
            strSQL.AppendLine(" ,trans_shikii_jyuryo                ")
            strSQL.AppendLine(" ,trans_songaiyosyo_amn              ")
            ' del_kbn is only selected. Nothing in this statement filters on it, so rows with any
            ' del_kbn value reach the caller unless the outer query adds its own condition.
            strSQL.AppendLine(" ,del_kbn                            ")
            strSQL.AppendLine(" ,toroku_ymd                         ")
            strSQL.AppendLine(" ,koshin_ymd                         ")
            strSQL.AppendLine(" ,koshin_login_group_id              ")
            strSQL.AppendLine(" ,koshin_login_user_id               ")
            ' A comma-separated FROM list combined with the equality conditions below acts as an
            ' inner join. A row appears only when all three tables hold a row with the same seven
            ' key values, and if any one table lacks that row, it is missing from the result.
            strSQL.AppendLine(" FROM                ")
            strSQL.AppendLine(" T070DpcPlnTrxHer_1  ")
            strSQL.AppendLine(",T070DpcPlnTrxHer_2  ")
            strSQL.AppendLine(",T070DpcPlnTrxHer_3  ")
            strSQL.AppendLine(" WHERE               ")
            ' 1=1 is always true, which lets every join condition below start with AND. Conditions
            ' can therefore be added, removed or reordered without treating the first one
            ' differently.
            strSQL.AppendLine(" 1=1                 ")
            ' These seven equalities match _1 to _2 on the full key. If _2 held two rows with one
            ' key, every matching _1 row would be repeated. For example, one row in _1, two in _2
            ' and one in _3 with the same key would give two result rows.
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")
            ' The same seven columns tie _1 to _3. _2 and _3 are never compared directly, but
            ' because equality is transitive, every row in the result still has identical keys
            ' across all three tables.
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            strSQL.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")
            ' The alias gives the outer query a single name, T070DpcPlnTrxHer, to qualify columns
            ' with, for example T070DpcPlnTrxHer.kanri_no. Only the columns in the select list
            ' above are visible through it, and the inner names _1, _2 and _3 cannot be referenced
            ' from outside the parentheses.
            strSQL.AppendLine(" ) AS T070DpcPlnTrxHer ")
            ' The text has no terminating semicolon and no leading keyword, so it is only usable
            ' as a fragment embedded by a caller in a larger statement.
            Return strSQL.ToString
        End Function

#End Region


#Region "取得処理"

        ''' <summary>
        '''  Tableのデータを取得する(検索条件もしくはキーにマッチしたデータが取得できます)
        ''' </summary>
        ''' <returns>Tableインスタンス</returns>
        Public Shared Function GetT070DpcPlnTrxHerData1() As DataTable
            ' Takes the data-access object from Byd.Connection.DataAccess.GetInstance() and passes
            ' empty strings for argWhere and argFrom, so a call with no arguments is the same as
            ' calling the three-argument form with that object and two empty strings.
            Return GetT070DpcPlnTrxHerData1(Byd.Connection.DataAccess.GetInstance(), "", "")
        End Function
        ''' <summary>
        ''' Same as the parameterless Data1 form, but forwards into the Data2 chain of overloads.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData2() As DataTable
            Return GetT070DpcPlnTrxHerData2(Byd.Connection.DataAccess.GetInstance(), "", "")
        End Function
        ''' <summary>
        ''' Same as the parameterless Data1 form, but forwards into the Data3 chain of overloads.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData3() As DataTable
            Return GetT070DpcPlnTrxHerData3(Byd.Connection.DataAccess.GetInstance(), "", "")
        End Function

        ''' <summary>
        ''' Tableのデータを取得する(検索条件かSELECT文にマッチしたデータが取得できます)
        ''' </summary>
        ''' <param name="argWhere">WHERE条件文</param>
        ''' <param name="argFrom">JOIN句や副問い合わせなどFROMに付随する条件文</param>
        ''' <returns>Tableインスタンス</returns>
        Public Shared Function GetT070DpcPlnTrxHerData1(ByVal dAccess As Byd.Connection.DataAccess, ByVal argWhere As String, ByVal argFrom As String) As DataTable
            ' Adds empty strings for argSelect and for the fifth argument, so (d, w, f) behaves
            ' exactly like (d, w, f, "", ""). The caller's dAccess, argWhere and argFrom are
            ' passed through unchanged.
            Return GetT070DpcPlnTrxHerData1(dAccess, argWhere, argFrom, "", "")
        End Function
        ''' <summary>
        ''' Data2 counterpart of the three-argument form: it forwards its arguments and adds two
        ''' empty strings.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData2(ByVal dAccess As Byd.Connection.DataAccess, ByVal argWhere As String, ByVal argFrom As String) As DataTable
            Return GetT070DpcPlnTrxHerData2(dAccess, argWhere, argFrom, "", "")
        End Function
        ''' <summary>
        ''' Data3 counterpart of the three-argument form: it forwards its arguments and adds two
        ''' empty strings.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData3(ByVal dAccess As Byd.Connection.DataAccess, ByVal argWhere As String, ByVal argFrom As String) As DataTable
            Return GetT070DpcPlnTrxHerData3(dAccess, argWhere, argFrom, "", "")
        End Function
        ''' <summary>
        ''' Supplies an empty string only for the fifth argument and passes argSelect through as
        ''' given, so this is the last step before the five-argument Data1 overload.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData1(ByVal dAccess As Byd.Connection.DataAccess, ByVal argWhere As String, ByVal argFrom As String, ByVal argSelect As String) As DataTable
            Return GetT070DpcPlnTrxHerData1(dAccess, argWhere, argFrom, argSelect, "")
        End Function
        ''' <summary>
        ''' Data2 counterpart of the four-argument form: it forwards everything and appends one
        ''' empty string.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData2(ByVal dAccess As Byd.Connection.DataAccess, ByVal argWhere As String, ByVal argFrom As String, ByVal argSelect As String) As DataTable
            Return GetT070DpcPlnTrxHerData2(dAccess, argWhere, argFrom, argSelect, "")
        End Function
        ''' <summary>
        ''' Data3 counterpart of the four-argument form: it forwards everything and appends one
        ''' empty string, ending the chain for Data3.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData3(ByVal dAccess As Byd.Connection.DataAccess, ByVal argWhere As String, ByVal argFrom As String, ByVal argSelect As String) As DataTable
            Return GetT070DpcPlnTrxHerData3(dAccess, argWhere, argFrom, argSelect, "")
        End Function
#End Region

    End Class

End Namespace

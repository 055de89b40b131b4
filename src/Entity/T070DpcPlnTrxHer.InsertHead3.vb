' Builds one INSERT statement for the table T070DpcPlnTrxHer_3 from a single HeadRow and runs it
' through the DataAccess object it is given. The statement is assembled in a StringBuilder as a
' list of 130 column names followed by 130 value expressions, paired strictly by position, with
' every value rendered into the SQL text by a SqlHelper method. Text columns, numeric columns and
' the two timestamp columns each go through a different helper, so a column's helper decides how
' its value appears in the statement. Execution happens only after the whole text is built; the
' prepared query is then created, executed once and disposed in a Finally block. Nothing is
' returned, and any failure during creation or execution reaches the caller.
Option Strict Off
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

Namespace Entity
    Partial Public Class T070DpcPlnTrxHer

        '************************************************************************************************
        '   機能：T070_dpc_pln_trx_herテーブルに対してインサート処理を行う。
        '   引数：dAccess データアクセスオブジェクト
        '         ProductRow インサートする行のプロパティを持つHeadRow
        '   戻値：なし
        '************************************************************************************************
        Public Sub InsertHeadData_3(ByVal dAccess As DataAccess, ByVal ProductRow As HeadRow)

            ' Collects the full statement text; no SQL is sent until the string is complete and
            ' handed to CreatePreparedQuery.
            Dim sb As New StringBuilder
            ' Declared separately from creation so the Finally block can test it even when
            ' CreatePreparedQuery throws before assigning anything.
            Dim objPreparedQuery As PreparedQuery

            ' Explicitly starting at Nothing is what lets the Finally block skip Dispose when the
            ' query was never created; without it the null check would still work in VB, but the
            ' intent that Dispose runs only on a created object rests on this value.
            objPreparedQuery = Nothing

            '問い合わせ文字の組み立て
            sb.AppendLine("INSERT INTO T070DpcPlnTrxHer_3 ")
            ' Column list, one name per line with a leading comma on every entry but the first, so
            ' a name can be added or removed without touching its neighbours; the trailing spaces
            ' inside each literal are only padding and change nothing in the SQL.
            sb.AppendLine("(")
            ' The column order here must match the value order after VALUES exactly, because the
            ' statement names no column next to its value; for example com_member_id is first here
            ' and ProductRow.com_member_id is the first value, and a column inserted in one list
            ' but not the other would shift every later value into the wrong column or make the
            ' counts differ so the insert fails.
            sb.AppendLine("com_member_id                           ")
            sb.AppendLine(",com_pc_id                               ")
            sb.AppendLine(",login_group_id                          ")
            sb.AppendLine(",login_user_id                           ")
            sb.AppendLine(",kanri_no                                ")
            sb.AppendLine(",meisai_no                               ")
            sb.AppendLine(",meisai_eda_no                           ")
            ' From syuka_kibou_kbn onward, text columns in the value list use the three-argument
            ' form of GetSqlCharForString, while the seven columns above use the one-argument
            ' form.
            sb.AppendLine(",syuka_kibou_kbn                         ")
            sb.AppendLine(",syuka_ymd                               ")
            sb.AppendLine(",syuka_zon_kbn                           ")
            sb.AppendLine(",shiten_renkei_kbn                       ")
            ' These six amount columns, and the other numeric columns further down, are paired
            ' with GetSqlCharForNumber rather than the string helper, so their values are not
            ' rendered the way text columns are.
            sb.AppendLine(",daibiki_shinadai_kingaku                ")
            sb.AppendLine(",daibiki_shinashohizei_kingaku           ")
            sb.AppendLine(",daibiki_shinakazei_kingaku              ")
            sb.AppendLine(",daibiki_shinainshizei_kingaku           ")
            sb.AppendLine(",daibiki_shinasokin_amn                  ")
            sb.AppendLine(",daibiki_shinasokin_kingaku              ")
            sb.AppendLine(",daibiki_matome_kbn                      ")
            sb.AppendLine(",hikikaekin_syuyaku_kbn                  ")
            sb.AppendLine(",daibiki_sokin_kbn                       ")
            ' Sixteen consecutive numeric columns start here, running through tomeoki_kikan, all
            ' rendered with GetSqlCharForNumber.
            sb.AppendLine(",unchin_amn                              ")
            sb.AppendLine(",fukurounchin_amn                        ")
            sb.AppendLine(",kihonryokin_amn                         ")
            sb.AppendLine(",warimashi_amn                           ")
            sb.AppendLine(",sokutatsushitei_amn                     ")
            sb.AppendLine(",horei_amn                               ")
            sb.AppendLine(",waribiki_amn                            ")
            sb.AppendLine(",yuubinsyokei_amn                        ")
            sb.AppendLine(",kakitome_amn                            ")
            sb.AppendLine(",shizai_amn                              ")
            sb.AppendLine(",daibiki_hikikae_amn                     ")
            sb.AppendLine(",chosei_amn                              ")
            sb.AppendLine(",sonota_amn                              ")
            sb.AppendLine(",unchinshohizei_amn                      ")
            sb.AppendLine(",ryosyu_amn                              ")
            sb.AppendLine(",tomeoki_kikan                           ")
            sb.AppendLine(",zip_error_kbn                           ")
            sb.AppendLine(",comgyoshu_kbn                           ")
            sb.AppendLine(",kamotsushohin_cd                        ")
            sb.AppendLine(",tokushuyuso_kbn                         ")
            sb.AppendLine(",shiwake_no                              ")
            sb.AppendLine(",haiten_cd                               ")
            sb.AppendLine(",jigyoshoshishobako_kbn                  ")
            sb.AppendLine(",chakuunchin_cd                          ")
            sb.AppendLine(",shiharai_kbn                            ")
            sb.AppendLine(",tokuryokin_sbt                          ")
            sb.AppendLine(",ryokin_taikei_kbn                       ")
            ' ryokin_sizeorjyuryo is the one numeric column set among the surrounding text
            ' columns; its value uses GetSqlCharForNumber even though its neighbours use the
            ' string helper.
            sb.AppendLine(",ryokin_sizeorjyuryo                     ")
            sb.AppendLine(",ryokin_calc_kbn                         ")
            sb.AppendLine(",ryokin_calc_error_kbn                   ")
            sb.AppendLine(",shohizei_bear_kbn                       ")
            sb.AppendLine(",shohizei_calc_kbn                       ")
            sb.AppendLine(",hikikaekin_calc_sbt                     ")
            sb.AppendLine(",sashidashi_zip                          ")
            sb.AppendLine(",sashidashi_ken_jis                      ")
            sb.AppendLine(",sashidashi_shiku_jis                    ")
            sb.AppendLine(",chitai_kbn                              ")
            sb.AppendLine(",kofu_sbt                                ")
            sb.AppendLine(",kanyusya_nm                             ")
            sb.AppendLine(",furikae_account                         ")
            sb.AppendLine(",sogo_account                            ")
            ' matome_sokin_amn and matome_sokin_kingaku are numeric; the matome date and type
            ' columns right after them are text.
            sb.AppendLine(",matome_sokin_amn                        ")
            sb.AppendLine(",matome_sokin_kingaku                    ")
            sb.AppendLine(",matome_kakikomi_ymd                     ")
            sb.AppendLine(",matome_nyukin_ymd                       ")
            sb.AppendLine(",matome_keiri_ymd                        ")
            sb.AppendLine(",matome_kessai_sbt                       ")
            ' The run of *_ymd columns from here to daibikisokin_sagyo_ymd is written as text
            ' values with the three-argument string helper, not with ConvertSqlDate, so they
            ' receive whatever the row properties hold.
            sb.AppendLine(",torikomi_ymd                            ")
            sb.AppendLine(",saki_renkeijushin_ymd                   ")
            sb.AppendLine(",syuyaku_ymd                             ")
            sb.AppendLine(",saki_renkeisoshin_ymd                   ")
            sb.AppendLine(",okuriprint_ymd                          ")
            sb.AppendLine(",hikaeprint_ymd                          ")
            sb.AppendLine(",yoyakumake_ymd                          ")
            sb.AppendLine(",khikiukemake_ymd                        ")
            sb.AppendLine(",tsuiseki_no_ymd                         ")
            sb.AppendLine(",unchincalc_ymd                          ")
            sb.AppendLine(",todoke_mailmake_ymd                     ")
            sb.AppendLine(",goirai_mailsoshin_ymd                   ")
            sb.AppendLine(",sashidashiprint_ymd                     ")
            sb.AppendLine(",juryosyoprint_ymd                       ")
            sb.AppendLine(",juryosyo_id                             ")
            sb.AppendLine(",oguchifdmake_ymd                        ")
            sb.AppendLine(",okuripreprint_ymd                       ")
            sb.AppendLine(",khikiuke_sagyo_ymd                      ")
            sb.AppendLine(",haikan_sagyo_ymd                        ")
            sb.AppendLine(",jiko_sagyo_ymd                          ")
            sb.AppendLine(",daibikisokin_sagyo_ymd                  ")
            sb.AppendLine(",hai_statussyuyaku_cd                    ")
            sb.AppendLine(",hai_statusmeisai_cd                     ")
            sb.AppendLine(",syukkamotosaki_kbn                      ")
            sb.AppendLine(",input_kbn                               ")
            sb.AppendLine(",input_hojo_kbn                          ")
            sb.AppendLine(",unchin_siyo_kbn                         ")
            sb.AppendLine(",yumail_spsiyo_kbn                       ")
            ' The eight trans_* columns are all numeric and rendered with GetSqlCharForNumber.
            sb.AppendLine(",trans_sokosu_suryo                      ")
            sb.AppendLine(",trans_fukusuko_suryo                    ")
            sb.AppendLine(",trans_daibiki_shinadai_kingaku          ")
            sb.AppendLine(",trans_daibiki_shinashohizei_kingaku     ")
            sb.AppendLine(",trans_kamotsu_amn                       ")
            sb.AppendLine(",trans_shohin_jyuryo                     ")
            sb.AppendLine(",trans_shikii_jyuryo                     ")
            sb.AppendLine(",trans_songaiyosyo_amn                   ")
            sb.AppendLine(",del_kbn                                 ")
            ' toroku_ymd and koshin_ymd are not filled from ProductRow; their values come from two
            ' separate ConvertSqlDate calls in the value list.
            sb.AppendLine(",toroku_ymd                              ")
            sb.AppendLine(",koshin_ymd                              ")
            sb.AppendLine(",koshin_login_group_id                   ")
            sb.AppendLine(",koshin_login_user_id                    ")
            ' The cvs_* columns and yoyaku_shikibetsu_cd are text; the four matome_shina* amounts
            ' after them are numeric.
            sb.AppendLine(",yoyaku_shikibetsu_cd                    ")
            sb.AppendLine(",cvs_hanbetsu_cd                         ")
            sb.AppendLine(",cvs_gyosya_cd                           ")
            sb.AppendLine(",cvs_cvs_cd                              ")
            sb.AppendLine(",cvs_cvs_nm                              ")
            sb.AppendLine(",cvs_tenpo_cd                            ")
            sb.AppendLine(",cvs_tenpo_nm                            ")
            sb.AppendLine(",cvs_ninsho_no                           ")
            sb.AppendLine(",matome_shinadai_kingaku                 ")
            sb.AppendLine(",matome_shinashohizei_kingaku            ")
            sb.AppendLine(",matome_shinainshizei_kingaku            ")
            sb.AppendLine(",matome_shinakazei_kingaku               ")
            ' Ten field_yobi columns close the list; each is text and maps to the matching
            ' ProductRow.field_yobiNN property in the same order.
            sb.AppendLine(",field_yobi01                            ")
            sb.AppendLine(",field_yobi02                            ")
            sb.AppendLine(",field_yobi03                            ")
            sb.AppendLine(",field_yobi04                            ")
            sb.AppendLine(",field_yobi05                            ")
            sb.AppendLine(",field_yobi06                            ")
            sb.AppendLine(",field_yobi07                            ")
            sb.AppendLine(",field_yobi08                            ")
            sb.AppendLine(",field_yobi09                            ")
            sb.AppendLine(",field_yobi10                            ")
            ' Closes the column list and opens the value list; from here each line appends exactly
            ' one value, and the first value again has no leading comma.
            sb.AppendLine(")VALUES(")
            ' Each value is concatenated into the statement as text returned by SqlHelper, so the
            ' final SQL is a literal statement rather than one with parameter placeholders; the
            ' helper's output alone determines quoting and formatting.
            sb.AppendLine(SqlHelper.GetSqlCharForString(ProductRow.com_member_id))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.com_pc_id))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.login_group_id))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.login_user_id))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kanri_no))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.meisai_no))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.meisai_eda_no))
            ' From here the string helper is called with the extra arguments False, True; the
            ' first seven values above use only the single-argument form, so a value moved between
            ' these groups changes which overload renders it.
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_kibou_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuka_zon_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.shiten_renkei_kbn, False, True))
            ' Numeric values from the row pass through GetSqlCharForNumber; with Option Strict
            ' Off, the property value may be converted implicitly to whatever type that helper
            ' takes.
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinadai_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinashohizei_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinakazei_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinainshizei_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinasokin_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinasokin_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.daibiki_matome_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.hikikaekin_syuyaku_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.daibiki_sokin_kbn, False, True))
            ' The sixteen numeric values from here down to tomeoki_kikan line up with the sixteen
            ' numeric columns in the same order in the column list.
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.unchin_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.fukurounchin_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.kihonryokin_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.warimashi_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.sokutatsushitei_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.horei_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.waribiki_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.yuubinsyokei_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.kakitome_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.shizai_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_hikikae_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.chosei_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.sonota_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.unchinshohizei_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.ryosyu_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.tomeoki_kikan))
            ' Text values resume here; eleven string columns in a row precede the single numeric
            ' ryokin_sizeorjyuryo value below.
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.zip_error_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.comgyoshu_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kamotsushohin_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.tokushuyuso_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.shiwake_no, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.haiten_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.jigyoshoshishobako_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.chakuunchin_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.shiharai_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.tokuryokin_sbt, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.ryokin_taikei_kbn, False, True))
            ' This value is numeric even though the values around it are strings, matching the
            ' position of ryokin_sizeorjyuryo in the column list.
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.ryokin_sizeorjyuryo))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.ryokin_calc_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.ryokin_calc_error_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.shohizei_bear_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.shohizei_calc_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.hikikaekin_calc_sbt, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.sashidashi_zip, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.sashidashi_ken_jis, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.sashidashi_shiku_jis, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.chitai_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kofu_sbt, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.kanyusya_nm, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.furikae_account, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.sogo_account, False, True))
            ' The two matome_sokin values are numeric; the date-like matome values after them go
            ' through the string helper.
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.matome_sokin_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.matome_sokin_kingaku))
            ' From matome_kakikomi_ymd to yumail_spsiyo_kbn there are thirty-two consecutive
            ' string values, one per column in the same stretch of the column list.
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.matome_kakikomi_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.matome_nyukin_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.matome_keiri_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.matome_kessai_sbt, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.torikomi_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_renkeijushin_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syuyaku_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.saki_renkeisoshin_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.okuriprint_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.hikaeprint_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yoyakumake_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.khikiukemake_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.tsuiseki_no_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.unchincalc_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.todoke_mailmake_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.goirai_mailsoshin_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.sashidashiprint_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.juryosyoprint_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.juryosyo_id, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.oguchifdmake_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.okuripreprint_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.khikiuke_sagyo_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.haikan_sagyo_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.jiko_sagyo_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.daibikisokin_sagyo_ymd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.hai_statussyuyaku_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.hai_statusmeisai_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.syukkamotosaki_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.input_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.input_hojo_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.unchin_siyo_kbn, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yumail_spsiyo_kbn, False, True))
            ' Eight numeric trans_* values, in the same order as their column names.
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_sokosu_suryo))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_fukusuko_suryo))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_daibiki_shinadai_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_daibiki_shinashohizei_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_kamotsu_amn))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_shohin_jyuryo))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_shikii_jyuryo))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.trans_songaiyosyo_amn))
            ' del_kbn is taken from the row like any other text column; this method sets no value
            ' for it itself.
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.del_kbn, False, True))
            ' Value for toroku_ymd: ConvertSqlDate is called here instead of reading a row
            ' property, so any toroku_ymd held by ProductRow is not used by this insert.
            sb.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
            ' Value for koshin_ymd: a second, separate ConvertSqlDate call, so the row's own
            ' koshin_ymd is likewise not used; the trailing space after each of these two values
            ' is only spacing in the SQL text.
            sb.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
            ' The koshin login ids still come from ProductRow, so the caller supplies who is
            ' recorded even though the two timestamps are produced here.
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.koshin_login_group_id, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.koshin_login_user_id, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.yoyaku_shikibetsu_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.cvs_hanbetsu_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.cvs_gyosya_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.cvs_cvs_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.cvs_cvs_nm, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.cvs_tenpo_cd, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.cvs_tenpo_nm, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.cvs_ninsho_no, False, True))
            ' The four matome_shina* amounts are numeric and come right after the ten text values
            ' for yoyaku_shikibetsu_cd and the cvs_* columns.
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinadai_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinashohizei_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinainshizei_kingaku))
            sb.AppendLine("," & SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinakazei_kingaku))
            ' Ten field_yobi values, in the same order as the last ten column names; after this
            ' line both lists hold 130 entries.
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi01, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi02, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi03, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi04, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi05, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi06, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi07, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi08, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi09, False, True))
            sb.AppendLine("," & SqlHelper.GetSqlCharForString(ProductRow.field_yobi10, False, True))
            ' Closes the value list; the statement is now complete and nothing else is added
            ' before execution.
            sb.AppendLine(")")
            ' Only creation, execution and cleanup sit in the Try; building the string above
            ' cannot leave an open query behind, so it needs no cleanup.
            Try
                '処理の実行
                objPreparedQuery = dAccess.CreatePreparedQuery(sb.ToString)
                ' A single execution with no result read back; the method does not check how many
                ' rows were affected.
                objPreparedQuery.ExecuteNoQuery()
            Catch ex As Exception
                ' The caught exception is thrown on to the caller after Finally runs; this method
                ' does no rollback, retry or logging of its own.
                Throw ex
            Finally
                ' Runs whether execution succeeded or failed; the check covers the case where
                ' CreatePreparedQuery threw and objPreparedQuery is still Nothing.
                If Not (objPreparedQuery Is Nothing) Then
                    ' The query object is created and disposed within this one call, so no
                    ' prepared query outlives the method or is reused for a later insert.
                    objPreparedQuery.Dispose()
                End If
            End Try

        End Sub

    End Class

End Namespace

' Builds and runs one SQL UPDATE against table T070DpcPlnTrxHer_3, copying nearly every column
' value of a HeadRow onto the stored row that matches the row's key columns. The statement text is
' assembled line by line in a StringBuilder. Each value is turned into SQL literal text by
' SqlHelper: GetSqlCharForString for text columns and GetSqlCharForNumber for numeric ones. The
' finished text goes to a PreparedQuery created from the caller's DataAccess, which runs it and is
' disposed afterwards. An optional flag decides whether del_kbn is forced to '0' or taken from the
' row.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

Namespace Entity
    Partial Public Class T070DpcPlnTrxHer

#Region " メソッド "

#Region "UpdateHeadData_3"

        ''' <summary>
        ''' Overwrites the SET columns of the matching T070DpcPlnTrxHer_3 row with ProductRow's
        ''' values and returns nothing. Every listed column is written on each call, so a caller
        ''' cannot leave one unchanged: whatever the helper emits for the HeadRow property replaces
        ''' the stored value. delkb_0mode defaults to True. With True, del_kbn is reset to '0'; with
        ''' False, it takes ProductRow.del_kbn. The method does not read a row count, so it does not
        ''' itself detect that no row matched.
        ''' </summary>
        Public Sub UpdateHeadData_3(ByVal dAccess As DataAccess, ByVal ProductRow As HeadRow, Optional ByVal delkb_0mode As Boolean = True)

            ' AppendLine's line breaks are the only whitespace between "SET" and the first column
            ' and between the last assignment and "WHERE". Switching to Append without adding
            ' spaces would merge those tokens and break the statement.
            Dim sqlBuffer As New StringBuilder
            ' query stays Nothing until CreatePreparedQuery returns. If that call throws, the
            ' Finally block sees Nothing and skips Dispose.
            Dim query As PreparedQuery = Nothing

            ' The target table carries the _3 suffix, which matches the method name, rather than
            ' the class name T070DpcPlnTrxHer.
            sqlBuffer.AppendLine("UPDATE T070DpcPlnTrxHer_3 SET")
            ' The first assignment must stay without a leading comma, and every later one must
            ' start with one. When reordering or inserting columns, keep exactly one comma-free
            ' item right after SET. The padding spaces before "=" are insignificant to SQL.
            sqlBuffer.AppendLine("syuka_kibou_kbn                         =" & (SqlHelper.GetSqlCharForString(ProductRow.syuka_kibou_kbn, False, True)))

            ' In the SET list, text columns all use the three-argument GetSqlCharForString with
            ' the same flags (False, True). Keep those flags when adding a text column so it is
            ' rendered like its neighbours.
            sqlBuffer.AppendLine(",syuka_ymd                             =" & (SqlHelper.GetSqlCharForString(ProductRow.syuka_ymd, False, True)))
            sqlBuffer.AppendLine(",syuka_zon_kbn                         =" & (SqlHelper.GetSqlCharForString(ProductRow.syuka_zon_kbn, False, True)))
            sqlBuffer.AppendLine(",shiten_renkei_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.shiten_renkei_kbn, False, True)))
            ' SQLHelper and SqlHelper are the same class because Visual Basic identifiers are not
            ' case-sensitive. Numeric columns go through GetSqlCharForNumber, and its text is
            ' appended as returned with no quoting added here.
            sqlBuffer.AppendLine(",daibiki_shinadai_kingaku             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.daibiki_shinadai_kingaku)))
            sqlBuffer.AppendLine(",daibiki_shinashohizei_kingaku         =" & (SQLHelper.GetSqlCharForNumber(ProductRow.daibiki_shinashohizei_kingaku)))
            sqlBuffer.AppendLine(",daibiki_shinakazei_kingaku             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.daibiki_shinakazei_kingaku)))
            sqlBuffer.AppendLine(",daibiki_shinainshizei_kingaku         =" & (SQLHelper.GetSqlCharForNumber(ProductRow.daibiki_shinainshizei_kingaku)))
            sqlBuffer.AppendLine(",daibiki_shinasokin_amn                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.daibiki_shinasokin_amn)))
            sqlBuffer.AppendLine(",daibiki_shinasokin_kingaku             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.daibiki_shinasokin_kingaku)))
            sqlBuffer.AppendLine(",daibiki_matome_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.daibiki_matome_kbn, False, True)))
            sqlBuffer.AppendLine(",hikikaekin_syuyaku_kbn                 =" & (SqlHelper.GetSqlCharForString(ProductRow.hikikaekin_syuyaku_kbn, False, True)))
            sqlBuffer.AppendLine(",daibiki_sokin_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.daibiki_sokin_kbn, False, True)))
            ' The _amn columns from here through ryosyu_amn are all numeric and are written
            ' straight from the matching HeadRow properties. None are computed in this method, so
            ' any totals must already be consistent in ProductRow.
            sqlBuffer.AppendLine(",unchin_amn                             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.unchin_amn)))
            sqlBuffer.AppendLine(",fukurounchin_amn                     =" & (SQLHelper.GetSqlCharForNumber(ProductRow.fukurounchin_amn)))
            sqlBuffer.AppendLine(",kihonryokin_amn                     =" & (SQLHelper.GetSqlCharForNumber(ProductRow.kihonryokin_amn)))
            sqlBuffer.AppendLine(",warimashi_amn                         =" & (SQLHelper.GetSqlCharForNumber(ProductRow.warimashi_amn)))
            sqlBuffer.AppendLine(",sokutatsushitei_amn                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.sokutatsushitei_amn)))
            sqlBuffer.AppendLine(",horei_amn                             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.horei_amn)))
            sqlBuffer.AppendLine(",waribiki_amn                         =" & (SQLHelper.GetSqlCharForNumber(ProductRow.waribiki_amn)))
            sqlBuffer.AppendLine(",yuubinsyokei_amn                     =" & (SQLHelper.GetSqlCharForNumber(ProductRow.yuubinsyokei_amn)))
            sqlBuffer.AppendLine(",kakitome_amn                         =" & (SQLHelper.GetSqlCharForNumber(ProductRow.kakitome_amn)))
            sqlBuffer.AppendLine(",shizai_amn                             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.shizai_amn)))
            sqlBuffer.AppendLine(",daibiki_hikikae_amn                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.daibiki_hikikae_amn)))
            sqlBuffer.AppendLine(",chosei_amn                             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.chosei_amn)))
            sqlBuffer.AppendLine(",sonota_amn                             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.sonota_amn)))
            sqlBuffer.AppendLine(",unchinshohizei_amn                     =" & (SQLHelper.GetSqlCharForNumber(ProductRow.unchinshohizei_amn)))
            sqlBuffer.AppendLine(",ryosyu_amn                             =" & (SQLHelper.GetSqlCharForNumber(ProductRow.ryosyu_amn)))
            ' tomeoki_kikan does not end in _amn but is still passed through the numeric helper.
            ' Choose the helper by the column's type, not by its name pattern.
            sqlBuffer.AppendLine(",tomeoki_kikan                         =" & (SQLHelper.GetSqlCharForNumber(ProductRow.tomeoki_kikan)))
            sqlBuffer.AppendLine(",zip_error_kbn                         =" & (SqlHelper.GetSqlCharForString(ProductRow.zip_error_kbn, False, True)))
            sqlBuffer.AppendLine(",comgyoshu_kbn                         =" & (SqlHelper.GetSqlCharForString(ProductRow.comgyoshu_kbn, False, True)))
            sqlBuffer.AppendLine(",kamotsushohin_cd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.kamotsushohin_cd, False, True)))
            sqlBuffer.AppendLine(",tokushuyuso_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.tokushuyuso_kbn, False, True)))
            sqlBuffer.AppendLine(",shiwake_no                             =" & (SqlHelper.GetSqlCharForString(ProductRow.shiwake_no, False, True)))
            sqlBuffer.AppendLine(",haiten_cd                             =" & (SqlHelper.GetSqlCharForString(ProductRow.haiten_cd, False, True)))
            sqlBuffer.AppendLine(",jigyoshoshishobako_kbn                 =" & (SqlHelper.GetSqlCharForString(ProductRow.jigyoshoshishobako_kbn, False, True)))
            sqlBuffer.AppendLine(",chakuunchin_cd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.chakuunchin_cd, False, True)))
            sqlBuffer.AppendLine(",shiharai_kbn                         =" & (SqlHelper.GetSqlCharForString(ProductRow.shiharai_kbn, False, True)))
            sqlBuffer.AppendLine(",tokuryokin_sbt                         =" & (SqlHelper.GetSqlCharForString(ProductRow.tokuryokin_sbt, False, True)))
            sqlBuffer.AppendLine(",ryokin_taikei_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.ryokin_taikei_kbn, False, True)))
            ' ryokin_sizeorjyuryo sits among text columns but is rendered with the numeric helper,
            ' matching how its HeadRow property is written here.
            sqlBuffer.AppendLine(",ryokin_sizeorjyuryo                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.ryokin_sizeorjyuryo)))
            sqlBuffer.AppendLine(",ryokin_calc_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.ryokin_calc_kbn, False, True)))
            sqlBuffer.AppendLine(",ryokin_calc_error_kbn                 =" & (SqlHelper.GetSqlCharForString(ProductRow.ryokin_calc_error_kbn, False, True)))
            sqlBuffer.AppendLine(",shohizei_bear_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.shohizei_bear_kbn, False, True)))
            sqlBuffer.AppendLine(",shohizei_calc_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.shohizei_calc_kbn, False, True)))
            sqlBuffer.AppendLine(",hikikaekin_calc_sbt                 =" & (SqlHelper.GetSqlCharForString(ProductRow.hikikaekin_calc_sbt, False, True)))
            sqlBuffer.AppendLine(",sashidashi_zip                         =" & (SqlHelper.GetSqlCharForString(ProductRow.sashidashi_zip, False, True)))
            sqlBuffer.AppendLine(",sashidashi_ken_jis                     =" & (SqlHelper.GetSqlCharForString(ProductRow.sashidashi_ken_jis, False, True)))
            sqlBuffer.AppendLine(",sashidashi_shiku_jis                 =" & (SqlHelper.GetSqlCharForString(ProductRow.sashidashi_shiku_jis, False, True)))
            sqlBuffer.AppendLine(",chitai_kbn                             =" & (SqlHelper.GetSqlCharForString(ProductRow.chitai_kbn, False, True)))
            sqlBuffer.AppendLine(",kofu_sbt                             =" & (SqlHelper.GetSqlCharForString(ProductRow.kofu_sbt, False, True)))
            sqlBuffer.AppendLine(",kanyusya_nm                         =" & (SqlHelper.GetSqlCharForString(ProductRow.kanyusya_nm, False, True)))
            sqlBuffer.AppendLine(",furikae_account                     =" & (SqlHelper.GetSqlCharForString(ProductRow.furikae_account, False, True)))
            sqlBuffer.AppendLine(",sogo_account                         =" & (SqlHelper.GetSqlCharForString(ProductRow.sogo_account, False, True)))
            sqlBuffer.AppendLine(",matome_sokin_amn                     =" & (SQLHelper.GetSqlCharForNumber(ProductRow.matome_sokin_amn)))
            sqlBuffer.AppendLine(",matome_sokin_kingaku                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.matome_sokin_kingaku)))
            ' Columns ending in _ymd are written through the text helper. They store whatever text
            ' ProductRow holds, unlike koshin_ymd, whose value is produced on the SQL side from
            ' SqlHelper.ConvertSqlDate.
            sqlBuffer.AppendLine(",matome_kakikomi_ymd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.matome_kakikomi_ymd, False, True)))
            sqlBuffer.AppendLine(",matome_nyukin_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.matome_nyukin_ymd, False, True)))
            sqlBuffer.AppendLine(",matome_keiri_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.matome_keiri_ymd, False, True)))
            sqlBuffer.AppendLine(",matome_kessai_sbt                     =" & (SqlHelper.GetSqlCharForString(ProductRow.matome_kessai_sbt, False, True)))
            sqlBuffer.AppendLine(",torikomi_ymd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.torikomi_ymd, False, True)))
            sqlBuffer.AppendLine(",saki_renkeijushin_ymd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.saki_renkeijushin_ymd, False, True)))
            sqlBuffer.AppendLine(",syuyaku_ymd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.syuyaku_ymd, False, True)))
            sqlBuffer.AppendLine(",saki_renkeisoshin_ymd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.saki_renkeisoshin_ymd, False, True)))
            sqlBuffer.AppendLine(",okuriprint_ymd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.okuriprint_ymd, False, True)))
            sqlBuffer.AppendLine(",hikaeprint_ymd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.hikaeprint_ymd, False, True)))
            sqlBuffer.AppendLine(",yoyakumake_ymd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.yoyakumake_ymd, False, True)))
            sqlBuffer.AppendLine(",khikiukemake_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.khikiukemake_ymd, False, True)))
            sqlBuffer.AppendLine(",unchincalc_ymd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.unchincalc_ymd, False, True)))
            sqlBuffer.AppendLine(",todoke_mailmake_ymd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.todoke_mailmake_ymd, False, True)))
            sqlBuffer.AppendLine(",goirai_mailsoshin_ymd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.goirai_mailsoshin_ymd, False, True)))
            sqlBuffer.AppendLine(",sashidashiprint_ymd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.sashidashiprint_ymd, False, True)))
            sqlBuffer.AppendLine(",juryosyoprint_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.juryosyoprint_ymd, False, True)))
            sqlBuffer.AppendLine(",oguchifdmake_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.oguchifdmake_ymd, False, True)))
            sqlBuffer.AppendLine(",okuripreprint_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.okuripreprint_ymd, False, True)))
            sqlBuffer.AppendLine(",khikiuke_sagyo_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.khikiuke_sagyo_ymd, False, True)))
            sqlBuffer.AppendLine(",haikan_sagyo_ymd                     =" & (SqlHelper.GetSqlCharForString(ProductRow.haikan_sagyo_ymd, False, True)))
            sqlBuffer.AppendLine(",jiko_sagyo_ymd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.jiko_sagyo_ymd, False, True)))
            sqlBuffer.AppendLine(",daibikisokin_sagyo_ymd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.daibikisokin_sagyo_ymd, False, True)))
            ' These status code columns are plain text from ProductRow. The method applies no
            ' transition rule, so whatever status the caller set is stored.
            sqlBuffer.AppendLine(",hai_statussyuyaku_cd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.hai_statussyuyaku_cd, False, True)))
            sqlBuffer.AppendLine(",hai_statusmeisai_cd                 =" & (SqlHelper.GetSqlCharForString(ProductRow.hai_statusmeisai_cd, False, True)))
            sqlBuffer.AppendLine(",syukkamotosaki_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.syukkamotosaki_kbn, False, True)))
            sqlBuffer.AppendLine(",input_kbn                             =" & (SqlHelper.GetSqlCharForString(ProductRow.input_kbn, False, True)))
            sqlBuffer.AppendLine(",input_hojo_kbn                         =" & (SqlHelper.GetSqlCharForString(ProductRow.input_hojo_kbn, False, True)))
            sqlBuffer.AppendLine(",unchin_siyo_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.unchin_siyo_kbn, False, True)))
            sqlBuffer.AppendLine(",yumail_spsiyo_kbn                     =" & (SqlHelper.GetSqlCharForString(ProductRow.yumail_spsiyo_kbn, False, True)))
            ' The trans_ columns are all numeric and are written through GetSqlCharForNumber.
            sqlBuffer.AppendLine(",trans_sokosu_suryo                     =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_sokosu_suryo)))
            sqlBuffer.AppendLine(",trans_fukusuko_suryo                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_fukusuko_suryo)))
            sqlBuffer.AppendLine(",trans_daibiki_shinadai_kingaku         =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_daibiki_shinadai_kingaku)))
            sqlBuffer.AppendLine(",trans_daibiki_shinashohizei_kingaku =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_daibiki_shinashohizei_kingaku)))
            sqlBuffer.AppendLine(",trans_kamotsu_amn                     =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_kamotsu_amn)))
            sqlBuffer.AppendLine(",trans_shohin_jyuryo                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_shohin_jyuryo)))
            sqlBuffer.AppendLine(",trans_shikii_jyuryo                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_shikii_jyuryo)))
            sqlBuffer.AppendLine(",trans_songaiyosyo_amn                 =" & (SQLHelper.GetSqlCharForNumber(ProductRow.trans_songaiyosyo_amn)))
            ' With the default True, del_kbn is forced to '0' whatever ProductRow.del_kbn holds.
            ' For example, a row carrying del_kbn "1" updated with the default ends up with '0' in
            ' the table. Only an explicit False makes the stored value follow ProductRow.
            If delkb_0mode Then
                ' This is a hard-coded quoted literal rather than a helper call, so the value is
                ' the same on every call in this mode.
                sqlBuffer.AppendLine(",del_kbn                             = '0' ")
            Else
                ' Here del_kbn takes the same text-helper rendering as the other text columns.
                sqlBuffer.AppendLine(",del_kbn                             = " & (SqlHelper.GetSqlCharForString(ProductRow.del_kbn, False, True)))
            End If
            ' ConvertSqlDate's result is appended as raw SQL text, not wrapped by
            ' GetSqlCharForString. The update timestamp therefore comes from that helper, not from
            ' ProductRow, and the trailing space has no effect on the statement.
            sqlBuffer.AppendLine(",koshin_ymd                             = " & (SqlHelper.ConvertSqlDate & " "))
            ' The koshin_login_* columns record who made the update. They are separate from
            ' login_group_id and login_user_id, which appear only in WHERE and are never changed
            ' by this statement.
            sqlBuffer.AppendLine(",koshin_login_group_id                 =" & (SqlHelper.GetSqlCharForString(ProductRow.koshin_login_group_id, False, True)))
            sqlBuffer.AppendLine(",koshin_login_user_id                 =" & (SqlHelper.GetSqlCharForString(ProductRow.koshin_login_user_id, False, True)))

            ' The columns from here on follow the koshin_ columns in the list. Their position in
            ' SET has no effect on the result, since all assignments apply to the same row.
            sqlBuffer.AppendLine(",yoyaku_shikibetsu_cd               =" & (SqlHelper.GetSqlCharForString(ProductRow.yoyaku_shikibetsu_cd, False, True)))
            sqlBuffer.AppendLine(",cvs_hanbetsu_cd                    =" & (SqlHelper.GetSqlCharForString(ProductRow.cvs_hanbetsu_cd, False, True)))
            sqlBuffer.AppendLine(",cvs_gyosya_cd                      =" & (SqlHelper.GetSqlCharForString(ProductRow.cvs_gyosya_cd, False, True)))
            sqlBuffer.AppendLine(",cvs_cvs_cd                         =" & (SqlHelper.GetSqlCharForString(ProductRow.cvs_cvs_cd, False, True)))
            sqlBuffer.AppendLine(",cvs_cvs_nm                         =" & (SqlHelper.GetSqlCharForString(ProductRow.cvs_cvs_nm, False, True)))
            sqlBuffer.AppendLine(",cvs_tenpo_cd                       =" & (SqlHelper.GetSqlCharForString(ProductRow.cvs_tenpo_cd, False, True)))
            sqlBuffer.AppendLine(",cvs_tenpo_nm                       =" & (SqlHelper.GetSqlCharForString(ProductRow.cvs_tenpo_nm, False, True)))
            sqlBuffer.AppendLine(",cvs_ninsho_no                      =" & (SqlHelper.GetSqlCharForString(ProductRow.cvs_ninsho_no, False, True)))

            ' The matome_ amount columns are numeric and are rendered like the other amounts.
            sqlBuffer.AppendLine(",matome_shinadai_kingaku            =" & (SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinadai_kingaku)))
            sqlBuffer.AppendLine(",matome_shinashohizei_kingaku       =" & (SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinashohizei_kingaku)))
            sqlBuffer.AppendLine(",matome_shinainshizei_kingaku       =" & (SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinainshizei_kingaku)))
            sqlBuffer.AppendLine(",matome_shinakazei_kingaku          =" & (SqlHelper.GetSqlCharForNumber(ProductRow.matome_shinakazei_kingaku)))

            ' The ten field_yobi columns are written on every call like the rest. A HeadRow that
            ' never sets them still overwrites their stored values with whatever the helper
            ' produces for the property.
            sqlBuffer.AppendLine(",field_yobi01                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi01, False, True)))
            sqlBuffer.AppendLine(",field_yobi02                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi02, False, True)))
            sqlBuffer.AppendLine(",field_yobi03                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi03, False, True)))
            sqlBuffer.AppendLine(",field_yobi04                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi04, False, True)))
            sqlBuffer.AppendLine(",field_yobi05                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi05, False, True)))
            sqlBuffer.AppendLine(",field_yobi06                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi06, False, True)))
            sqlBuffer.AppendLine(",field_yobi07                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi07, False, True)))
            sqlBuffer.AppendLine(",field_yobi08                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi08, False, True)))
            sqlBuffer.AppendLine(",field_yobi09                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi09, False, True)))
            sqlBuffer.AppendLine(",field_yobi10                       =" & (SqlHelper.GetSqlCharForString(ProductRow.field_yobi10, False, True)))

            ' "1=1" is always true and lets every key condition below start uniformly with AND.
            sqlBuffer.AppendLine("WHERE 1=1")
            ' The WHERE clause uses the one-argument GetSqlCharForString, unlike the
            ' three-argument form in SET. Key values may therefore be rendered differently from
            ' SET values.
            sqlBuffer.AppendLine("AND com_member_id  =" & SqlHelper.GetSqlCharForString(ProductRow.com_member_id))
            sqlBuffer.AppendLine("AND com_pc_id      =" & SqlHelper.GetSqlCharForString(ProductRow.com_pc_id))
            sqlBuffer.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(ProductRow.login_group_id))
            sqlBuffer.AppendLine("AND login_user_id  =" & SqlHelper.GetSqlCharForString(ProductRow.login_user_id))

            ' The row is identified by seven ANDed equality conditions: four owner columns plus
            ' kanri_no (text) and meisai_no and meisai_eda_no (numeric). If no stored row matches,
            ' nothing changes. If several match, all of them receive the same values.
            sqlBuffer.AppendLine("AND kanri_no       =" & SqlHelper.GetSqlCharForString(ProductRow.kanri_no))
            sqlBuffer.AppendLine("AND meisai_no      =" & SqlHelper.GetSqlCharForNumber(ProductRow.meisai_no))
            sqlBuffer.AppendLine("AND meisai_eda_no  =" & SqlHelper.GetSqlCharForNumber(ProductRow.meisai_eda_no))

            Try
                ' The whole statement, values already inlined as literal text, is handed over as
                ' one string. No parameters are bound afterwards.
                query = dAccess.CreatePreparedQuery(sqlBuffer.ToString)
                ' The statement runs immediately, and the returned result, if any, is not used.
                query.ExecuteNoQuery()
            Catch ex As Exception
                ' An exception from creating or running the query is passed on to the caller, and
                ' the Finally block still disposes the query.
                Throw ex
            Finally
                ' Disposing in Finally releases the query on both success and failure. The null
                ' check covers a CreatePreparedQuery call that threw before assigning query.
                If query IsNot Nothing Then query.Dispose()
            End Try
        End Sub
#End Region
#End Region
    End Class


End Namespace

' Overwrites one existing row of T070DpcPlnTrxHer_3 with the values held in a HeadRow. The method
' builds a single UPDATE statement as literal SQL text, with each column value rendered by
' SqlHelper, and runs it through the DataAccess the caller passes in. Two arguments change the
' shape of that statement: delkb_0mode decides whether del_kbn is forced to '0' or copied from the
' row, and SyukkaRenkeiDatakbn decides whether a further block of reservation, convenience-store
' and spare columns is also written. The target row is found by seven key columns taken from the
' same HeadRow.
Imports Byd.Connection
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
Partial Public Class T070DpcPlnTrxHer


    ''' <summary>
    ''' 【出荷連携データ】 更新 （出荷区分引数）
    ''' </summary>
    ''' <param name="dAccess">DataAccessオブジェクト</param>
    ''' <returns>なし</returns>
    Public Sub UpdateHeadData_3_SyukkaRenkeiData(ByVal dAccess As DataAccess _
                                       , ByVal ProductRow As T070DpcPlnTrxHer.HeadRow _
                                       , ByVal SyukkaRenkeiDatakbn As String _
                                       , Optional ByVal delkb_0mode As Boolean = True)

        ' The statement is built line by line in this buffer and is sent only once, after the
        ' WHERE clause is complete, so each SET entry after the first must start with a comma.
        Dim sb As New StringBuilder
        ' Starts as Nothing so the Finally block can tell whether CreatePreparedQuery ever
        ' returned an object to dispose.
        Dim query As PreparedQuery = Nothing

        ' The target is the _3 table. Every column listed below is overwritten with whatever the
        ' HeadRow currently holds, so the caller must load the full row first, not just the fields
        ' it means to change.
        sb.AppendLine("UPDATE T070DpcPlnTrxHer_3 SET")
        ' Text columns go through GetSqlCharForString with two extra arguments (False, True),
        ' while numeric columns below use GetSqlCharForNumber. Moving a column from one helper to
        ' the other changes how its value is written into the SQL text.
        sb.AppendLine("syuka_kibou_kbn                         =" & SqlHelper.GetSqlCharForString(ProductRow.syuka_kibou_kbn, False, True))
        sb.AppendLine(",syuka_ymd                             =" & SqlHelper.GetSqlCharForString(ProductRow.syuka_ymd, False, True))
        sb.AppendLine(",syuka_zon_kbn                         =" & SqlHelper.GetSqlCharForString(ProductRow.syuka_zon_kbn, False, True))
        sb.AppendLine(",shiten_renkei_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.shiten_renkei_kbn, False, True))
        ' Cash-on-delivery amounts are numeric and so go through GetSqlCharForNumber, unlike the
        ' class and code columns around them.
        sb.AppendLine(",daibiki_shinadai_kingaku             =" & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinadai_kingaku))
        sb.AppendLine(",daibiki_shinashohizei_kingaku         =" & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinashohizei_kingaku))
        sb.AppendLine(",daibiki_shinakazei_kingaku             =" & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinakazei_kingaku))
        sb.AppendLine(",daibiki_shinainshizei_kingaku         =" & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinainshizei_kingaku))
        sb.AppendLine(",daibiki_shinasokin_amn                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinasokin_amn))
        sb.AppendLine(",daibiki_shinasokin_kingaku             =" & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_shinasokin_kingaku))
        sb.AppendLine(",daibiki_matome_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.daibiki_matome_kbn, False, True))
        sb.AppendLine(",hikikaekin_syuyaku_kbn                 =" & SqlHelper.GetSqlCharForString(ProductRow.hikikaekin_syuyaku_kbn, False, True))
        sb.AppendLine(",daibiki_sokin_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.daibiki_sokin_kbn, False, True))
        ' The charge breakdown from here to ryosyu_amn is numeric throughout. Each amount is
        ' copied as it stands, and nothing here recomputes or checks that the parts add up to a
        ' total.
        sb.AppendLine(",unchin_amn                             =" & SqlHelper.GetSqlCharForNumber(ProductRow.unchin_amn))
        sb.AppendLine(",fukurounchin_amn                     =" & SqlHelper.GetSqlCharForNumber(ProductRow.fukurounchin_amn))
        sb.AppendLine(",kihonryokin_amn                     =" & SqlHelper.GetSqlCharForNumber(ProductRow.kihonryokin_amn))
        sb.AppendLine(",warimashi_amn                         =" & SqlHelper.GetSqlCharForNumber(ProductRow.warimashi_amn))
        sb.AppendLine(",sokutatsushitei_amn                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.sokutatsushitei_amn))
        sb.AppendLine(",horei_amn                             =" & SqlHelper.GetSqlCharForNumber(ProductRow.horei_amn))
        sb.AppendLine(",waribiki_amn                         =" & SqlHelper.GetSqlCharForNumber(ProductRow.waribiki_amn))
        sb.AppendLine(",yuubinsyokei_amn                     =" & SqlHelper.GetSqlCharForNumber(ProductRow.yuubinsyokei_amn))
        sb.AppendLine(",kakitome_amn                         =" & SqlHelper.GetSqlCharForNumber(ProductRow.kakitome_amn))
        sb.AppendLine(",shizai_amn                             =" & SqlHelper.GetSqlCharForNumber(ProductRow.shizai_amn))
        sb.AppendLine(",daibiki_hikikae_amn                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.daibiki_hikikae_amn))
        sb.AppendLine(",chosei_amn                             =" & SqlHelper.GetSqlCharForNumber(ProductRow.chosei_amn))
        sb.AppendLine(",sonota_amn                             =" & SqlHelper.GetSqlCharForNumber(ProductRow.sonota_amn))
        sb.AppendLine(",unchinshohizei_amn                     =" & SqlHelper.GetSqlCharForNumber(ProductRow.unchinshohizei_amn))
        sb.AppendLine(",ryosyu_amn                             =" & SqlHelper.GetSqlCharForNumber(ProductRow.ryosyu_amn))
        ' tomeoki_kikan is written as a number even though it sits among text columns, so the row
        ' must hold a numeric value for it.
        sb.AppendLine(",tomeoki_kikan                         =" & SqlHelper.GetSqlCharForNumber(ProductRow.tomeoki_kikan))
        sb.AppendLine(",zip_error_kbn                         =" & SqlHelper.GetSqlCharForString(ProductRow.zip_error_kbn, False, True))
        sb.AppendLine(",comgyoshu_kbn                         =" & SqlHelper.GetSqlCharForString(ProductRow.comgyoshu_kbn, False, True))
        sb.AppendLine(",kamotsushohin_cd                     =" & SqlHelper.GetSqlCharForString(ProductRow.kamotsushohin_cd, False, True))
        sb.AppendLine(",tokushuyuso_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.tokushuyuso_kbn, False, True))
        sb.AppendLine(",shiwake_no                             =" & SqlHelper.GetSqlCharForString(ProductRow.shiwake_no, False, True))
        sb.AppendLine(",haiten_cd                             =" & SqlHelper.GetSqlCharForString(ProductRow.haiten_cd, False, True))
        sb.AppendLine(",jigyoshoshishobako_kbn                 =" & SqlHelper.GetSqlCharForString(ProductRow.jigyoshoshishobako_kbn, False, True))
        sb.AppendLine(",chakuunchin_cd                         =" & SqlHelper.GetSqlCharForString(ProductRow.chakuunchin_cd, False, True))
        sb.AppendLine(",shiharai_kbn                         =" & SqlHelper.GetSqlCharForString(ProductRow.shiharai_kbn, False, True))
        sb.AppendLine(",tokuryokin_sbt                         =" & SqlHelper.GetSqlCharForString(ProductRow.tokuryokin_sbt, False, True))
        sb.AppendLine(",ryokin_taikei_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.ryokin_taikei_kbn, False, True))
        ' ryokin_sizeorjyuryo is the one numeric column in this run of charge-calculation class
        ' codes.
        sb.AppendLine(",ryokin_sizeorjyuryo                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.ryokin_sizeorjyuryo))
        sb.AppendLine(",ryokin_calc_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.ryokin_calc_kbn, False, True))
        sb.AppendLine(",ryokin_calc_error_kbn                 =" & SqlHelper.GetSqlCharForString(ProductRow.ryokin_calc_error_kbn, False, True))
        sb.AppendLine(",shohizei_bear_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.shohizei_bear_kbn, False, True))
        sb.AppendLine(",shohizei_calc_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.shohizei_calc_kbn, False, True))
        sb.AppendLine(",hikikaekin_calc_sbt                 =" & SqlHelper.GetSqlCharForString(ProductRow.hikikaekin_calc_sbt, False, True))
        sb.AppendLine(",sashidashi_zip                         =" & SqlHelper.GetSqlCharForString(ProductRow.sashidashi_zip, False, True))
        sb.AppendLine(",sashidashi_ken_jis                     =" & SqlHelper.GetSqlCharForString(ProductRow.sashidashi_ken_jis, False, True))
        sb.AppendLine(",sashidashi_shiku_jis                 =" & SqlHelper.GetSqlCharForString(ProductRow.sashidashi_shiku_jis, False, True))
        sb.AppendLine(",chitai_kbn                             =" & SqlHelper.GetSqlCharForString(ProductRow.chitai_kbn, False, True))
        sb.AppendLine(",kofu_sbt                             =" & SqlHelper.GetSqlCharForString(ProductRow.kofu_sbt, False, True))
        sb.AppendLine(",kanyusya_nm                         =" & SqlHelper.GetSqlCharForString(ProductRow.kanyusya_nm, False, True))
        sb.AppendLine(",furikae_account                     =" & SqlHelper.GetSqlCharForString(ProductRow.furikae_account, False, True))
        sb.AppendLine(",sogo_account                         =" & SqlHelper.GetSqlCharForString(ProductRow.sogo_account, False, True))
        sb.AppendLine(",matome_sokin_amn                     =" & SqlHelper.GetSqlCharForNumber(ProductRow.matome_sokin_amn))
        ' The _ymd columns from here down are passed as strings, not dates, so their stored form
        ' is whatever text the row holds.
        sb.AppendLine(",torikomi_ymd                         =" & SqlHelper.GetSqlCharForString(ProductRow.torikomi_ymd, False, True))
        sb.AppendLine(",saki_renkeijushin_ymd                 =" & SqlHelper.GetSqlCharForString(ProductRow.saki_renkeijushin_ymd, False, True))
        sb.AppendLine(",syuyaku_ymd                         =" & SqlHelper.GetSqlCharForString(ProductRow.syuyaku_ymd, False, True))
        sb.AppendLine(",saki_renkeisoshin_ymd                 =" & SqlHelper.GetSqlCharForString(ProductRow.saki_renkeisoshin_ymd, False, True))
        sb.AppendLine(",okuriprint_ymd                         =" & SqlHelper.GetSqlCharForString(ProductRow.okuriprint_ymd, False, True))
        sb.AppendLine(",hikaeprint_ymd                         =" & SqlHelper.GetSqlCharForString(ProductRow.hikaeprint_ymd, False, True))
        sb.AppendLine(",yoyakumake_ymd                         =" & SqlHelper.GetSqlCharForString(ProductRow.yoyakumake_ymd, False, True))
        sb.AppendLine(",khikiukemake_ymd                     =" & SqlHelper.GetSqlCharForString(ProductRow.khikiukemake_ymd, False, True))
        sb.AppendLine(",unchincalc_ymd                         =" & SqlHelper.GetSqlCharForString(ProductRow.unchincalc_ymd, False, True))
        sb.AppendLine(",todoke_mailmake_ymd                 =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_mailmake_ymd, False, True))
        sb.AppendLine(",goirai_mailsoshin_ymd                 =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_mailsoshin_ymd, False, True))
        sb.AppendLine(",sashidashiprint_ymd                 =" & SqlHelper.GetSqlCharForString(ProductRow.sashidashiprint_ymd, False, True))
        sb.AppendLine(",juryosyoprint_ymd                     =" & SqlHelper.GetSqlCharForString(ProductRow.juryosyoprint_ymd, False, True))
        sb.AppendLine(",oguchifdmake_ymd                     =" & SqlHelper.GetSqlCharForString(ProductRow.oguchifdmake_ymd, False, True))
        sb.AppendLine(",okuripreprint_ymd                     =" & SqlHelper.GetSqlCharForString(ProductRow.okuripreprint_ymd, False, True))
        sb.AppendLine(",khikiuke_sagyo_ymd                     =" & SqlHelper.GetSqlCharForString(ProductRow.khikiuke_sagyo_ymd, False, True))
        sb.AppendLine(",haikan_sagyo_ymd                     =" & SqlHelper.GetSqlCharForString(ProductRow.haikan_sagyo_ymd, False, True))
        sb.AppendLine(",jiko_sagyo_ymd                         =" & SqlHelper.GetSqlCharForString(ProductRow.jiko_sagyo_ymd, False, True))
        sb.AppendLine(",daibikisokin_sagyo_ymd                 =" & SqlHelper.GetSqlCharForString(ProductRow.daibikisokin_sagyo_ymd, False, True))
        ' The two status codes are plain text copies. No check ties them to the dates written just
        ' above.
        sb.AppendLine(",hai_statussyuyaku_cd                 =" & SqlHelper.GetSqlCharForString(ProductRow.hai_statussyuyaku_cd, False, True))
        sb.AppendLine(",hai_statusmeisai_cd                 =" & SqlHelper.GetSqlCharForString(ProductRow.hai_statusmeisai_cd, False, True))
        sb.AppendLine(",syukkamotosaki_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.syukkamotosaki_kbn, False, True))
        sb.AppendLine(",input_kbn                             =" & SqlHelper.GetSqlCharForString(ProductRow.input_kbn, False, True))
        sb.AppendLine(",input_hojo_kbn                         =" & SqlHelper.GetSqlCharForString(ProductRow.input_hojo_kbn, False, True))
        sb.AppendLine(",unchin_siyo_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.unchin_siyo_kbn, False, True))
        sb.AppendLine(",yumail_spsiyo_kbn                     =" & SqlHelper.GetSqlCharForString(ProductRow.yumail_spsiyo_kbn, False, True))
        ' The trans_ quantities, amounts and weights are all numeric.
        sb.AppendLine(",trans_sokosu_suryo                     =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_sokosu_suryo))
        sb.AppendLine(",trans_fukusuko_suryo                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_fukusuko_suryo))
        sb.AppendLine(",trans_daibiki_shinadai_kingaku         =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_daibiki_shinadai_kingaku))
        sb.AppendLine(",trans_daibiki_shinashohizei_kingaku =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_daibiki_shinashohizei_kingaku))
        sb.AppendLine(",trans_kamotsu_amn                     =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_kamotsu_amn))
        sb.AppendLine(",trans_shohin_jyuryo                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_shohin_jyuryo))
        sb.AppendLine(",trans_shikii_jyuryo                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_shikii_jyuryo))
        sb.AppendLine(",trans_songaiyosyo_amn                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.trans_songaiyosyo_amn))

        ' delkb_0mode defaults to True, so a caller that leaves out the last argument always
        ' writes del_kbn = '0'. Because the WHERE clause does not filter on del_kbn, a row whose
        ' flag is set is still matched and gets reset to '0'. Passing False keeps the row's own
        ' del_kbn value instead.
        If delkb_0mode = True Then
            ' The '0' is a fixed SQL literal here rather than a value run through SqlHelper.
            sb.AppendLine(",del_kbn                             = '0' ")
        Else
            ' Only in this branch does the HeadRow's del_kbn reach the table. For example, a row
            ' holding '1' keeps '1' when the method is called with delkb_0mode = False.
            sb.AppendLine(",del_kbn                             = " & SqlHelper.GetSqlCharForString(ProductRow.del_kbn, False, True))
        End If

        ' The update date comes from SqlHelper.ConvertSqlDate, not from the HeadRow, so any
        ' koshin_ymd already set on the row is ignored.
        sb.AppendLine(",koshin_ymd                             = " & SqlHelper.ConvertSqlDate & " ")
        ' The updater group and user are copied from the row's koshin_login_* fields. These are
        ' separate from login_group_id and login_user_id, which are used only as keys in the WHERE
        ' clause.
        sb.AppendLine(",koshin_login_group_id                 =" & SqlHelper.GetSqlCharForString(ProductRow.koshin_login_group_id, False, True))
        sb.AppendLine(",koshin_login_user_id                 =" & SqlHelper.GetSqlCharForString(ProductRow.koshin_login_user_id, False, True))

        '2015.08.28 修正入ってきた出荷連携区分が「1」ではない場合には項目更新
        If Not (SyukkaRenkeiDatakbn = "1") Then
            ' This block is appended only when SyukkaRenkeiDatakbn is not exactly "1". With "1"
            ' these eighteen columns keep their stored values. With "2", an empty string or
            ' Nothing (VB compares Nothing as an empty string) they are overwritten from the row.
            ' Because the comparison is plain string equality, "01" or " 1" also take this branch.
            sb.AppendLine(",yoyaku_shikibetsu_cd               =" & SqlHelper.GetSqlCharForString(ProductRow.yoyaku_shikibetsu_cd, False, True))
            ' The cvs_ code, name, store and authorisation-number columns are all written as text,
            ' with the same helper arguments as the main SET list.
            sb.AppendLine(",cvs_hanbetsu_cd                    =" & SqlHelper.GetSqlCharForString(ProductRow.cvs_hanbetsu_cd, False, True))
            sb.AppendLine(",cvs_gyosya_cd                      =" & SqlHelper.GetSqlCharForString(ProductRow.cvs_gyosya_cd, False, True))
            sb.AppendLine(",cvs_cvs_cd                         =" & SqlHelper.GetSqlCharForString(ProductRow.cvs_cvs_cd, False, True))
            sb.AppendLine(",cvs_cvs_nm                         =" & SqlHelper.GetSqlCharForString(ProductRow.cvs_cvs_nm, False, True))
            sb.AppendLine(",cvs_tenpo_cd                       =" & SqlHelper.GetSqlCharForString(ProductRow.cvs_tenpo_cd, False, True))
            sb.AppendLine(",cvs_tenpo_nm                       =" & SqlHelper.GetSqlCharForString(ProductRow.cvs_tenpo_nm, False, True))
            sb.AppendLine(",cvs_ninsho_no                      =" & SqlHelper.GetSqlCharForString(ProductRow.cvs_ninsho_no, False, True))
            ' The ten field_yobi columns are written only in this branch. A caller passing "1"
            ' cannot change them through this method.
            sb.AppendLine(",field_yobi01                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi01, False, True))
            sb.AppendLine(",field_yobi02                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi02, False, True))
            sb.AppendLine(",field_yobi03                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi03, False, True))
            sb.AppendLine(",field_yobi04                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi04, False, True))
            sb.AppendLine(",field_yobi05                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi05, False, True))
            sb.AppendLine(",field_yobi06                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi06, False, True))
            sb.AppendLine(",field_yobi07                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi07, False, True))
            sb.AppendLine(",field_yobi08                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi08, False, True))
            sb.AppendLine(",field_yobi09                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi09, False, True))
            ' This is the last SET entry, and it also ends with no trailing comma before WHERE, as
            ' the comma-first layout requires.
            sb.AppendLine(",field_yobi10                       =" & SqlHelper.GetSqlCharForString(ProductRow.field_yobi10, False, True))
        End If

        ' The always-true 1=1 lets every key condition below begin with AND. A key line can then
        ' be added or removed without touching the others.
        sb.AppendLine("WHERE 1=1")
        ' The row is identified by member, PC, login group, login user, management number, detail
        ' number and detail branch number. The key values use the one-argument form of
        ' GetSqlCharForString, unlike the SET list.
        sb.AppendLine("AND com_member_id  =" & SqlHelper.GetSqlCharForString(ProductRow.com_member_id))
        sb.AppendLine("AND com_pc_id      =" & SqlHelper.GetSqlCharForString(ProductRow.com_pc_id))
        sb.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(ProductRow.login_group_id))
        sb.AppendLine("AND login_user_id  =" & SqlHelper.GetSqlCharForString(ProductRow.login_user_id))
        sb.AppendLine("AND kanri_no       =" & SqlHelper.GetSqlCharForString(ProductRow.kanri_no))
        ' The two detail numbers are compared as numbers through GetSqlCharForNumber.
        sb.AppendLine("AND meisai_no      =" & SqlHelper.GetSqlCharForNumber(ProductRow.meisai_no))
        sb.AppendLine("AND meisai_eda_no  =" & SqlHelper.GetSqlCharForNumber(ProductRow.meisai_eda_no))

        ' The value returned by ExecuteNoQuery is not inspected. A key that matches no row
        ' therefore raises nothing here, and the call simply leaves the table unchanged.
        Try
            ' The finished statement text is handed over whole. No parameters are bound, because
            ' every value is already embedded in the text.
            query = dAccess.CreatePreparedQuery(sb.ToString)
            query.ExecuteNoQuery()
        Catch ex As Exception
            ' Any failure from building or running the query is passed back to the caller
            ' unchanged in type. Handling it, including any rollback, is the caller's job.
            Throw ex
        Finally
            ' If CreatePreparedQuery threw before returning, query is still Nothing and nothing is
            ' disposed. Otherwise the query is released whether or not execution succeeded.
            If Not query Is Nothing Then query.Dispose()
        End Try

    End Sub

End Class
End Namespace

' Copies the header records of one management number to a new management number inside two header
' tables, each by a single INSERT ... SELECT that reads from and writes to the same table. Both
' methods build the SQL as text in a StringBuilder and embed caller values as quoted literals
' through SqlHelper. They run it as a prepared query created from the DataAccess handed in, then
' dispose that query. Neither method begins or ends a transaction. The integer start mode decides
' what the copy keeps: in the _2 table, mode 1 keeps the destination block and any other value
' blanks it, while in the _3 table, mode 0 first reads the source record to rewrite two
' classification columns. Detail numbers are carried over, so each source row of the old number
' yields one row under the new number.
Option Strict Off
Option Explicit On

Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

    Partial Public Class T070DpcPlnTrxHer

#Region "メンバー定数宣言"
#End Region

#Region "メンバー変数宣言"
#End Region

#Region "コンストラクタ"
#End Region

#Region "プロパティ定義"
#End Region

#Region "メソッド定義"
        ''' <summary>
        ''' Copies every T070DpcPlnTrxHer_2 row whose kanri_no equals argKANRI_NO back into the same
        ''' table under argKANRI_NO_NEW, keeping meisai_no and meisai_eda_no so the detail structure
        ''' repeats. The three transport count values are not read from the source; the same literal
        ''' values are written into every copied row. For example, if the old number has rows with
        ''' meisai_no 1, 2 and 3 and argYUSO_KOSU is "2", three new rows appear, each with the
        ''' literal built from "2" in yuso_kosu. If no source row matches, nothing is inserted and
        ''' no error is raised here.
        ''' </summary>
        Public Sub CopyHeadData_2(ByVal dAccess As DataAccess _
                                                     , ByVal argKANRI_NO As String _
                                                     , ByVal argKANRI_NO_NEW As String _
                                                     , ByVal argYUSO_KOSU_SYUYAKU_NO As String _
                                                     , ByVal argYUSO_KOSU As String _
                                                     , ByVal argYUSO_KOSU_EDA_NO As String _
                                                     , ByVal argStartMode As Integer)
            Dim strSQL As New StringBuilder
            Dim objPrepared As PreparedQuery = Nothing

            ' INSERT ... SELECT pairs target columns with select items by position, not by name,
            ' so this list and the SELECT list below must keep the same order and count. A new
            ' column has to be added at the same position in both lists, and in both branches of
            ' the start-mode block at the end.
            strSQL.AppendLine("INSERT INTO T070DpcPlnTrxHer_2 ")
            strSQL.AppendLine("(")
            strSQL.AppendLine("com_member_id")
            strSQL.AppendLine(",com_pc_id")
            strSQL.AppendLine(",login_group_id")
            strSQL.AppendLine(",login_user_id")
            strSQL.AppendLine(",kanri_no")
            strSQL.AppendLine(",meisai_no")
            strSQL.AppendLine(",meisai_eda_no")
            strSQL.AppendLine(",syuka_kokyaku_key_cd")
            strSQL.AppendLine(",syuka_renkei_kbn")
            strSQL.AppendLine(",lin_shop_cop_cd")
            strSQL.AppendLine(",syuka_iraisaki_tensho_cd")
            strSQL.AppendLine(",lin_shop_nm")
            strSQL.AppendLine(",syuka_kokyaku_zip")
            strSQL.AppendLine(",syuka_kokyaku_adr1")
            strSQL.AppendLine(",syuka_kokyaku_adr2")
            strSQL.AppendLine(",syuka_kokyaku_adr3")
            strSQL.AppendLine(",syuka_kokyaku1_nm")
            strSQL.AppendLine(",syuka_kokyaku2_nm")
            strSQL.AppendLine(",syuka_kokyakukana1_kn")
            strSQL.AppendLine(",syuka_kokyakukana2_kn")
            strSQL.AppendLine(",syuka_keisho_kbn")
            strSQL.AppendLine(",syuka_kokyaku_tel")
            strSQL.AppendLine(",syuka_kokyaku_jis")
            strSQL.AppendLine(",jyuchu_no")
            strSQL.AppendLine(",waremono_kbn")
            strSQL.AppendLine(",namamono_kbn")
            strSQL.AppendLine(",binrui_kbn")
            strSQL.AppendLine(",sakasama_ng_kbn")
            strSQL.AppendLine(",shitadumi_ng_kbn")
            strSQL.AppendLine(",size_kbn")
            strSQL.AppendLine(",shohin_jyuryo_amn")
            strSQL.AppendLine(",shikii_jyuryo")
            strSQL.AppendLine(",over_25kg_kbn")
            strSQL.AppendLine(",nimotsu_amn")
            strSQL.AppendLine(",songaiyosyo_amn")
            strSQL.AppendLine(",haitatsushitei_sbt")
            strSQL.AppendLine(",haitatsushitei_ymd")
            strSQL.AppendLine(",haitatsushitei_yobi_sbt")
            strSQL.AppendLine(",haitatsushitei_zon_kbn")
            strSQL.AppendLine(",sashidashi_kbn")
            strSQL.AppendLine(",yupack_oufukuwari_kbn")
            strSQL.AppendLine(",yupack_suryowari_kbn")
            strSQL.AppendLine(",yupack_fukusuwari_kbn")
            strSQL.AppendLine(",yupack_doitsuwari_kbn")
            strSQL.AppendLine(",yupack_seisakuwari_kbn")
            strSQL.AppendLine(",setshohin_cd")
            strSQL.AppendLine(",setshohin_kbn")
            strSQL.AppendLine(",sou_kosu")
            strSQL.AppendLine(",yuso_kosu")
            strSQL.AppendLine(",yuso_kosu_eda_no")
            strSQL.AppendLine(",yuso_kosu_syuyaku_no")
            strSQL.AppendLine(",kiji1_nm")
            strSQL.AppendLine(",kiji2_nm")
            strSQL.AppendLine(",free_biko01")
            strSQL.AppendLine(",free_biko02")
            strSQL.AppendLine(",free_biko03")
            strSQL.AppendLine(",free_biko04")
            strSQL.AppendLine(",free_biko05")
            strSQL.AppendLine(",free_biko06")
            strSQL.AppendLine(",free_biko07")
            strSQL.AppendLine(",free_biko08")
            strSQL.AppendLine(",free_biko09")
            strSQL.AppendLine(",free_biko10")
            strSQL.AppendLine(",kukoriyo_kbn")
            strSQL.AppendLine(",kuko_delvrydaynumutlmapIds")
            strSQL.AppendLine(",kuko_delvrydaynumpslnum")
            strSQL.AppendLine(",kuko_delvrydaynumobscod")
            strSQL.AppendLine(",kokusya_nm")
            strSQL.AppendLine(",riyobin_nm")
            strSQL.AppendLine(",leisure_kbn")
            strSQL.AppendLine(",play_ymd")
            strSQL.AppendLine(",play_hh")
            strSQL.AppendLine(",club_honsu")
            strSQL.AppendLine(",fukurosyuka_ymd")
            strSQL.AppendLine(",okurijyo_place_kbn")
            strSQL.AppendLine(",saki_com_member_id")
            strSQL.AppendLine(",saki_com_pc_id")
            strSQL.AppendLine(",saki_login_group_id")
            strSQL.AppendLine(",saki_login_user_id")
            strSQL.AppendLine(",saki_login_group_nm")
            strSQL.AppendLine(",saki_login_user_nm")
            strSQL.AppendLine(",saki_zip")
            strSQL.AppendLine(",saki_tel")
            strSQL.AppendLine(",saki_jis")
            strSQL.AppendLine(",saki_adr_banchi")
            strSQL.AppendLine(",saki_adr_gou")
            strSQL.AppendLine(",saki_adr_biru")
            strSQL.AppendLine(",saki_okuri_inf_kbn")
            strSQL.AppendLine(",saki_okuri_inf_mail_adr")
            strSQL.AppendLine(")")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine("com_member_id")
            strSQL.AppendLine(",com_pc_id")
            strSQL.AppendLine(",login_group_id")
            strSQL.AppendLine(",login_user_id")
            ' The new management number replaces kanri_no in the copy. The other key columns
            ' (member, PC, group, user and detail numbers) are taken unchanged from each source
            ' row.
            strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(argKANRI_NO_NEW))
            strSQL.AppendLine(",meisai_no")
            strSQL.AppendLine(",meisai_eda_no")
            strSQL.AppendLine(",syuka_kokyaku_key_cd")
            strSQL.AppendLine(",syuka_renkei_kbn")
            strSQL.AppendLine(",lin_shop_cop_cd")
            strSQL.AppendLine(",syuka_iraisaki_tensho_cd")
            strSQL.AppendLine(",lin_shop_nm")
            strSQL.AppendLine(",syuka_kokyaku_zip")
            strSQL.AppendLine(",syuka_kokyaku_adr1")
            strSQL.AppendLine(",syuka_kokyaku_adr2")
            strSQL.AppendLine(",syuka_kokyaku_adr3")
            strSQL.AppendLine(",syuka_kokyaku1_nm")
            strSQL.AppendLine(",syuka_kokyaku2_nm")
            strSQL.AppendLine(",syuka_kokyakukana1_kn")
            strSQL.AppendLine(",syuka_kokyakukana2_kn")
            strSQL.AppendLine(",syuka_keisho_kbn")
            strSQL.AppendLine(",syuka_kokyaku_tel")
            strSQL.AppendLine(",syuka_kokyaku_jis")
            strSQL.AppendLine(",jyuchu_no")
            strSQL.AppendLine(",waremono_kbn")
            strSQL.AppendLine(",namamono_kbn")
            strSQL.AppendLine(",binrui_kbn")
            strSQL.AppendLine(",sakasama_ng_kbn")
            strSQL.AppendLine(",shitadumi_ng_kbn")
            strSQL.AppendLine(",size_kbn")
            strSQL.AppendLine(",shohin_jyuryo_amn")
            strSQL.AppendLine(",shikii_jyuryo")
            strSQL.AppendLine(",over_25kg_kbn")
            strSQL.AppendLine(",nimotsu_amn")
            strSQL.AppendLine(",songaiyosyo_amn")
            strSQL.AppendLine(",haitatsushitei_sbt")
            strSQL.AppendLine(",haitatsushitei_ymd")
            strSQL.AppendLine(",haitatsushitei_yobi_sbt")
            strSQL.AppendLine(",haitatsushitei_zon_kbn")
            strSQL.AppendLine(",sashidashi_kbn")
            strSQL.AppendLine(",yupack_oufukuwari_kbn")
            strSQL.AppendLine(",yupack_suryowari_kbn")
            strSQL.AppendLine(",yupack_fukusuwari_kbn")
            strSQL.AppendLine(",yupack_doitsuwari_kbn")
            strSQL.AppendLine(",yupack_seisakuwari_kbn")
            strSQL.AppendLine(",setshohin_cd")
            strSQL.AppendLine(",setshohin_kbn")
            strSQL.AppendLine(",sou_kosu")
            ' These three literals fill yuso_kosu, yuso_kosu_eda_no and yuso_kosu_syuyaku_no in
            ' that order: argYUSO_KOSU, then argYUSO_KOSU_EDA_NO, then argYUSO_KOSU_SYUYAKU_NO.
            ' The method signature lists SYUYAKU_NO first, so reordering these lines to follow the
            ' signature would store values in the wrong columns. They use the extra False, True
            ' arguments that the kanri_no literals do not.
            strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(argYUSO_KOSU, False, True))
            strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(argYUSO_KOSU_EDA_NO, False, True))
            strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(argYUSO_KOSU_SYUYAKU_NO, False, True))
            strSQL.AppendLine(",kiji1_nm")
            strSQL.AppendLine(",kiji2_nm")
            strSQL.AppendLine(",free_biko01")
            strSQL.AppendLine(",free_biko02")
            strSQL.AppendLine(",free_biko03")
            strSQL.AppendLine(",free_biko04")
            strSQL.AppendLine(",free_biko05")
            strSQL.AppendLine(",free_biko06")
            strSQL.AppendLine(",free_biko07")
            strSQL.AppendLine(",free_biko08")
            strSQL.AppendLine(",free_biko09")
            strSQL.AppendLine(",free_biko10")
            strSQL.AppendLine(",kukoriyo_kbn")
            strSQL.AppendLine(",kuko_delvrydaynumutlmapIds")
            strSQL.AppendLine(",kuko_delvrydaynumpslnum")
            strSQL.AppendLine(",kuko_delvrydaynumobscod")
            strSQL.AppendLine(",kokusya_nm")
            strSQL.AppendLine(",riyobin_nm")
            strSQL.AppendLine(",leisure_kbn")
            strSQL.AppendLine(",play_ymd")
            strSQL.AppendLine(",play_hh")
            strSQL.AppendLine(",club_honsu")
            strSQL.AppendLine(",fukurosyuka_ymd")
            strSQL.AppendLine(",okurijyo_place_kbn")
            ' Only argStartMode 1 copies the fourteen saki_ destination columns. With 0 or any
            ' other value, all of them become NULL, so the new record starts with an empty
            ' destination block. Both branches must emit exactly fourteen items to match the
            ' fourteen saki_ names in the column list.
            If argStartMode = 1 Then
                strSQL.AppendLine(",saki_com_member_id")
                strSQL.AppendLine(",saki_com_pc_id")
                strSQL.AppendLine(",saki_login_group_id")
                strSQL.AppendLine(",saki_login_user_id")
                strSQL.AppendLine(",saki_login_group_nm")
                strSQL.AppendLine(",saki_login_user_nm")
                strSQL.AppendLine(",saki_zip")
                strSQL.AppendLine(",saki_tel")
                strSQL.AppendLine(",saki_jis")
                strSQL.AppendLine(",saki_adr_banchi")
                strSQL.AppendLine(",saki_adr_gou")
                strSQL.AppendLine(",saki_adr_biru")
                strSQL.AppendLine(",saki_okuri_inf_kbn")
                strSQL.AppendLine(",saki_okuri_inf_mail_adr")
            Else
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
                strSQL.AppendLine(",NULL")
            End If

            ' Source and target are the same table, so the SELECT reads the existing rows of the
            ' old number while the INSERT adds the new ones. Passing the same number for both
            ' arguments yields a second set of rows with that number, or a database error if a key
            ' on the table forbids it.
            strSQL.AppendLine("FROM T070DpcPlnTrxHer_2")
            ' The match is plain equality on kanri_no, so all detail rows of that number are
            ' copied together in one statement.
            strSQL.AppendLine("WHERE kanri_no = " & SqlHelper.GetSqlCharForString(argKANRI_NO))

            ' Any error from creating or running the statement is rethrown to the caller, so a
            ' failed copy reaches whoever called this method. Nothing here reports row counts.
            Try
                objPrepared = dAccess.CreatePreparedQuery(strSQL.ToString)
                objPrepared.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                ' The Nothing check is needed because CreatePreparedQuery may throw before
                ' objPrepared is assigned. When it does succeed, Finally disposes the query on
                ' both success and failure.
                If objPrepared IsNot Nothing Then
                    objPrepared.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Copies each T070DpcPlnTrxHer_3 row of argKANRI_NO to argKANRI_NO_NEW. It carries over
        ''' the charge, account, convenience-store and spare columns, and clears most _ymd stamps,
        ''' the matome_ totals, juryosyo_id and both status codes. It also stamps registration and
        ''' update information from the current session. Unlike CopyHeadData_2, it leaves the
        ''' transport counts as they are. The start mode only affects input_kbn and input_hojo_kbn,
        ''' and both are decided before the SQL is built.
        ''' </summary>
        Public Sub CopyHeadData_3(ByVal dAccess As DataAccess, ByVal argKANRI_NO As String, ByVal argKANRI_NO_NEW As String, ByVal argStartMode As Integer)
            Dim strSQL As New StringBuilder
            Dim objPrepared As PreparedQuery = Nothing
            Dim dTableQ As DataTable
            Dim dTableL As DataTable

            ' These flags stay False unless the start mode is 0 and the lookup finds a row. They
            ' are the only link between the lookup step and the SQL assembled later.
            Dim chk_msg5 As Boolean = False
            Dim chk_msg1_3 As Boolean = False
            Dim chk_msg1_4 As Boolean = False

            ' Only start mode 0 looks at the source record. In every other mode no lookup runs, so
            ' input_kbn is copied as it stands and input_hojo_kbn is always written as '0'.
            If argStartMode = 0 Then
                ' Both lookups filter on T070DpcPlnTrxHer_1.kanri_no with the old number. dTableQ
                ' supplies input_kbn and field_yobi03, and dTableL supplies yubin_sbt. The last
                ' two arguments are passed as empty strings.
                dTableQ = GetT070DpcPlnTrxHerData3(dAccess, _
                                                   "and T070DpcPlnTrxHer_1.kanri_no=" & SqlHelper.GetSqlCharForString(argKANRI_NO), "", "")
                dTableL = GetT070DpcPlnTrxHerData1(dAccess, _
                                                   "and T070DpcPlnTrxHer_1.kanri_no=" & SqlHelper.GetSqlCharForString(argKANRI_NO), "", "")
                ' Only the first row of each result is checked. When dTableQ has no rows, all
                ' three flags stay False and the copy behaves as in the other modes.
                If dTableQ.Rows.Count > 0 Then
                    ' ReplaceNullValueAsString is given String.Empty as the fallback, so a null
                    ' input_kbn never equals "5" and leaves chk_msg5 False.
                    If Utility.Core.ReplaceNullValueAsString(dTableQ.Rows(0).Item("input_kbn"), String.Empty) = "5" Then
                        chk_msg5 = True
                    End If
                    ' A yubin_sbt of "1" sets chk_msg1_3. On its own it changes nothing; it only
                    ' matters together with chk_msg1_4.
                    If Utility.Core.ReplaceNullValueAsString(dTableL.Rows(0).Item("yubin_sbt"), String.Empty) = "1" Then
                        chk_msg1_3 = True
                    End If
                    ' A field_yobi03 of "1" sets chk_msg1_4. Worked cases: yubin_sbt "1" with
                    ' field_yobi03 "1" gives input_hojo_kbn '2'. yubin_sbt "1" with field_yobi03
                    ' "0", or yubin_sbt "2" with field_yobi03 "1", gives '0'.
                    If Utility.Core.ReplaceNullValueAsString(dTableQ.Rows(0).Item("field_yobi03"), String.Empty) = "1" Then
                        chk_msg1_4 = True
                    End If
                End If
            End If

            ' The rule for the _2 copy applies here too: columns pair with select items by
            ' position. The runs of NULL below are placed purely by count, so a column added here
            ' must go into the SELECT at exactly the same position, or every later value shifts
            ' into the wrong column.
            strSQL.AppendLine("INSERT INTO T070DpcPlnTrxHer_3 ")
            strSQL.AppendLine("(")
            strSQL.AppendLine("    com_member_id")
            strSQL.AppendLine("    ,com_pc_id")
            strSQL.AppendLine("    ,login_group_id")
            strSQL.AppendLine("    ,login_user_id")
            strSQL.AppendLine("    ,kanri_no")
            strSQL.AppendLine("    ,meisai_no")
            strSQL.AppendLine("    ,meisai_eda_no")
            strSQL.AppendLine("    ,syuka_kibou_kbn")
            strSQL.AppendLine("    ,syuka_ymd")
            strSQL.AppendLine("    ,syuka_zon_kbn")
            strSQL.AppendLine("    ,shiten_renkei_kbn")
            strSQL.AppendLine("    ,daibiki_shinadai_kingaku")
            strSQL.AppendLine("    ,daibiki_shinashohizei_kingaku")
            strSQL.AppendLine("    ,daibiki_shinakazei_kingaku")
            strSQL.AppendLine("    ,daibiki_shinainshizei_kingaku")
            strSQL.AppendLine("    ,daibiki_shinasokin_amn")
            strSQL.AppendLine("    ,daibiki_shinasokin_kingaku")
            strSQL.AppendLine("    ,daibiki_matome_kbn")
            strSQL.AppendLine("    ,hikikaekin_syuyaku_kbn")
            strSQL.AppendLine("    ,daibiki_sokin_kbn")
            strSQL.AppendLine("    ,unchin_amn")
            strSQL.AppendLine("    ,fukurounchin_amn")
            strSQL.AppendLine("    ,kihonryokin_amn")
            strSQL.AppendLine("    ,warimashi_amn")
            strSQL.AppendLine("    ,sokutatsushitei_amn")
            strSQL.AppendLine("    ,horei_amn")
            strSQL.AppendLine("    ,waribiki_amn")
            strSQL.AppendLine("    ,yuubinsyokei_amn")
            strSQL.AppendLine("    ,kakitome_amn")
            strSQL.AppendLine("    ,shizai_amn")
            strSQL.AppendLine("    ,daibiki_hikikae_amn")
            strSQL.AppendLine("    ,chosei_amn")
            strSQL.AppendLine("    ,sonota_amn")
            strSQL.AppendLine("    ,unchinshohizei_amn")
            strSQL.AppendLine("    ,ryosyu_amn")
            strSQL.AppendLine("    ,tomeoki_kikan")
            strSQL.AppendLine("    ,zip_error_kbn")
            strSQL.AppendLine("    ,comgyoshu_kbn")
            strSQL.AppendLine("    ,kamotsushohin_cd")
            strSQL.AppendLine("    ,tokushuyuso_kbn")
            strSQL.AppendLine("    ,shiwake_no")
            strSQL.AppendLine("    ,haiten_cd")
            strSQL.AppendLine("    ,jigyoshoshishobako_kbn")
            strSQL.AppendLine("    ,chakuunchin_cd")
            strSQL.AppendLine("    ,shiharai_kbn")
            strSQL.AppendLine("    ,tokuryokin_sbt")
            strSQL.AppendLine("    ,ryokin_taikei_kbn")
            strSQL.AppendLine("    ,ryokin_sizeorjyuryo")
            strSQL.AppendLine("    ,ryokin_calc_kbn")
            strSQL.AppendLine("    ,ryokin_calc_error_kbn")
            strSQL.AppendLine("    ,shohizei_bear_kbn")
            strSQL.AppendLine("    ,shohizei_calc_kbn")
            strSQL.AppendLine("    ,hikikaekin_calc_sbt")
            strSQL.AppendLine("    ,sashidashi_zip")
            strSQL.AppendLine("    ,sashidashi_ken_jis")
            strSQL.AppendLine("    ,sashidashi_shiku_jis")
            strSQL.AppendLine("    ,chitai_kbn")
            strSQL.AppendLine("    ,kofu_sbt")
            strSQL.AppendLine("    ,kanyusya_nm")
            strSQL.AppendLine("    ,furikae_account")
            strSQL.AppendLine("    ,sogo_account")
            strSQL.AppendLine("    ,matome_sokin_amn")
            strSQL.AppendLine("    ,matome_sokin_kingaku")
            strSQL.AppendLine("    ,matome_kakikomi_ymd")
            strSQL.AppendLine("    ,matome_nyukin_ymd")
            strSQL.AppendLine("    ,matome_keiri_ymd")
            strSQL.AppendLine("    ,matome_kessai_sbt")
            strSQL.AppendLine("    ,torikomi_ymd")
            strSQL.AppendLine("    ,saki_renkeijushin_ymd")
            strSQL.AppendLine("    ,syuyaku_ymd")
            strSQL.AppendLine("    ,saki_renkeisoshin_ymd")
            strSQL.AppendLine("    ,okuriprint_ymd")
            strSQL.AppendLine("    ,hikaeprint_ymd")
            strSQL.AppendLine("    ,yoyakumake_ymd")
            strSQL.AppendLine("    ,khikiukemake_ymd")
            strSQL.AppendLine("    ,tsuiseki_no_ymd")
            strSQL.AppendLine("    ,unchincalc_ymd")
            strSQL.AppendLine("    ,todoke_mailmake_ymd")
            strSQL.AppendLine("    ,goirai_mailsoshin_ymd")
            strSQL.AppendLine("    ,sashidashiprint_ymd")
            strSQL.AppendLine("    ,juryosyoprint_ymd")
            strSQL.AppendLine("    ,juryosyo_id")
            strSQL.AppendLine("    ,oguchifdmake_ymd")
            strSQL.AppendLine("    ,okuripreprint_ymd")
            strSQL.AppendLine("    ,khikiuke_sagyo_ymd")
            strSQL.AppendLine("    ,haikan_sagyo_ymd")
            strSQL.AppendLine("    ,jiko_sagyo_ymd")
            strSQL.AppendLine("    ,daibikisokin_sagyo_ymd")
            strSQL.AppendLine("    ,hai_statussyuyaku_cd")
            strSQL.AppendLine("    ,hai_statusmeisai_cd")
            strSQL.AppendLine("    ,syukkamotosaki_kbn")
            strSQL.AppendLine("    ,input_kbn")
            strSQL.AppendLine("    ,input_hojo_kbn")
            strSQL.AppendLine("    ,unchin_siyo_kbn")
            strSQL.AppendLine("    ,yumail_spsiyo_kbn")
            strSQL.AppendLine("    ,trans_sokosu_suryo")
            strSQL.AppendLine("    ,trans_fukusuko_suryo")
            strSQL.AppendLine("    ,trans_daibiki_shinadai_kingaku")
            strSQL.AppendLine("    ,trans_daibiki_shinashohizei_kingaku")
            strSQL.AppendLine("    ,trans_kamotsu_amn")
            strSQL.AppendLine("    ,trans_shohin_jyuryo")
            strSQL.AppendLine("    ,trans_shikii_jyuryo")
            strSQL.AppendLine("    ,trans_songaiyosyo_amn")
            strSQL.AppendLine("    ,del_kbn")
            strSQL.AppendLine("    ,toroku_ymd")
            strSQL.AppendLine("    ,koshin_ymd")
            strSQL.AppendLine("    ,koshin_login_group_id")
            strSQL.AppendLine("    ,koshin_login_user_id")
            strSQL.AppendLine("    ,yoyaku_shikibetsu_cd")
            strSQL.AppendLine("    ,cvs_hanbetsu_cd")
            strSQL.AppendLine("    ,cvs_gyosya_cd")
            strSQL.AppendLine("    ,cvs_cvs_cd")
            strSQL.AppendLine("    ,cvs_cvs_nm")
            strSQL.AppendLine("    ,cvs_tenpo_cd")
            strSQL.AppendLine("    ,cvs_tenpo_nm")
            strSQL.AppendLine("    ,cvs_ninsho_no")
            strSQL.AppendLine("    ,matome_shinadai_kingaku")
            strSQL.AppendLine("    ,matome_shinashohizei_kingaku")
            strSQL.AppendLine("    ,matome_shinainshizei_kingaku")
            strSQL.AppendLine("    ,matome_shinakazei_kingaku")
            strSQL.AppendLine("    ,field_yobi01")
            strSQL.AppendLine("    ,field_yobi02")
            strSQL.AppendLine("    ,field_yobi03")
            strSQL.AppendLine("    ,field_yobi04")
            strSQL.AppendLine("    ,field_yobi05")
            strSQL.AppendLine("    ,field_yobi06")
            strSQL.AppendLine("    ,field_yobi07")
            strSQL.AppendLine("    ,field_yobi08")
            strSQL.AppendLine("    ,field_yobi09")
            strSQL.AppendLine("    ,field_yobi10")
            strSQL.AppendLine(")")
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine("    com_member_id")
            strSQL.AppendLine("    ,com_pc_id")
            strSQL.AppendLine("    ,login_group_id")
            strSQL.AppendLine("    ,login_user_id")
            ' The new management number replaces kanri_no. The member, PC, group, user and detail
            ' numbers are copied from each source row.
            strSQL.AppendLine("    ," & SqlHelper.GetSqlCharForString(argKANRI_NO_NEW))
            strSQL.AppendLine("    ,meisai_no")
            strSQL.AppendLine("    ,meisai_eda_no")
            strSQL.AppendLine("    ,syuka_kibou_kbn")
            strSQL.AppendLine("    ,syuka_ymd")
            strSQL.AppendLine("    ,syuka_zon_kbn")
            strSQL.AppendLine("    ,shiten_renkei_kbn")
            strSQL.AppendLine("    ,daibiki_shinadai_kingaku")
            strSQL.AppendLine("    ,daibiki_shinashohizei_kingaku")
            strSQL.AppendLine("    ,daibiki_shinakazei_kingaku")
            strSQL.AppendLine("    ,daibiki_shinainshizei_kingaku")
            strSQL.AppendLine("    ,daibiki_shinasokin_amn")
            strSQL.AppendLine("    ,daibiki_shinasokin_kingaku")
            strSQL.AppendLine("    ,daibiki_matome_kbn")
            strSQL.AppendLine("    ,hikikaekin_syuyaku_kbn")
            strSQL.AppendLine("    ,daibiki_sokin_kbn")
            strSQL.AppendLine("    ,unchin_amn")
            strSQL.AppendLine("    ,fukurounchin_amn")
            strSQL.AppendLine("    ,kihonryokin_amn")
            strSQL.AppendLine("    ,warimashi_amn")
            strSQL.AppendLine("    ,sokutatsushitei_amn")
            strSQL.AppendLine("    ,horei_amn")
            strSQL.AppendLine("    ,waribiki_amn")
            strSQL.AppendLine("    ,yuubinsyokei_amn")
            strSQL.AppendLine("    ,kakitome_amn")
            strSQL.AppendLine("    ,shizai_amn")
            strSQL.AppendLine("    ,daibiki_hikikae_amn")
            strSQL.AppendLine("    ,chosei_amn")
            strSQL.AppendLine("    ,sonota_amn")
            strSQL.AppendLine("    ,unchinshohizei_amn")
            strSQL.AppendLine("    ,ryosyu_amn")
            strSQL.AppendLine("    ,tomeoki_kikan")
            strSQL.AppendLine("    ,zip_error_kbn")
            strSQL.AppendLine("    ,comgyoshu_kbn")
            strSQL.AppendLine("    ,kamotsushohin_cd")
            strSQL.AppendLine("    ,tokushuyuso_kbn")
            strSQL.AppendLine("    ,shiwake_no")
            strSQL.AppendLine("    ,haiten_cd")
            strSQL.AppendLine("    ,jigyoshoshishobako_kbn")
            strSQL.AppendLine("    ,chakuunchin_cd")
            strSQL.AppendLine("    ,shiharai_kbn")
            strSQL.AppendLine("    ,tokuryokin_sbt")
            strSQL.AppendLine("    ,ryokin_taikei_kbn")
            strSQL.AppendLine("    ,ryokin_sizeorjyuryo")
            strSQL.AppendLine("    ,ryokin_calc_kbn")
            strSQL.AppendLine("    ,ryokin_calc_error_kbn")
            strSQL.AppendLine("    ,shohizei_bear_kbn")
            strSQL.AppendLine("    ,shohizei_calc_kbn")
            strSQL.AppendLine("    ,hikikaekin_calc_sbt")
            strSQL.AppendLine("    ,sashidashi_zip")
            strSQL.AppendLine("    ,sashidashi_ken_jis")
            strSQL.AppendLine("    ,sashidashi_shiku_jis")
            strSQL.AppendLine("    ,chitai_kbn")
            strSQL.AppendLine("    ,kofu_sbt")
            strSQL.AppendLine("    ,kanyusya_nm")
            strSQL.AppendLine("    ,furikae_account")
            strSQL.AppendLine("    ,sogo_account")
            strSQL.AppendLine("    ,matome_sokin_amn")
            ' These five NULLs clear matome_sokin_kingaku, matome_kakikomi_ymd, matome_nyukin_ymd,
            ' matome_keiri_ymd and matome_kessai_sbt in column order. matome_sokin_amn just above
            ' is still copied, and torikomi_ymd right after them is kept.
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,torikomi_ymd")
            ' These eight NULLs clear saki_renkeijushin_ymd, syuyaku_ymd, saki_renkeisoshin_ymd,
            ' okuriprint_ymd, hikaeprint_ymd, yoyakumake_ymd, khikiukemake_ymd and
            ' tsuiseki_no_ymd, in the order of the column list.
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,unchincalc_ymd")
            strSQL.AppendLine("    ,todoke_mailmake_ymd")
            strSQL.AppendLine("    ,goirai_mailsoshin_ymd")
            ' These eleven NULLs clear sashidashiprint_ymd through hai_statusmeisai_cd, which
            ' includes juryosyo_id, oguchifdmake_ymd, the four _sagyo_ymd columns and both status
            ' codes.
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            ' syukkamotosaki_kbn is copied. The next two items fill input_kbn and input_hojo_kbn,
            ' and those are the only columns whose value depends on the lookup.
            strSQL.AppendLine("    ,syukkamotosaki_kbn")
            ' input_kbn becomes the literal '3' only when the source input_kbn was "5". Any other
            ' value, including null, is copied unchanged. chk_msg5 can only be True in mode 0, so
            ' the mode test repeats that condition. And evaluates both sides, which has no effect
            ' here because neither side has side effects.
            If argStartMode = 0 And chk_msg5 = True Then
                strSQL.AppendLine("    ,'3'")
            Else
                strSQL.AppendLine("    ,input_kbn")
            End If
            ' This fills input_hojo_kbn with '2' when both flags are set and '0' otherwise. The
            ' source row's input_hojo_kbn is never copied, so a copy made outside mode 0 always
            ' gets '0'.
            If chk_msg1_3 = True AndAlso chk_msg1_4 = True Then
                strSQL.AppendLine("    ,'2'")
            Else
                strSQL.AppendLine("    ,'0'")
            End If
            ' The shipping-type columns and the trans_ quantity, amount and weight columns are
            ' copied unchanged. The following item writes del_kbn.
            strSQL.AppendLine("    ,unchin_siyo_kbn")
            strSQL.AppendLine("    ,yumail_spsiyo_kbn")
            strSQL.AppendLine("    ,trans_sokosu_suryo")
            strSQL.AppendLine("    ,trans_fukusuko_suryo")
            strSQL.AppendLine("    ,trans_daibiki_shinadai_kingaku")
            strSQL.AppendLine("    ,trans_daibiki_shinashohizei_kingaku")
            strSQL.AppendLine("    ,trans_kamotsu_amn")
            strSQL.AppendLine("    ,trans_shohin_jyuryo")
            strSQL.AppendLine("    ,trans_shikii_jyuryo")
            strSQL.AppendLine("    ,trans_songaiyosyo_amn")
            '2019.4.19 削除区分を表示対象外に変更（常に0）
            strSQL.AppendLine("    ,'0'")
            ' toroku_ymd and koshin_ymd both get the SqlHelper.ConvertSqlDate() expression, so the
            ' copy receives its own registration and update stamps instead of the source's.
            strSQL.AppendLine("    ," & SqlHelper.ConvertSqlDate())
            strSQL.AppendLine("    ," & SqlHelper.ConvertSqlDate())
            ' The updating group and user come from SystemContext, the current session, not from
            ' the source row. The login_group_id and login_user_id key columns near the top are
            ' still copied from the source.
            strSQL.AppendLine("    ," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            strSQL.AppendLine("    ," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            strSQL.AppendLine("    ,yoyaku_shikibetsu_cd")
            strSQL.AppendLine("    ,cvs_hanbetsu_cd")
            strSQL.AppendLine("    ,cvs_gyosya_cd")
            strSQL.AppendLine("    ,cvs_cvs_cd")
            strSQL.AppendLine("    ,cvs_cvs_nm")
            strSQL.AppendLine("    ,cvs_tenpo_cd")
            strSQL.AppendLine("    ,cvs_tenpo_nm")
            strSQL.AppendLine("    ,cvs_ninsho_no")
            ' These four NULLs clear matome_shinadai_kingaku, matome_shinashohizei_kingaku,
            ' matome_shinainshizei_kingaku and matome_shinakazei_kingaku. That follows the column
            ' list order, which puts inshizei before kazei, unlike the daibiki_ columns earlier.
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            strSQL.AppendLine("    ,NULL")
            ' All ten spare fields are copied, including field_yobi03, which the mode 0 lookup
            ' reads from the source.
            strSQL.AppendLine("    ,field_yobi01")
            strSQL.AppendLine("    ,field_yobi02")
            strSQL.AppendLine("    ,field_yobi03")
            strSQL.AppendLine("    ,field_yobi04")
            strSQL.AppendLine("    ,field_yobi05")
            strSQL.AppendLine("    ,field_yobi06")
            strSQL.AppendLine("    ,field_yobi07")
            strSQL.AppendLine("    ,field_yobi08")
            strSQL.AppendLine("    ,field_yobi09")
            strSQL.AppendLine("    ,field_yobi10")
            ' As in the _2 copy, the statement reads and writes the same table, so every row of
            ' the old number is duplicated under the new number in one statement. If no row
            ' matches, nothing is inserted.
            strSQL.AppendLine("FROM T070DpcPlnTrxHer_3")
            strSQL.AppendLine("WHERE kanri_no = " & SqlHelper.GetSqlCharForString(argKANRI_NO))

            ' Errors are rethrown to the caller. Because the flags were computed before this
            ' point, a lookup failure in mode 0 surfaces before any SQL runs against
            ' T070DpcPlnTrxHer_3.
            Try
                objPrepared = dAccess.CreatePreparedQuery(strSQL.ToString)
                objPrepared.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                ' The Nothing check covers a failure inside CreatePreparedQuery. Otherwise the
                ' prepared query is disposed whether or not ExecuteNoQuery succeeded.
                If objPrepared IsNot Nothing Then
                    objPrepared.Dispose()
                End If
            End Try
        End Sub

#End Region

    End Class

End Namespace

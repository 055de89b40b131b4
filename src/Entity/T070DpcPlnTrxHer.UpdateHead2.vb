Option Strict Off

Imports System
Imports Byd.Connection

Namespace Entity

    Partial Public Class T070DpcPlnTrxHer

        ''' <summary>
        ''' 山梨編用　出荷実績ヘッダ（テスト用）を元に出荷実績ヘッダ（テスト用）を更新する
        ''' </summary>
        ''' <param name="dAccess">ハンドル</param>
        ''' <param name="ProductRow">出荷実績ヘッダ（テスト用）Row</param>
        ''' <remarks></remarks>
        Public Sub UpdateHeadData_2(ByVal dAccess As Byd.Connection.DataAccess, _
                                  ByVal ProductRow As HeadRow)

            ' Builds one SQL UPDATE statement as plain text that overwrites the shipping-result
            ' header columns of table T070DpcPlnTrxHer_2 with the values held in a HeadRow, then
            ' runs it through the caller's DataAccess. Each value is turned into SQL literal text
            ' by Utility.SqlHelper: text fields go through GetSqlCharForString and numeric fields
            ' through GetSqlCharForNumber, so no parameters are bound. The WHERE clause picks the
            ' target row by seven key fields taken from the same HeadRow. Only the prepared query
            ' is created and disposed here; the connection, and any transaction around it, belong
            ' to dAccess and its caller.
            Dim query As New System.Text.StringBuilder
            ' Starts as Nothing so the Finally block can tell whether CreatePreparedQuery ever
            ' returned an object that needs disposing.
            Dim prdQuery As Byd.Connection.PreparedQuery = Nothing

            ' The statement always targets the _2 table, whatever other tables the class works
            ' with, and every line after this one is appended in order to form a single statement.
            query.AppendLine("UPDATE T070DpcPlnTrxHer_2 SET")
            ' This first SET item has no leading comma and every later item starts with one, so
            ' the text reads "SET syuka_kokyaku_key_cd =..." followed by ",syuka_renkei_kbn =..."
            ' and so on; removing or reordering this line means moving the comma too, or the SQL
            ' will not parse.
            query.AppendLine("syuka_kokyaku_key_cd      =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_key_cd, False, True))
            ' Every text column passes the extra arguments False, True to GetSqlCharForString,
            ' while the WHERE keys further down use the one-argument call, so the same value can
            ' be formatted differently in the SET and WHERE parts.
            query.AppendLine(",syuka_renkei_kbn          =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_renkei_kbn, False, True))
            query.AppendLine(",lin_shop_cop_cd          =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.lin_shop_cop_cd, False, True))
            query.AppendLine(",lin_shop_nm               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.lin_shop_nm, False, True))
            query.AppendLine(",syuka_iraisaki_tensho_cd  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_iraisaki_tensho_cd, False, True))
            query.AppendLine(",syuka_kokyaku_zip         =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_zip, False, True))
            query.AppendLine(",syuka_kokyaku_adr1        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_adr1, False, True))
            query.AppendLine(",syuka_kokyaku_adr2        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_adr2, False, True))
            query.AppendLine(",syuka_kokyaku_adr3        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_adr3, False, True))
            query.AppendLine(",syuka_kokyaku1_nm         =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku1_nm, False, True))
            query.AppendLine(",syuka_kokyaku2_nm         =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku2_nm, False, True))
            query.AppendLine(",syuka_kokyakukana1_kn     =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyakukana1_kn, False, True))
            query.AppendLine(",syuka_kokyakukana2_kn     =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyakukana2_kn, False, True))
            query.AppendLine(",syuka_keisho_kbn          =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_keisho_kbn, False, True))
            query.AppendLine(",syuka_kokyaku_tel         =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_tel, False, True))
            query.AppendLine(",syuka_kokyaku_jis         =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.syuka_kokyaku_jis, False, True))
            query.AppendLine(",jyuchu_no                 =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.jyuchu_no, False, True))
            query.AppendLine(",waremono_kbn              =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.waremono_kbn, False, True))
            query.AppendLine(",namamono_kbn              =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.namamono_kbn, False, True))
            query.AppendLine(",binrui_kbn                =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.binrui_kbn, False, True))
            query.AppendLine(",sakasama_ng_kbn           =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.sakasama_ng_kbn, False, True))
            query.AppendLine(",shitadumi_ng_kbn          =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.shitadumi_ng_kbn, False, True))
            query.AppendLine(",size_kbn                  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.size_kbn, False, True))
            ' Weight and threshold values go through GetSqlCharForNumber, while the flag right
            ' after them stays on the string helper; keep each column on the helper that matches
            ' its row field type when editing this list.
            query.AppendLine(",shohin_jyuryo_amn         =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.shohin_jyuryo_amn))
            query.AppendLine(",shikii_jyuryo             =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.shikii_jyuryo))
            query.AppendLine(",over_25kg_kbn             =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.over_25kg_kbn, False, True))
            query.AppendLine(",nimotsu_amn               =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.nimotsu_amn))
            query.AppendLine(",songaiyosyo_amn           =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.songaiyosyo_amn))
            query.AppendLine(",haitatsushitei_sbt        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_sbt, False, True))
            ' Date-like fields such as this one, play_ymd and fukurosyuka_ymd are written with the
            ' string helper, so whatever text form the row holds is what the column receives.
            query.AppendLine(",haitatsushitei_ymd        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_ymd, False, True))
            query.AppendLine(",haitatsushitei_yobi_sbt   =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_yobi_sbt, False, True))
            query.AppendLine(",haitatsushitei_zon_kbn    =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.haitatsushitei_zon_kbn, False, True))
            query.AppendLine(",sashidashi_kbn            =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.sashidashi_kbn, False, True))
            query.AppendLine(",yupack_oufukuwari_kbn     =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.yupack_oufukuwari_kbn, False, True))
            query.AppendLine(",yupack_suryowari_kbn      =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.yupack_suryowari_kbn, False, True))
            query.AppendLine(",yupack_fukusuwari_kbn     =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.yupack_fukusuwari_kbn, False, True))
            query.AppendLine(",yupack_doitsuwari_kbn     =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.yupack_doitsuwari_kbn, False, True))
            query.AppendLine(",yupack_seisakuwari_kbn    =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.yupack_seisakuwari_kbn, False, True))
            query.AppendLine(",setshohin_cd              =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.setshohin_cd, False, True))
            query.AppendLine(",setshohin_kbn             =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.setshohin_kbn, False, True))
            ' The three count fields are numeric, but yuso_kosu_syuyaku_no, just after them, is
            ' formatted as text.
            query.AppendLine(",sou_kosu                  =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.sou_kosu))
            query.AppendLine(",yuso_kosu                 =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.yuso_kosu))
            query.AppendLine(",yuso_kosu_eda_no          =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.yuso_kosu_eda_no))
            query.AppendLine(",yuso_kosu_syuyaku_no      =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.yuso_kosu_syuyaku_no, False, True))
            query.AppendLine(",kiji1_nm                  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kiji1_nm, False, True))
            query.AppendLine(",kiji2_nm                  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kiji2_nm, False, True))
            ' The ten free remark columns are all written on every call, so a remark that is empty
            ' or unset in the row replaces whatever the column held before.
            query.AppendLine(",free_biko01               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko01, False, True))
            query.AppendLine(",free_biko02               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko02, False, True))
            query.AppendLine(",free_biko03               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko03, False, True))
            query.AppendLine(",free_biko04               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko04, False, True))
            query.AppendLine(",free_biko05               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko05, False, True))
            query.AppendLine(",free_biko06               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko06, False, True))
            query.AppendLine(",free_biko07               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko07, False, True))
            query.AppendLine(",free_biko08               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko08, False, True))
            query.AppendLine(",free_biko09               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko09, False, True))
            query.AppendLine(",free_biko10               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.free_biko10, False, True))
            query.AppendLine(",kukoriyo_kbn              =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kukoriyo_kbn, False, True))
            ' The extra spaces before "=" only line up the text and have no effect on the SQL; the
            ' column name itself must match the table exactly.
            query.AppendLine(",kuko_delvrydaynumutlmapIds =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kuko_delvrydaynumutlmapIds, False, True))
            query.AppendLine(",kuko_delvrydaynumpslnum   =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kuko_delvrydaynumpslnum, False, True))
            query.AppendLine(",kuko_delvrydaynumobscod   =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kuko_delvrydaynumobscod, False, True))
            query.AppendLine(",kokusya_nm                =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kokusya_nm, False, True))
            query.AppendLine(",riyobin_nm                =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.riyobin_nm, False, True))
            query.AppendLine(",leisure_kbn               =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.leisure_kbn, False, True))
            query.AppendLine(",play_ymd                  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.play_ymd, False, True))
            query.AppendLine(",play_hh                   =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.play_hh, False, True))
            ' club_honsu is sent through the string helper, not the number helper, so it is
            ' written the same way as the other text columns.
            query.AppendLine(",club_honsu                =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.club_honsu, False, True))
            query.AppendLine(",fukurosyuka_ymd           =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.fukurosyuka_ymd, False, True))
            query.AppendLine(",okurijyo_place_kbn        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.okurijyo_place_kbn, False, True))
            ' These saki_ columns are ordinary data here and are separate from the unprefixed key
            ' columns in the WHERE clause, so updating them never changes which row this statement
            ' identifies.
            query.AppendLine(",saki_com_member_id        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_com_member_id, False, True))
            query.AppendLine(",saki_com_pc_id            =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_com_pc_id, False, True))
            query.AppendLine(",saki_login_group_id       =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_login_group_id, False, True))
            query.AppendLine(",saki_login_user_id        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_login_user_id, False, True))
            query.AppendLine(",saki_login_group_nm       =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_login_group_nm, False, True))
            query.AppendLine(",saki_login_user_nm        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_login_user_nm, False, True))
            query.AppendLine(",saki_zip                  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_zip, False, True))
            query.AppendLine(",saki_tel                  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_tel, False, True))
            query.AppendLine(",saki_jis                  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_jis, False, True))
            query.AppendLine(",saki_adr_banchi           =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_adr_banchi, False, True))
            query.AppendLine(",saki_adr_gou              =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_adr_gou, False, True))
            query.AppendLine(",saki_adr_biru             =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_adr_biru, False, True))
            query.AppendLine(",saki_okuri_inf_kbn        =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_okuri_inf_kbn, False, True))
            ' This is the final SET item and carries no trailing comma, so a new column added
            ' after it needs its own leading comma and must come before the WHERE line.
            query.AppendLine(",saki_okuri_inf_mail_adr   =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.saki_okuri_inf_mail_adr, False, True))

            ' "1=1" is always true and lets each key condition below start with AND, so conditions
            ' can be added or removed without special-casing the first one.
            query.AppendLine("WHERE 1=1")
            ' The row is matched on com_member_id, com_pc_id, login_group_id, login_user_id,
            ' kanri_no, meisai_no and meisai_eda_no; none of these is in the SET list, so the key
            ' stays as it was after the update.
            query.AppendLine("AND com_member_id  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.com_member_id))
            query.AppendLine("AND com_pc_id      =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.com_pc_id))
            query.AppendLine("AND login_group_id =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.login_group_id))
            query.AppendLine("AND login_user_id  =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.login_user_id))
            ' If no row has this exact key combination the UPDATE changes nothing, and if several
            ' do, all of them are overwritten; the method never checks how many rows were
            ' affected, so a missing row goes unnoticed here.
            query.AppendLine("AND kanri_no       =" & Utility.SqlHelper.GetSqlCharForString(ProductRow.kanri_no))
            ' The line and branch numbers are compared through the number helper, unlike the five
            ' text keys above them.
            query.AppendLine("AND meisai_no      =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.meisai_no))
            query.AppendLine("AND meisai_eda_no  =" & Utility.SqlHelper.GetSqlCharForNumber(ProductRow.meisai_eda_no))

            Try
                ' The prepared query is created only after the whole text is built, so a failure
                ' while the string is being built leaves prdQuery as Nothing and nothing reaches
                ' the database.
                prdQuery = dAccess.CreatePreparedQuery(query.ToString)
                ' Runs the UPDATE on whatever connection and transaction dAccess currently holds;
                ' committing or rolling back is left to the caller.
                prdQuery.ExecuteNoQuery()
            Catch ex As Exception
                ' Any failure from creating or running the query is passed on to the caller
                ' unchanged in type, so callers must handle database errors themselves; nothing is
                ' logged or retried here.
                Throw ex
            Finally
                ' This runs whether the query succeeded or threw, and the Nothing check covers the
                ' case where CreatePreparedQuery itself failed before prdQuery was assigned.
                If Not prdQuery Is Nothing Then prdQuery.Dispose()
            End Try
        End Sub

    End Class

End Namespace

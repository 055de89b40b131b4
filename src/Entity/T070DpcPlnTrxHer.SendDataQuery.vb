Imports System.Text

Imports Byd.Connection

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

    Partial Public Class T070DpcPlnTrxHer

#Region "送信データ取得"

        ''' <summary>
        ''' 送信一覧を取得します
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="kubun"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function _GetSosinData(ByVal dAccess As DataAccess, _
                                       ByVal kubun As String, _
                                       ByVal ProcessID As String, _
                                       ByVal BeforeCheck As Boolean) As DataTable

            '''-----------------------------
            ''' 定数の指定
            '''-----------------------------

            ''メインSQL
            Dim sb As New StringBuilder
            ' Returns the undeleted shipment rows for the current member and PC that fall into
            ' category kubun ("1" to "5"), one row per header and detail line. ProcessID, when not
            ' empty, limits the rows to the kanri_no values registered for it on this machine.
            ' BeforeCheck relaxes the tracking-number conditions of categories "1" and "3" and
            ' returns placeholders instead of stored tracking numbers.
            Dim dt(1) As DataTable
            ' Holds the table handed back to the caller. At the end it is pointed at dt(0), so the
            ' caller receives the same DataTable object that the first pass filled and the second
            ' pass was merged into. It is not a separate copy of that table.
            Dim dtall As New DataTable
            ' One variable serves both passes. Each pass gives it a new prepared query built from
            ' that pass's SQL text. The Finally block disposes that query before the loop moves
            ' on, so no query object is left open after its pass.
            Dim DA As PreparedQuery = Nothing
            ' Two passes run over the same FROM and WHERE. Pass 0 reads the key columns plus
            ' header parts 1 and 2. Pass 1 reads the key columns plus header part 3 and the detail
            ' table. Each pass fills its own DataTable, and the two are combined by key at the
            ' end.
            For CalFlg As Integer = 0 To 1
                ' A fresh, empty table for each pass means its columns come only from that pass's
                ' SELECT. The key assignment after Fill depends on this, because it looks up the
                ' six key columns by name in this table. That lookup works only if the SELECT
                ' produced them.
                dt(CalFlg) = New DataTable
                ' Clears the previous pass's SQL. Without this, the second query would be appended
                ' to the first.
                sb.Remove(0, sb.Length)
                '※カラム順を固定にすると可読性が落ちるため主キーの項目を並べる
                '　◆並べる例：
                '      　　　　　　《コメント》        　　　　　　　《物理名》                                    《論理名》
                '　　　　コメント      com_member_id,      com_pc_id,      kanri_no,           meisai_no           ・・・主キー
                sb.AppendLine("  SELECT                                                                    ")
                ' The key columns below are read from T070DpcPlnTrxHer_1, the leftmost table of
                ' every join. Its columns are not blanked by the LEFT JOINs, so each key part
                ' comes from the header row itself even when a header part or a detail row is
                ' missing.
                sb.AppendLine("  T070DpcPlnTrxHer_1.com_member_id                                          ")
                sb.AppendLine(" ,T070DpcPlnTrxHer_1.com_pc_id                                              ")
                ' login_group_id is part of the key and of every header-part and detail join, yet
                ' no WHERE condition restricts it. Rows of all login groups stored for this member
                ' and PC come back together, and the key keeps them apart. login_user_id is not
                ' filtered in WHERE either. Only the kubun "2" join adds a condition on it,
                ' through T070MemberLinDic.
                sb.AppendLine(" ,T070DpcPlnTrxHer_1.login_group_id                                         ")
                sb.AppendLine(" ,T070DpcPlnTrxHer_1.login_user_id                                          ")
                ' kanri_no is the value that the ProcessID filter looks up in
                ' T070WrkTblFwdDat.value01. It is also the leading ORDER BY column, so all rows of
                ' one header come back next to each other.
                sb.AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no                                               ")
                ' meisai_no comes from the detail table, and the LEFT JOIN leaves it NULL for a
                ' header with no detail row. Substituting 1 keeps the primary key column non-null,
                ' which a DataTable key requires. SQL Server gets isnull and every other database
                ' type gets IIF. The WHERE branches below test for Mdb instead, so the two choices
                ' are made separately.
                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                    ' The alias matters. The computed expression gets the name meisai_no only
                    ' through it, and the key assignment after Fill finds the column by that name.
                    ' Example: detail rows 1 and 2 give meisai_no 1 and 2, while a header with no
                    ' detail row gives NULL, which is replaced by 1.
                    sb.AppendLine(" ,isnull(T070DpcPlnTrxBDw.meisai_no,1) AS meisai_no  ")
                Else
                    ' Same result as the isnull branch, evaluated row by row. Example: a detail
                    ' meisai_no of 3 stays 3, and the NULL produced by a missing detail row
                    ' becomes 1. Either way the key column ends up non-null.
                    sb.AppendLine(" ,IIF(T070DpcPlnTrxBDw.meisai_no IS NULL,1,T070DpcPlnTrxBDw.meisai_no) AS meisai_no                         ")
                End If
                ' Columns are split between the passes by table. Columns of T070DpcPlnTrxHer_1 and
                ' _2 go under Case 0, and columns of T070DpcPlnTrxHer_3 and the detail table go
                ' under Case 1. A non-key column selected in both passes would end up with the
                ' second pass's value after the merge.
                Select Case CalFlg
                    ' Pass 0 carries header parts 1 and 2 only. A new column from either of those
                    ' tables belongs in this list. The FROM clause, built after this Select Case,
                    ' is the same for both passes, so every joined table can be reached from here.
                    Case 0
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.syuyaku_kanri_no                                       ")
                        ' These moto_ columns describe the origin of the row. kubun "1" compares
                        ' moto_commember_id, moto_pc_id and moto_login_user_id with the row's own
                        ' member, PC and user. moto_login_group_id and the name, address and phone
                        ' columns play no part in that test.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_commember_id                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_pc_id                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_login_group_id                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_login_user_id                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_login_group_nm                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_login_user_nm                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_zip                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_tel                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_jis                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_adr_banchi                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_adr_gou                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.moto_adr_biru                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.template_no                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_group_cd                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_group_bat_no                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.syori_no                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.okyakusama_kanri_no                                    ")
                        ' With BeforeCheck both tracking-number columns carry a fixed 15-character
                        ' placeholder instead of stored values. The filters below then also admit
                        ' rows that have no tracking number yet. The placeholder applies for every
                        ' kubun, including "5", whose filter still requires tsuiseki_no_ymd.
                        If BeforeCheck Then
                            ' The placeholder replaces only the selected value. The pass 1 column
                            ' tsuiseki_no_ymd still carries the stored date. So with BeforeCheck,
                            ' a kubun "1" or "3" row can show this placeholder next to a NULL
                            ' tsuiseki_no_ymd.
                            sb.AppendLine(" ,'XXXXXXXXXXXXXXX' as tsuiseki_no                                          ")
                            sb.AppendLine(" ,'XXXXXXXXXXXXXXX' as daihyo_tsuiseki_no                                   ")
                        Else
                            ' Stored values are returned unchanged, NULL included. None of the
                            ' kubun filters tests these two columns. The tracking-number
                            ' conditions look at T070DpcPlnTrxHer_3.tsuiseki_no_ymd instead.
                            sb.AppendLine(" ,T070DpcPlnTrxHer_1.tsuiseki_no                                            ")
                            sb.AppendLine(" ,T070DpcPlnTrxHer_1.daihyo_tsuiseki_no                                     ")
                        End If
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.uketsuke_ymd                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.haisoyoteidd_ymd                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.haisoyoteitime_kbn                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.hassou_ymd                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.syukka_kigen_ymd                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.tochaku_kigen_ymd                                      ")
                        ' yubin_sbt decides which family of categories a row can reach. A value of
                        ' '0' can only reach kubun "1", "2" and "4". The values '1' to '3' and '5'
                        ' to '9' can only reach kubun "3" and "5".
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.yubin_sbt                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.horei_sbt                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.motochaku_sbt                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.daibiki_sbt                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.kakitome_security_sbt                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.haitatsu_zon_shiteiyubin_sbt                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.print_no                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_key_cd                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_zip                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr2                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr3                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyakukana1_kn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyakukana2_kn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_keisho_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_tel                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail1_adr                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail1_sbt                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail2_adr                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail2_sbt                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kyokudome_kbn                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kyokudome_zip                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kyokudome_shiten_nm                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kyokudome_adr                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kyokudomemail_kbn                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_saihaitatsumail_kbn                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_jis                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_customerbar_cd                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_key_cd                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_riyo_doitsu_kbn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_syuka_doitsu_kbn                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_zip                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr1                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr2                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr3                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku2_nm                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyakukana1_kn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyakukana2_kn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_keisho_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_tel                                     ")
                        ' goirai_mail1_adr and, further down, goirai_todokemail_kbn are the two
                        ' mail-related columns that kubun "5" filters on. They are returned here
                        ' exactly as stored, so the NULL-to-empty substitution used in that filter
                        ' does not show in the result.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail1_adr                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail1_sbt                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail2_adr                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail2_sbt                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_niokurishiji_kbn                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_todokemail_kbn                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_todokehagaki_kbn                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_jis                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_customerbar_cd                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mailriyo_kbn                                    ")
                        ' From here on the columns come from T070DpcPlnTrxHer_2, whose LEFT JOIN
                        ' no qualified WHERE condition requires. For a header without a _2 row,
                        ' every one of these columns is NULL in the result.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_key_cd                                   ")
                        ' Returned as stored. A NULL here stays NULL in the result, even though
                        ' the kubun "1" and "4" filters treat it as '0'.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_renkei_kbn                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.lin_shop_cop_cd                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_iraisaki_tensho_cd                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.lin_shop_nm                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_zip                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_adr1                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_adr2                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_adr3                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku1_nm                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku2_nm                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyakukana1_kn                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyakukana2_kn                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_keisho_kbn                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_tel                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_jis                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.jyuchu_no                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.waremono_kbn                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.namamono_kbn                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.binrui_kbn                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.sakasama_ng_kbn                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.shitadumi_ng_kbn                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.size_kbn                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.shohin_jyuryo_amn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.shikii_jyuryo                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.over_25kg_kbn                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.nimotsu_amn                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.songaiyosyo_amn                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_sbt                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_ymd                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_yobi_sbt                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_zon_kbn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.sashidashi_kbn                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_oufukuwari_kbn                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_suryowari_kbn                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_fukusuwari_kbn                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_doitsuwari_kbn                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_seisakuwari_kbn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.setshohin_cd                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.setshohin_kbn                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.sou_kosu                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yuso_kosu                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yuso_kosu_eda_no                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.yuso_kosu_syuyaku_no                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji1_nm                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji2_nm                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko01                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko02                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko03                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko04                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko05                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko06                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko07                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko08                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko09                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko10                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.kukoriyo_kbn                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.kuko_delvrydaynumutlmapIds                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.kuko_delvrydaynumpslnum                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.kuko_delvrydaynumobscod                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.kokusya_nm                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.riyobin_nm                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.leisure_kbn                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.play_ymd                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.play_hh                                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.club_honsu                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.fukurosyuka_ymd                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.okurijyo_place_kbn                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_com_member_id                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_com_pc_id                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_login_group_id                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_login_user_id                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_login_group_nm                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_login_user_nm                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_zip                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_tel                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_jis                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_adr_banchi                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_adr_gou                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_adr_biru                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_okuri_inf_kbn                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_2.saki_okuri_inf_mail_adr                                ")
                    ' Pass 1 carries T070DpcPlnTrxHer_3 and the detail table. WHERE requires
                    ' T070DpcPlnTrxHer_3.del_kbn = '0', so every result row has an existing _3 row
                    ' behind these columns. Only the detail columns can be missing as a group.
                    Case 1
                        ' After the merge this first pass 1 column appears right after pass 0's
                        ' last column, saki_okuri_inf_mail_adr. The remaining pass 1 columns
                        ' follow in the order listed here.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.syuka_kibou_kbn                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.syuka_ymd                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.syuka_zon_kbn                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.shiten_renkei_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinadai_kingaku                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinashohizei_kingaku                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinakazei_kingaku                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinainshizei_kingaku                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinasokin_amn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinasokin_kingaku                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_matome_kbn                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.hikikaekin_syuyaku_kbn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_sokin_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.unchin_amn                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.fukurounchin_amn                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.kihonryokin_amn                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.warimashi_amn                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.sokutatsushitei_amn                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.horei_amn                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.waribiki_amn                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.yuubinsyokei_amn                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.kakitome_amn                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.shizai_amn                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_hikikae_amn                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.chosei_amn                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.sonota_amn                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.unchinshohizei_amn                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.ryosyu_amn                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.tomeoki_kikan                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.zip_error_kbn                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.comgyoshu_kbn                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.kamotsushohin_cd                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.tokushuyuso_kbn                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.shiwake_no                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.haiten_cd                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.jigyoshoshishobako_kbn                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.chakuunchin_cd                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.shiharai_kbn                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.tokuryokin_sbt                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.ryokin_taikei_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.ryokin_sizeorjyuryo                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.ryokin_calc_kbn                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.ryokin_calc_error_kbn                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.shohizei_bear_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.shohizei_calc_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.hikikaekin_calc_sbt                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.sashidashi_zip                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.sashidashi_ken_jis                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.sashidashi_shiku_jis                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.chitai_kbn                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.kofu_sbt                                               ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.kanyusya_nm                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.furikae_account                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.sogo_account                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.matome_sokin_amn                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.matome_sokin_kingaku                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.matome_kakikomi_ymd                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.matome_nyukin_ymd                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.matome_keiri_ymd                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.matome_kessai_sbt                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.torikomi_ymd                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.saki_renkeijushin_ymd                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.syuyaku_ymd                                            ")
                        ' saki_renkeisoshin_ymd is the column that kubun "4" requires to be NULL.
                        ' No other category tests it.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.saki_renkeisoshin_ymd                                  ")
                        ' okuriprint_ymd must be set for kubun "1" when BeforeCheck is False. No
                        ' other category looks at it.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.okuriprint_ymd                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.hikaeprint_ymd                                         ")
                        ' yoyakumake_ymd separates the categories. kubun "1" and "3" require it
                        ' NULL, kubun "2" requires it set, and kubun "4" and "5" ignore it.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.yoyakumake_ymd                                         ")
                        ' khikiukemake_ymd must still be NULL for kubun "2". It is not tested
                        ' anywhere else.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.khikiukemake_ymd                                       ")
                        ' tsuiseki_no_ymd is required by kubun "5" in every case, and by kubun "1"
                        ' and "3" only when BeforeCheck is False.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.tsuiseki_no_ymd                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.unchincalc_ymd                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.todoke_mailmake_ymd                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.goirai_mailsoshin_ymd                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.sashidashiprint_ymd                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.juryosyoprint_ymd                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.juryosyo_id                                            ")
                        ' oguchifdmake_ymd must still be NULL for kubun "5". No other category
                        ' looks at it.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.oguchifdmake_ymd                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.okuripreprint_ymd                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.khikiuke_sagyo_ymd                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.haikan_sagyo_ymd                                       ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.jiko_sagyo_ymd                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.daibikisokin_sagyo_ymd                                 ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.hai_statussyuyaku_cd                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.hai_statusmeisai_cd                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.syukkamotosaki_kbn                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.input_kbn                                              ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.input_hojo_kbn                                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.unchin_siyo_kbn                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.yumail_spsiyo_kbn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_sokosu_suryo                                     ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_fukusuko_suryo                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_daibiki_shinadai_kingaku                         ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_daibiki_shinashohizei_kingaku                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_kamotsu_amn                                      ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_shohin_jyuryo                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_shikii_jyuryo                                    ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.trans_songaiyosyo_amn                                  ")
                        ' del_kbn always reads '0' in the result, because WHERE accepts no other
                        ' value.
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.del_kbn                                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.toroku_ymd                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.koshin_ymd                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.koshin_login_group_id                                  ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.koshin_login_user_id                                   ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_hanbetsu_cd                                        ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_gyosya_cd                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_cvs_cd                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_cvs_nm                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_tenpo_cd                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_tenpo_nm                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_ninsho_no                                          ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi01                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi02                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi03                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi04                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi05                                           ")
                        ' These are the detail columns. For a header without a detail row they are
                        ' all NULL together, while meisai_no on the same row reads 1.
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_cd                                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_nm                                                ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_suryo                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_jyuryo                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_tanka                                             ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_kingaku                                           ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko01                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko02                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko03                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko04                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko05                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko06                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko07                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko08                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko09                                            ")
                        sb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_biko10                                            ")
                End Select
                ' The FROM text depends only on kubun, so both passes of one call read from
                ' identical joins.
                sb.AppendLine(" FROM                                                                       ")
                '2013/3変更
                Dim dr As DataRow
                ' Assigned and used only in the kubun "2" branch. Other kubun values leave it
                ' unset.
                Dim koteiID As String
                ' For kubun "2" only, the link record of the current member, PC and login user is
                ' read first. Its far_mot_cd then limits the join below to link rows carrying the
                ' same code.
                If kubun = "2" Then
                    '保留中の件数を取得する場合、送信者情報を取得
                    dr = T070MemberLinDic.GetMemberLinDic(SystemContext.ComMemberID, _
                                                          SystemContext.ComPcID, _
                                                          SystemContext.LoginUserID)
                    ' The code read here is written into the ON clause below as a string literal
                    ' through SqlHelper.GetSqlCharForString. The lookup sits inside the loop, so
                    ' it runs again on the second pass.
                    koteiID = DBHelper.GetString(dr("far_mot_cd"))

                    ' kubun "2" adds an INNER JOIN, so the FROM clause opens one extra
                    ' parenthesis: four here against three in the other branch. Each join closes
                    ' two, its ON clause plus one of the leading ones. Adding or removing a join
                    ' means changing this count as well.
                    sb.AppendLine(" ((((T070DpcPlnTrxHer_1                                                         ")
                    ' An INNER JOIN drops every header without a matching link row. Each header
                    ' must match at most one link row. A second match repeats the header's rows
                    ' with the same six key values, and the PrimaryKey assignment after Fill then
                    ' throws.
                    sb.AppendLine("    INNER JOIN T070MemberLinDic ON (                                         ")
                    sb.AppendLine("         T070DpcPlnTrxHer_1.com_member_id = T070MemberLinDic.com_member_id    ")
                    sb.AppendLine("     AND T070DpcPlnTrxHer_1.com_pc_id     = T070MemberLinDic.com_pc_id        ")
                    sb.AppendLine("     AND T070DpcPlnTrxHer_1.login_user_id = T070MemberLinDic.login_user_id    ")
                    ' Only link rows whose apl_stt_ymd to apl_tmt_ymd range contains the value
                    ' from SqlHelper.ConvertSqlDataToLng() take part. A header with no such row is
                    ' left out of the "2" result.
                    sb.AppendLine("     AND T070MemberLinDic.apl_stt_ymd <= " & _
                                  SqlHelper.ConvertSqlDataToLng())
                    ' The same ConvertSqlDataToLng() value is used against both ends of the range.
                    ' A link row qualifies when apl_stt_ymd is at most that value and apl_tmt_ymd
                    ' is at least it, so both ends are inclusive.
                    sb.AppendLine("     AND T070MemberLinDic.apl_tmt_ymd >= " & _
                                  SqlHelper.ConvertSqlDataToLng())
                    ' The join joins each header to link rows of its own member, PC and login
                    ' user, and this condition keeps only those carrying the code read above. A
                    ' header of another login user therefore appears only if its own link row
                    ' carries that code.
                    sb.AppendLine("     AND T070MemberLinDic.far_mot_cd = " & _
                                  SqlHelper.GetSqlCharForString(koteiID))
                    sb.AppendLine("    ))                                                                       ")
                Else
                    ' Three opening parentheses pair with the three joins that follow. Each of
                    ' those joins ends with "))".
                    sb.AppendLine(" (((T070DpcPlnTrxHer_1                                                         ")
                End If
                ' The header-part and detail joins match on all five header key columns, including
                ' login_group_id. The T070MemberLinDic join above uses only member, PC and user.
                sb.AppendLine("    LEFT JOIN T070DpcPlnTrxHer_2 ON (                                       ")
                ' All five conditions must hold for a _2 row to attach. Where none matches, the
                ' header row is kept and the _2 columns read NULL.
                sb.AppendLine("         T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id    ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id            ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id  ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id    ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no              ")
                sb.AppendLine("    ))                                                                       ")
                sb.AppendLine("    LEFT JOIN T070DpcPlnTrxHer_3 ON (                                       ")
                sb.AppendLine("         T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id    ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id            ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id  ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id    ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no              ")
                sb.AppendLine("    ))                                                                       ")

                ' Each detail row of a kanri_no produces its own result row. A header with three
                ' detail lines therefore appears three times, told apart only by meisai_no.
                sb.AppendLine("    LEFT JOIN T070DpcPlnTrxBDw ON (                                         ") 'add 2018/04/20
                sb.AppendLine("         T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id  ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id          ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id  ")
                sb.AppendLine("     AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no            ")
                sb.AppendLine("    ))                                                                       ")


                ' 1=1 lets every following condition, fixed or optional, begin with AND.
                sb.AppendLine(" WHERE 1=1                                                                  ")
                ' Only the current member and PC filter the headers here. Both values come from
                ' SystemContext and are written into the SQL again on each pass.
                sb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id= " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                ' Testing a T070DpcPlnTrxHer_3 column in WHERE drops every header that has no
                ' T070DpcPlnTrxHer_3 row, since the LEFT JOIN leaves del_kbn NULL there. In effect
                ' that join behaves as an inner join.
                sb.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")

                ' An empty ProcessID skips the batch filter. In Visual Basic a Nothing string also
                ' compares equal to String.Empty, so Nothing skips it too. Otherwise only kanri_no
                ' values stored in value01 of the work table for this machine and ProcessID are
                ' returned. If none are stored, the result is empty.
                If ProcessID <> String.Empty Then
                    ' IN tests membership only. A kanri_no stored twice in T070WrkTblFwdDat still
                    ' yields its rows once, so duplicates in the work table cannot break the
                    ' primary key.
                    sb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no IN ( ")
                    ' value01 is compared with kanri_no directly, so the work table must hold the
                    ' kanri_no value itself, in a form the database can compare with that column.
                    sb.AppendLine("     SELECT value01 FROM T070WrkTblFwdDat ")
                    ' Work-table rows written under another machine_id are ignored, even when they
                    ' carry the same ProcessID.
                    sb.AppendLine("     WHERE machine_id = " + SqlHelper.GetSqlCharForString(SystemContext.MachineId))
                    sb.AppendLine("     AND   process_id = " + SqlHelper.GetSqlCharForString(ProcessID))
                    sb.AppendLine(" ) ")
                End If

                ' A kubun outside "1" to "5" adds no category condition, so every undeleted row
                ' for the member and PC is returned.
                Select Case kubun
                    ' kubun "1" keeps rows with yubin_sbt '0', a syuka_renkei_kbn outside '1' and
                    ' '2', and yoyakumake_ymd NULL. It also drops rows whose origin is the current
                    ' member, PC and user, as described below.
                    Case "1"
                        '通常
                        '   (1)出荷連携区分が「１」：センディパス、「２」；コンビニの場合
                        '   (2)追跡Noが採番されていない
                        '   (3)送り状が印字されていない
                        '   (4)予約作成済がNULL
                        '   (5)出荷元発払い　郵便区分:0：ゆうパック
                        '   (6) and (9) 出移元が異なる場合、出移元取得用のパラメータ
                        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                            ' syuka_renkei_kbn is left unqualified, so it resolves only while a
                            ' single joined table has a column of that name. NULL counts as '0'
                            ' and passes this NOT IN, and that includes a header with no
                            ' T070DpcPlnTrxHer_2 row.
                            sb.AppendLine("AND IIF(syuka_renkei_kbn IS NULL, '0', syuka_renkei_kbn) NOT IN ('1','2')")
                        Else
                            ' Any SQLType other than Mdb, SQL Server included, gets ISNULL here.
                            sb.AppendLine("AND ISNULL(syuka_renkei_kbn, '0') NOT IN ('1','2')")
                        End If
                        'その後日印字の運用は、今後とも未使用だという前提のもと、
                        '事前判定で追跡No発番されていない場合の項目設定を固定値に置き換え、
                        '追跡No発番されていても、送り状が印字されていない事を条件として
                        '追加しました。（2010/10/7付の電話連絡にて）
                        If BeforeCheck = False Then
                            ' Without BeforeCheck a row must already have a tracking-number date
                            ' and a label print date. With BeforeCheck neither is tested, so rows
                            ' that are not yet numbered or printed are included.
                            sb.AppendLine(" AND T070DpcPlnTrxHer_3.tsuiseki_no_ymd IS NOT NULL ")
                            sb.AppendLine(" AND T070DpcPlnTrxHer_3.okuriprint_ymd IS NOT NULL ")
                        End If
                        ' This condition applies whatever BeforeCheck is. kubun "2" requires the
                        ' opposite, so no row falls into both "1" and "2".
                        sb.AppendLine(" AND T070DpcPlnTrxHer_3.yoyakumake_ymd IS NULL ")
                        sb.AppendLine(" AND T070DpcPlnTrxHer_1.yubin_sbt = '0' ")
                        '2008/09/20 SarrayDicの判定は外す
                        sb.AppendLine(" AND (T070DpcPlnTrxHer_1.moto_commember_id IS NULL ")
                        ' AND binds tighter than OR, so this reads: "moto_commember_id IS NULL, or
                        ' it is set and the origin differs from the current member, PC and user".
                        ' If moto_pc_id or moto_login_user_id is NULL while the other parts match,
                        ' the comparison is unknown and the row drops out.
                        sb.AppendLine("   OR T070DpcPlnTrxHer_1.moto_commember_id IS NOT NULL ")
                        ' Example: a row of member A, PC P and user U whose moto values are A, P
                        ' and U is dropped, since it is its own origin. With moto values A, P and
                        ' V it is kept. Only these three pairs are compared, never login_group_id.
                        sb.AppendLine("   AND NOT (T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_1.moto_commember_id     ")
                        sb.AppendLine("        AND T070DpcPlnTrxHer_1.com_pc_id     = T070DpcPlnTrxHer_1.moto_pc_id            ")
                        sb.AppendLine("        AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_1.moto_login_user_id )) ")

                    ' kubun "2" also depends on the T070MemberLinDic join that FROM adds for this
                    ' kubun alone. A header without a matching link row is not returned, whatever
                    ' the conditions below say.
                    Case "2"
                        '保留中
                        '   (1)送り状が印字された後、履歴アップされている状態
                        '   (2)ゆうパック
                        sb.AppendLine(" AND T070DpcPlnTrxHer_3.yoyakumake_ymd IS NOT NULL ")
                        ' kubun "2" looks at neither BeforeCheck nor syuka_renkei_kbn. It takes
                        ' yubin_sbt '0' rows that have yoyakumake_ymd set and khikiukemake_ymd
                        ' still NULL.
                        sb.AppendLine(" AND T070DpcPlnTrxHer_3.khikiukemake_ymd IS NULL ")
                        ' A row whose yubin_sbt is other than '0' never lands in this category,
                        ' whatever its dates.
                        sb.AppendLine(" AND T070DpcPlnTrxHer_1.yubin_sbt = '0' ")

                    ' kubun "3" shares kubun "1"'s yoyakumake_ymd condition but takes the non-zero
                    ' yubin_sbt values. It has no origin test and no syuka_renkei_kbn test.
                    Case "3"
                        '通常(ゆうパック以外)
                        '   (1)追跡Noが採番されている
                        '   (2)送り状が印字されていない
                        '   (3)予約作成済がNULL
                        '   (4)郵便区分：　1(メール便）、　2(クレジットカード)、　3(チケット)、　5(ゆうパケット)、　6(ゆうパケットポスト)、　7(ゆうパケット代引)、　8(ゆうパケットポスト代引)、9（ゆうメール）
                        If BeforeCheck = False Then
                            ' With BeforeCheck, kubun "3" applies no tracking-number condition at
                            ' all. Unlike kubun "1", it never tests okuriprint_ymd.
                            sb.AppendLine(" AND T070DpcPlnTrxHer_3.tsuiseki_no_ymd IS NOT NULL ")
                        End If
                        sb.AppendLine(" AND T070DpcPlnTrxHer_3.yoyakumake_ymd IS NULL ")
                        ' yubin_sbt '0' is handled by kubun "1", "2" and "4", while '4' matches
                        ' none of the categories. Rows with '4' therefore never appear in any
                        ' result. Keep this list in step with the one in kubun "5".
                        sb.AppendLine(" AND (T070DpcPlnTrxHer_1.yubin_sbt = '1'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '2'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '3'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '5'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '6'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '7'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '8'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '9' )")

                    ' kubun "4" tests neither yoyakumake_ymd nor BeforeCheck. A yubin_sbt '0' row
                    ' with syuka_renkei_kbn '1' or '2', yoyakumake_ymd set, khikiukemake_ymd NULL
                    ' and saki_renkeisoshin_ymd NULL is therefore returned by both "2" and "4".
                    Case "4"
                        '再送中
                        '   (1)再連携送信が行われていない
                        '   (2)ゆうパック
                        '   (3)出荷連携区分が「１」：センディパス、「２」；コンビニ（「０」；送り状印字の場合は送信対象外）
                        sb.AppendLine(" AND T070DpcPlnTrxHer_3.saki_renkeisoshin_ymd IS NULL ")
                        ' A header with no T070DpcPlnTrxHer_2 row counts as syuka_renkei_kbn '0'
                        ' and is excluded here. This is the mirror image of kubun "1", so a
                        ' yubin_sbt '0' row without a print date falls into only one of the two.
                        sb.AppendLine(" AND T070DpcPlnTrxHer_1.yubin_sbt = '0' ")
                        ' Same unqualified column and NULL-to-'0' rule as kubun "1", but with IN
                        ' instead of NOT IN. Example: NULL becomes '0' and fails, while '2'
                        ' passes.
                        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                            sb.AppendLine("AND IIF(syuka_renkei_kbn IS NULL, '0', syuka_renkei_kbn) IN ('1','2')")
                        Else
                            sb.AppendLine("AND ISNULL(syuka_renkei_kbn, '0') IN ('1','2')")
                        End If

                    ' kubun "5" keeps non-zero yubin_sbt rows that already have a tracking-number
                    ' date and no oguchifdmake_ymd, and that carry a mail request with a non-empty
                    ' address.
                    Case "5"
                        '完了
                        '   TO000982　取込完了ＭＡＩＬ送信用バッチ対応
                        '   (1)追跡NO発番
                        '   (2)郵便区分
                        '       1:メール便、2:クレジットカード、3:チケット類、5:ゆうパケット、
                        '       6:ゆうパケットポスト、7:ゆうパケット代引、8:ゆうパケットポスト代引、9:ゆうメール
                        '   (3)印字ＮＧ
                        '   (4)入力区分で判定
                        sb.AppendLine(" AND T070DpcPlnTrxHer_3.tsuiseki_no_ymd IS NOT NULL ")
                        ' kubun "5" ignores BeforeCheck in its filter. A tracking-number date is
                        ' always required, and rows with oguchifdmake_ymd already set are
                        ' excluded.
                        sb.AppendLine(" AND T070DpcPlnTrxHer_3.oguchifdmake_ymd IS NULL ")
                        ' The same eight values as kubun "3". '0' and '4' are left out.
                        sb.AppendLine(" AND (T070DpcPlnTrxHer_1.yubin_sbt = '1'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '2'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '3'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '5'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '6'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '7'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '8'  OR ")
                        sb.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '9' )")
                        ' This is an equality test, so a NULL goirai_todokemail_kbn also drops the
                        ' row.
                        sb.AppendLine(" AND T070DpcPlnTrxHer_1.goirai_todokemail_kbn = '1' ")
                        ' A NULL or empty address fails this test. Only rows with a non-empty
                        ' goirai_mail1_adr and goirai_todokemail_kbn '1' remain.
                        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                            ' Mdb gets IIF here, and any other SQLType gets the ISNULL form below.
                            ' Both turn NULL into an empty string before the comparison.
                            sb.AppendLine("AND IIF(T070DpcPlnTrxHer_1.goirai_mail1_adr IS NULL, '', T070DpcPlnTrxHer_1.goirai_mail1_adr) <> '' ")
                        Else
                            sb.AppendLine("AND ISNULL(T070DpcPlnTrxHer_1.goirai_mail1_adr, '') <> '' ")
                        End If
                End Select

                ' Sorting uses the stored table columns, not the selected values.
                ' T070DpcPlnTrxHer_1.tsuiseki_no still orders rows when BeforeCheck replaces its
                ' selected value. The final row order is that of dt(0), because Merge updates
                ' matched rows in place and appends unmatched ones at the end.
                sb.AppendLine(" ORDER BY                            ")
                ' kanri_no leads the sort, so all rows of one header stay together.
                sb.AppendLine(" T070DpcPlnTrxHer_1.kanri_no         ")
                ' This is header part 1's own meisai_no column, not the meisai_no selected above
                ' from the detail table.
                sb.AppendLine(",T070DpcPlnTrxHer_1.meisai_no        ")
                ' meisai_eda_no is used only for sorting. It is not among the selected columns.
                sb.AppendLine(",T070DpcPlnTrxHer_1.meisai_eda_no    ")
                ' The detail line number orders the rows within a header. Where no detail row
                ' exists it is NULL, and such rows sit wherever the database places NULLs in
                ' ascending order.
                sb.AppendLine(",T070DpcPlnTrxBDw.meisai_no          ")
                sb.AppendLine(",T070DpcPlnTrxHer_1.tsuiseki_no      ")

                ' The Try covers query creation, Fill and the key setup. The Finally disposes the
                ' query whether these succeed or not.
                Try
                    '   クエリ実行
                    DA = dAccess.CreatePreparedQuery(sb.ToString)
                    ' Fills this pass's own table. Each pass runs its own SELECT, so the database
                    ' is read twice for every call.
                    DA.Fill(dt(CalFlg))
                    ' The six key columns must be unique and non-null in each result, or assigning
                    ' PrimaryKey throws. For example, a header with detail rows 1 and 2 yields two
                    ' rows keyed by meisai_no 1 and 2. A header without details yields one row
                    ' with meisai_no 1. Both passes must select these columns under these names,
                    ' because Merge pairs rows through this key.
                    dt(CalFlg).PrimaryKey = New DataColumn() {dt(CalFlg).Columns("com_member_id"), _
                                                         dt(CalFlg).Columns("com_pc_id"), _
                                                         dt(CalFlg).Columns("login_group_id"), _
                                                         dt(CalFlg).Columns("login_user_id"), _
                                                         dt(CalFlg).Columns("kanri_no"), _
                                                         dt(CalFlg).Columns("meisai_no")}
                    ' Marks the filled rows Unchanged, so the merge and any later change tracking
                    ' start from the loaded state.
                    dt(CalFlg).AcceptChanges()

                Catch ex As Exception
                    ' A failure in either pass leaves the method with that exception. The Finally
                    ' still runs, and no partial table is returned.
                    Throw ex
                Finally
                    '   クエリクリア
                    If DA IsNot Nothing Then DA.Dispose()
                End Try
            Next
            ' Merge pairs rows through the primary key set below. Under the default schema action
            ' it appends dt(1)'s extra columns to dt(0), so the result holds pass 0's columns
            ' followed by pass 1's. Both passes use the same FROM and WHERE, so each key normally
            ' appears in both. They are still two separate reads, though. A row whose state
            ' changes between them exists in one table only, and its other half stays NULL after
            ' the merge.
            dt(0).Merge(dt(1))
            ' Marks the merged values, and any rows the merge added, as Unchanged. Callers then
            ' see the combined table as freshly loaded.
            dt(0).AcceptChanges()
            ' Once merged, dt(1) is no longer needed. Only dt(0) leaves the method.
            dtall = dt(0)
            ' The returned table keeps the six-column primary key set on dt(0). Callers can
            ' therefore look up a row with Rows.Find by member, PC, login group, login user,
            ' kanri_no and meisai_no.
            Return dtall
        End Function

#End Region

    End Class

End Namespace

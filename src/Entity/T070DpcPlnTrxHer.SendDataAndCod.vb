' Reads and updates the transaction rows spread over T070DpcPlnTrxHer_1, _2 and _3 (plus
' T070DpcPlnTrxBDw for items), which all share a key of member ID, PC ID, login group, login user,
' kanri_no, meisai_no and meisai_eda_no. GetSosinData3 and GetSosinData4 build SELECT text that
' joins the header tables on that key, narrow it to the SystemContext member and PC and a given
' user, and fill a DataTable sorted by kanri_no and detail numbers. GetMaxKANRI_NO finds the
' highest kanri_no for a tracking number, UpdDaibikiSokinJyoho writes a date onto _3, and
' UpdateDelKbn sets del_kbn to '1', which hides rows from both selects. Every method prepares its
' statement inside Try and disposes the prepared query in Finally.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data

Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity


    ''' <summary>
    ''' OJT70_投函予定取引ヘッダー
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class T070DpcPlnTrxHer
        ''' <summary>
        ''' 対象データを抽出する
        ''' </summary>
        ''' <param name="dAccess">DBアクセスクラス</param>
        ''' <remarks></remarks>
        Public Function GetSosinData3(ByVal dAccess As DataAccess, ByVal login_user_id As String) As DataTable
            'データテーブル生成
            Dim dt As New DataTable

            '作成クエリー保管変数
            Dim st As New StringBuilder

            'プリペアドステートメント定義
            Dim prestate As PreparedQuery = Nothing

            'SQL文の組み立て
            st.AppendLine(" SELECT                                                                                                                        ")
            ' Column order here fixes the ordinal of each field in the returned DataTable, and the
            ' joined name and address expressions carry no alias, so adding or removing a line
            ' shifts every later position.
            st.AppendLine("  T070DpcPlnTrxHer_1.kanri_no                                                                                                ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.tsuiseki_no                                                                                             ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.haisoyoteidd_ymd                                                                                        ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.okyakusama_kanri_no                                                                                     ")
            ' Full recipient name, joined from its two parts with the SQL + operator; the separate
            ' parts follow, so both the joined and the split forms are returned.
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm + T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm                                                                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                                                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_tel                                                                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_zip                                                                                      ")
            ' Recipient address joined from its three parts the same way, with the three parts
            ' repeated as their own columns after it.
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr3   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr2                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr3                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_todokemail_kbn                                  ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_saihaitatsumail_kbn                             ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail1_adr                                       ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail2_adr                                       ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail1_adr                                       ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail2_adr                                       ")
            ' These two amounts are the only fields read from _2 and _3 in this query; every other
            ' column comes from _1.
            st.AppendLine(" ,T070DpcPlnTrxHer_2.songaiyosyo_amn                                        ")
            st.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinadai_kingaku                               ")
            ' Comma-separated tables with equality conditions form an inner join, so a _1 row
            ' appears only if rows exist in both _2 and _3 for the same full key.
            st.AppendLine(" FROM                                                                       ")
            st.AppendLine(" T070DpcPlnTrxHer_1                                                         ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2                                                        ")
            st.AppendLine(" ,T070DpcPlnTrxHer_3                                                        ")
            st.AppendLine(" WHERE 1=1                                                                  ")
            ' Each key part is equated from _1 to _2 and from _1 to _3, so all three rows must
            ' agree on all seven key columns; dropping one pair would multiply result rows
            ' wherever that column differs.
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id  ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id  ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no              ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no              ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no    ")
            ' Member and PC come from SystemContext rather than from parameters, so the result
            ' depends on the context set before the call; only the user is passed in, and
            ' login_group_id is compared only inside the joins, so a user's rows from any group
            ' are returned.
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id= " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = " & Utility.SqlHelper.GetSqlCharForString(login_user_id))
            ' Only _3 rows with no yoyakumake_ymd and no tsuiseki_no_ymd qualify, and del_kbn must
            ' be '0', so rows flagged '1' by UpdateDelKbn drop out of this result.
            st.AppendLine(" AND T070DpcPlnTrxHer_3.yoyakumake_ymd IS NULL ")
            st.AppendLine(" AND T070DpcPlnTrxHer_3.tsuiseki_no_ymd IS NULL ")
            st.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
            ' yubin_sbt must equal one of the single characters 1, 2, 3, 5, 6, 7, 8 or 9; a value
            ' of '4', any other text, or NULL fails every comparison and the row is excluded.
            st.AppendLine(" AND (T070DpcPlnTrxHer_1.yubin_sbt = '1'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '2'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '3'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '5'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '6'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '7'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '8'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '9' )")
            ' Sorting by kanri_no, then meisai_no, meisai_eda_no and tsuiseki_no keeps all lines
            ' of one kanri_no together in detail order.
            st.AppendLine(" ORDER BY                            ")
            st.AppendLine(" T070DpcPlnTrxHer_1.kanri_no         ")
            st.AppendLine(",T070DpcPlnTrxHer_1.meisai_no        ")
            st.AppendLine(",T070DpcPlnTrxHer_1.meisai_eda_no    ")
            st.AppendLine(",T070DpcPlnTrxHer_1.tsuiseki_no      ")


            ' prestate is still Nothing if CreatePreparedQuery throws, which is why Finally tests
            ' it before Dispose; otherwise Dispose runs whether Fill succeeds or fails.
            Try
                'プリペアドステートメント生成
                prestate = dAccess.CreatePreparedQuery(st.ToString)

                'データセットへ読込
                prestate.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                'プリペアドステートメントのクローズ
                If Not prestate Is Nothing Then prestate.Dispose()
            End Try

            ' dt is created before the query runs, so a search with no matches returns a DataTable
            ' with no rows rather than Nothing.
            Return dt

        End Function

        ''' <summary>
        ''' 対象データを抽出する
        ''' </summary>
        ''' <param name="dAccess">DBアクセスクラス</param>
        ''' <remarks></remarks>
        Public Function GetSosinData4(ByVal dAccess As DataAccess, ByVal login_user_id As String) As DataTable
            'データテーブル生成
            Dim dt As New DataTable

            '作成クエリー保管変数
            Dim st As New StringBuilder

            'プリペアドステートメント定義
            Dim prestate As PreparedQuery = Nothing

            'SQL文の組み立て
            st.AppendLine(" SELECT                                                                                                                      ")
            ' Same header join as GetSosinData3, widened with shipping fields from _2, amounts and
            ' dates from _3 and item name and quantity from T070DpcPlnTrxBDw; column order again
            ' fixes the ordinals of the returned DataTable.
            st.AppendLine("  T070DpcPlnTrxHer_1.kanri_no                                                                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.tsuiseki_no                                                                                           ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.yubin_sbt                                                                                             ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.horei_sbt                                                                                             ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.motochaku_sbt                                                                                         ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.daibiki_sbt                                                                                           ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.kakitome_security_sbt                                                                                 ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.okyakusama_kanri_no                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku2_nm                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_tel                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_zip                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr2                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr3                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_jis                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_tel                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_zip                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr2                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr3                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_jis                                                                                    ")
            ' Requester name and address joined from their parts; here the requester columns come
            ' first and the recipient's joined columns follow.
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm + T070DpcPlnTrxHer_1.goirai_kokyaku2_nm                                            ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr1 + T070DpcPlnTrxHer_1.goirai_kokyaku_adr2 + T070DpcPlnTrxHer_1.goirai_kokyaku_adr3 ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr1                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr2                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr3                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm + T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                            ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr3 ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1                                                                                   ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                                                               ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_todokemail_kbn                                                                                 ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_saihaitatsumail_kbn                                                                            ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                                                               ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail1_adr                                                                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail2_adr                                                                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail1_adr                                                                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail2_adr                                                                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.yuso_kosu                                                                                             ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_ymd                                                                                    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_zon_kbn                                                                                ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.size_kbn                                                                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.songaiyosyo_amn                                                                                       ")
            ' One expression spread over two appended lines: the two kiji fields and the four free
            ' remark fields joined into a single text column, with the trailing plus carrying it
            ' onto the next line.
            st.AppendLine(" ,T070DpcPlnTrxHer_2.kiji1_nm + T070DpcPlnTrxHer_2.kiji2_nm + T070DpcPlnTrxHer_2.free_biko01 +                             ")
            st.AppendLine("  T070DpcPlnTrxHer_2.free_biko02 + T070DpcPlnTrxHer_2.free_biko03 + T070DpcPlnTrxHer_2.free_biko04                         ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.kiji1_nm                                                                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.kiji2_nm                                                                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko01                                                                                           ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko02                                                                                           ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko03                                                                                           ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.free_biko04                                                                                           ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.fukurosyuka_ymd                                                                                       ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.play_ymd                                                                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.riyobin_nm                                                                                            ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_suryowari_kbn                                                                                  ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_fukusuwari_kbn                                                                                 ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_oufukuwari_kbn                                                                                 ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.sashidashi_kbn                                                                                        ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_doitsuwari_kbn                                                                                 ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_seisakuwari_kbn                                                                                ")
            ' Shipper name and address follow the same pattern of a joined column followed by its
            ' parts.
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku1_nm + T070DpcPlnTrxHer_2.syuka_kokyaku2_nm                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku1_nm                                                                                     ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku2_nm                                                                                     ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_tel                                                                                     ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_zip                                                                                     ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_adr1 + T070DpcPlnTrxHer_2.syuka_kokyaku_adr2 + T070DpcPlnTrxHer_2.syuka_kokyaku_adr3    ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_adr1                                     ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_adr2                                     ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_adr3                                     ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2.syuka_kokyaku_jis                                      ")
            st.AppendLine(" ,T070DpcPlnTrxHer_3.syuka_kibou_kbn                                        ")
            st.AppendLine(" ,T070DpcPlnTrxHer_3.syuka_ymd                                              ")
            st.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinadai_kingaku                               ")
            st.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinashohizei_kingaku                          ")
            ' Item quantity and name from T070DpcPlnTrxBDw; the join conditions below decide how
            ' many times a header line repeats for them.
            st.AppendLine(" ,T070DpcPlnTrxBDw.shohin_suryo                                             ")
            st.AppendLine(" ,T070DpcPlnTrxBDw.shohin_nm                                                ")
            st.AppendLine(" FROM                                                                       ")
            st.AppendLine(" T070DpcPlnTrxHer_1                                                         ")
            st.AppendLine(" ,T070DpcPlnTrxHer_2                                                        ")
            ' T070DpcPlnTrxBDw joins the same inner join, so a header line with no matching item
            ' row is left out of the result.
            st.AppendLine(" ,T070DpcPlnTrxBDw                                                          ")
            st.AppendLine(" ,T070DpcPlnTrxHer_3                                                        ")
            st.AppendLine(" WHERE 1=1                                                                  ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id  ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id  ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no              ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no              ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no            ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no    ")
            ' The item table is matched on six key parts without meisai_eda_no, so each item row
            ' of a meisai_no pairs with each branch row of that meisai_no: two branch rows and
            ' three item rows give six result rows.
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id      ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id              ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id    ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id      ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no                ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxBDw.meisai_no              ")
            ' Same context and user filters as GetSosinData3, with login_group_id again used only
            ' in the joins.
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id= " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = " & Utility.SqlHelper.GetSqlCharForString(login_user_id))
            ' Selection differs from GetSosinData3 here: saki_renkeisoshin_ymd must be NULL and
            ' syuka_iraisaki_tensho_cd present, while yoyakumake_ymd and tsuiseki_no_ymd are not
            ' checked; UpdDaibikiSokinJyoho can reset saki_renkeisoshin_ymd to NULL, which makes
            ' such a row match again.
            st.AppendLine(" AND T070DpcPlnTrxHer_3.saki_renkeisoshin_ymd IS NULL ")
            st.AppendLine(" AND T070DpcPlnTrxHer_2.syuka_iraisaki_tensho_cd IS NOT NULL ")
            st.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
            ' Same yubin_sbt list as GetSosinData3, with the same exclusion of '4', other values
            ' and NULL.
            st.AppendLine(" AND (T070DpcPlnTrxHer_1.yubin_sbt = '1'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '2'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '3'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '5'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '6'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '7'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '8'  OR ")
            st.AppendLine("       T070DpcPlnTrxHer_1.yubin_sbt = '9' )  ")
            ' Because the join makes T070DpcPlnTrxBDw.meisai_no equal to the header meisai_no, the
            ' fourth sort key does not separate the item rows of one header line from each other.
            st.AppendLine(" ORDER BY                            ")
            st.AppendLine(" T070DpcPlnTrxHer_1.kanri_no         ")
            st.AppendLine(",T070DpcPlnTrxHer_1.meisai_no        ")
            st.AppendLine(",T070DpcPlnTrxHer_1.meisai_eda_no    ")
            st.AppendLine(",T070DpcPlnTrxBDw.meisai_no          ")
            st.AppendLine(",T070DpcPlnTrxHer_1.tsuiseki_no      ")

            ' Same prepare, fill and dispose sequence as GetSosinData3, using the caller's
            ' dAccess.
            Try
                'プリペアドステートメント生成
                prestate = dAccess.CreatePreparedQuery(st.ToString)

                'データセットへ読込
                prestate.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                'プリペアドステートメントのクローズ
                If Not prestate Is Nothing Then prestate.Dispose()
            End Try

            Return dt

        End Function
        ''' <summary>
        ''' MAX管理NOを取得する
        ''' </summary>
        ''' <returns>管理番号</returns>
        ''' <remarks></remarks>
        Public Shared Function GetMaxKANRI_NO(ByVal argTsuisekiNo As String) As String

            '作成クエリー保管変数
            Dim st As New StringBuilder
            '作成クエリーセット
            st.AppendLine(" SELECT             ")
            ' MAX collapses the joined rows into one row holding the highest kanri_no, or a single
            ' NULL value when nothing matches; if kanri_no is stored as text, the comparison is by
            ' characters, not numeric value.
            st.AppendLine(" MAX(T070DpcPlnTrxHer_1.kanri_no)             ")
            st.AppendLine(" FROM                ")
            st.AppendLine(" T070DpcPlnTrxHer_1  ")
            st.AppendLine(",T070DpcPlnTrxHer_2  ")
            st.AppendLine(",T070DpcPlnTrxHer_3  ")
            st.AppendLine(" WHERE               ")
            st.AppendLine(" 1=1                 ")
            ' A _1 row counts only when both a _2 and a _3 row exist for its full key.
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            st.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")

            '共通:会員ID
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            '共通:端末ID
            st.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' 追跡No 
            st.AppendLine(" AND T070DpcPlnTrxHer_1.tsuiseki_no = " & Utility.SqlHelper.GetSqlCharForString(argTsuisekiNo))
            ' Rows whose del_kbn is not '0' are ignored, so once UpdateDelKbn flags the newest
            ' row, the same tracking number yields an older kanri_no or no match.
            st.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'")
            ' Only rows with daibiki_sbt '1' count, and the filters use member, PC and tracking
            ' number without login user or group, so the maximum is taken across every user of
            ' this member and PC.
            st.AppendLine(" AND T070DpcPlnTrxHer_1.daibiki_sbt = '1'")
            ' Assigned only inside Try, and any failure is rethrown, so the Return is reached only
            ' after an assignment.
            Dim GetKANRI_NO As String
            Dim prestate As PreparedQuery = Nothing
            Dim kanri_NO As String
            ' This Shared function receives no DataAccess and prepares its query on
            ' DataAccess.GetInstance().
            Try
                'プリペアドステートメント生成
                prestate = DataAccess.GetInstance().CreatePreparedQuery(st.ToString)

                'データセットの生成  
                kanri_NO = Utility.Core.ReplaceNullValueAsString(prestate.GetFirstRow()(0), String.Empty)

                ' kanri_NO holds the first column of the first row, with String.Empty passed as
                ' the value to use when that column is NULL, which is the no-match case of MAX.
                GetKANRI_NO = kanri_NO
            Catch ex As Exception
                Throw ex
            Finally
                'プリペアドステートメントのクローズ
                If Not prestate Is Nothing Then prestate.Dispose()
            End Try
            Return GetKANRI_NO

        End Function

        ''' <summary>
        '''代引き送金情報画面より更新
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub UpdDaibikiSokinJyoho(ByVal dAccess As Byd.Connection.DataAccess, ByVal argKNR_NO As String, argData As DataRow)
            ' Writes a date from argData onto T070DpcPlnTrxHer_3 for a kanri_no and, depending on
            ' CheckSyukasakiData, also clears saki_renkeisoshin_ymd so GetSosinData4 can select
            ' those rows again.
            Dim st As New StringBuilder
            Dim prestate As Byd.Connection.PreparedQuery = Nothing
            st.AppendLine("UPDATE T070DpcPlnTrxHer_3 SET")
            ' NyukinDate is read as text, parsed to a Long and formatted with the mask 0000/00/00,
            ' which fills digits from the right: 12345678 becomes 1234/56/78 and 1234567 becomes
            ' 0123/45/67. Text that is not an integer makes Long.Parse throw before the check and
            ' the update run.
            st.AppendLine("    daibikisokin_sagyo_ymd = " & Utility.SqlHelper.GetSqlCharForString((Format(Long.Parse(Byd.Connection.DBHelper.GetString(argData("NyukinDate"))), "0000/00/00"))))
            ' The check runs on dAccess before the UPDATE is prepared; its result only decides
            ' whether the SET list gains the reset, whose leading comma continues the list after
            ' the date.
            If CheckSyukasakiData(dAccess, argKNR_NO) Then
                st.AppendLine(",saki_renkeisoshin_ymd = NULL ")
            End If
            ' The WHERE clause compares kanri_no alone, so every _3 row carrying that number is
            ' updated, whatever its member, PC, user or detail numbers.
            st.AppendLine("WHERE kanri_no = " & Utility.SqlHelper.GetSqlCharForString(argKNR_NO))
            Try
                ' The statement is prepared on DataAccess.GetInstance(); dAccess is used only for
                ' CheckSyukasakiData.
                prestate = DataAccess.GetInstance().CreatePreparedQuery(st.ToString)
                ' The row count from ExecuteNoQuery is not read, so the method behaves the same
                ' whether it updates no rows or many.
                prestate.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                'プリペアドステートメントのクローズ
                If Not prestate Is Nothing Then prestate.Dispose()
            End Try
        End Sub
        ''' <summary>
        ''' Del_kbn=1更新処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub UpdateDelKbn(ByVal dAccess As Byd.Connection.DataAccess, ByVal dt As DataTable)
            ' Flags the rows keyed in dt as deleted; GetSosinData3, GetSosinData4 and
            ' GetMaxKANRI_NO all require del_kbn '0', so flagged rows disappear from every read in
            ' this class.
            Dim st As New StringBuilder
            Dim prestate As Byd.Connection.PreparedQuery = Nothing

            ' Only _3 holds the flag; _1 and _2 rows stay as they are and are hidden from the
            ' selects through their join to _3.
            st.AppendLine("UPDATE T070DpcPlnTrxHer_3 SET")
            st.AppendLine("    del_kbn = '1' ")
            ' One named parameter per key column, so a row changes only when all seven of its key
            ' values match the supplied ones.
            st.AppendLine("WHERE com_member_id = :com_member_id")          '共通會員ID
            st.AppendLine("AND com_pc_id = :com_pc_id")                    '共通端末ID
            st.AppendLine("AND login_group_id = :login_group_id")    'ログイングループID
            st.AppendLine("AND login_user_id = :login_user_id")       'ログインユーザID
            st.AppendLine("AND kanri_no = :kanri_no")                     '管理番号
            st.AppendLine("AND meisai_no = :meisai_no")                       '明細番号
            st.AppendLine("AND meisai_eda_no = :meisai_eda_no")                '明細枝番



            Try
                prestate = dAccess.CreatePreparedQuery(st.ToString)
                ' Each SetString names a parameter as text without giving a value, so the values
                ' can only come from dt in the Insert call; the names here must match the
                ' placeholders in the statement above.
                prestate.SetString("com_member_id")
                prestate.SetString("com_pc_id")
                prestate.SetString("login_group_id")
                prestate.SetString("login_user_id")
                prestate.SetString("kanri_no")
                prestate.SetString("meisai_no")
                prestate.SetString("meisai_eda_no")

                ' Insert(dt) is the call that executes the prepared UPDATE, with dt supplying the
                ' data for the seven parameters.
                prestate.Insert(dt)

            Catch ex As Exception
                Throw ex
            Finally
                'プリペアドステートメントのクローズ
                If Not prestate Is Nothing Then prestate.Dispose()
            End Try

        End Sub
    End Class
End Namespace

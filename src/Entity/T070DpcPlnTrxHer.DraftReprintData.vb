' Reads rows that join the tables T070DpcPlnTrxHer_1, _2, _3 and T070DpcPlnTrxBDw into a DataTable
' for one login user, using two near-identical query builders. Each method builds a SELECT as text
' and scopes it to the member and PC held in SystemContext plus the given user. It keeps only rows
' whose tsuiseki_no_ymd is NULL, del_kbn is '0' and yubin_sbt is '0', and orders them by kanri_no,
' meisai_no, meisai_eda_no and tsuiseki_no. The two methods differ only in which Her_3 date must
' still be NULL (yoyakumake_ymd versus khikiukemake_ymd) and in the order of two select items.
' Both run the text through the DataAccess they are given, dispose the query object on every path
' and return the filled table. Neither uses instance fields or depends on the other, so they can
' be called in either order.
Option Strict Off
Option Explicit On

Imports Byd.Connection
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Base
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Business.Common
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Connection.Const


Namespace Entity
    '---------------------------------------------------------------------------------------------------
    '　クラス名　：T070DpcPlnTrxHerテーブルエンティティ
    '---------------------------------------------------------------------------------------------------
    Partial Public Class T070DpcPlnTrxHer

#Region "下書き再印刷　用データ取得"
        ''' <summary>
        ''' The caller supplies the DataAccess that the query is created from and the user id that
        ''' narrows the rows, while the member and PC ids are read from SystemContext at call time.
        ''' The returned table is never Nothing: it is created before the query runs and returned as
        ''' is even when no row matches, so callers test its row count rather than testing for
        ''' Nothing.
        ''' </summary>
        Public Function GetSosinData1(ByVal dAccess As DataAccess, ByVal login_user_id As String) As DataTable
            Dim dt As New DataTable
            ' Starts as Nothing so the Finally block can tell whether CreatePreparedQuery returned
            ' a query object before any exception occurred.
            Dim dQuery As PreparedQuery = Nothing
            ' SQL用バッファ
            Dim preSb As New StringBuilder

            ' The select list has 61 items: 1 to 40 come from Her_1, 41 to 58 from Her_2, 59 and
            ' 60 from Her_3, and 61 (index 60 counted from zero) from BDw. Several items are
            ' expressions with no alias and some columns appear twice, so code that reads the
            ' result by position depends on this exact order; adding, removing or moving an item
            ' shifts every later index.
            preSb.AppendLine("  SELECT                                                                                                                     ")
            preSb.AppendLine("  T070DpcPlnTrxHer_1.kanri_no                                                                                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.tsuiseki_no                                                                                             ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.haisoyoteidd_ymd                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.yubin_sbt                                                                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.horei_sbt                                                                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.motochaku_sbt                                                                                           ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.daibiki_sbt                                                                                             ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.kakitome_security_sbt                                                                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.okyakusama_kanri_no                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku2_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_tel                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr2                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr3                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_tel                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr2                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr3                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.daihyo_tsuiseki_no                                                                                      ")
            ' Item 20 joins the two requester name parts with + and no separator, for example 'AB'
            ' and 'CD' give 'ABCD'. Both parts are also selected on their own above, so the split
            ' and joined forms sit side by side in the result.
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm + T070DpcPlnTrxHer_1.goirai_kokyaku2_nm                                              ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_tel                                                                                      ")
            ' Item 22 joins the requester address parts in the order adr1, adr2, adr3 with nothing
            ' between them, for example 'X', 'Y' and 'Z' give 'XYZ'. Items 23 to 25 then repeat
            ' the three parts separately.
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr1 + T070DpcPlnTrxHer_1.goirai_kokyaku_adr2 + T070DpcPlnTrxHer_1.goirai_kokyaku_adr3   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr1                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr2                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr3                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_jis                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm + T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                              ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_zip                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr3   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_jis                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                                                                 ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_todokemail_kbn                                                                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_saihaitatsumail_kbn                                                                              ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                                                                 ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail1_adr                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail2_adr                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail1_adr                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail2_adr                                                                                        ")
            ' From here the items come from Her_2. sashidashi_kbn appears here as item 41 and
            ' again as item 56. In this method item 42 is yuso_kosu and item 43 is
            ' haitatsushitei_ymd, the reverse of GetSosinData2.
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.sashidashi_kbn                                                                                          ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yuso_kosu                                                                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_ymd                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_zon_kbn                                                                                  ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.size_kbn                                                                                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.songaiyosyo_amn                                                                                         ")
            ' Item 47 spans two source lines and chains kiji1_nm, kiji2_nm and free_biko01 to
            ' free_biko04 into one text column with nothing between the parts. The two kiji parts
            ' are also selected alone as items 48 and 49.
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji1_nm + T070DpcPlnTrxHer_2.kiji2_nm + T070DpcPlnTrxHer_2.free_biko01 +                               ")
            preSb.AppendLine("    T070DpcPlnTrxHer_2.free_biko02 + T070DpcPlnTrxHer_2.free_biko03 + T070DpcPlnTrxHer_2.free_biko04                            ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji1_nm                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji2_nm                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.fukurosyuka_ymd                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.play_ymd                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.riyobin_nm                                             ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_suryowari_kbn                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_fukusuwari_kbn                                  ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_oufukuwari_kbn                                  ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.sashidashi_kbn                                         ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_doitsuwari_kbn                                  ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_seisakuwari_kbn                                 ")
            ' Items 59 and 60 are the only Her_3 columns in the result; otherwise Her_3 serves
            ' only for the join and for the date and del_kbn filters below.
            preSb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinadai_kingaku                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinashohizei_kingaku                          ")
            ' Item 61 is the only BDw column. BDw is joined on fewer keys than the Her tables, so
            ' one Her_1 row can appear once for each matching BDw row.
            preSb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_nm                                                ")
            ' The four tables are listed with commas, so this is an inner join: a cross product
            ' narrowed by the equality conditions in WHERE. A Her_1 row with no matching row in
            ' any one of the other three tables drops out of the result.
            preSb.AppendLine(" FROM                                                                       ")
            preSb.AppendLine(" T070DpcPlnTrxHer_1                                                         ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_3                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxBDw                                                          ")

            ' 1=1 is always true, which lets every real condition below begin with AND, so
            ' conditions can be added or removed without special handling of the first one.
            preSb.AppendLine(" WHERE 1=1                                                                  ")

            ' Her_2 and Her_3 are each tied to Her_1 on the same seven keys: com_member_id,
            ' com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no and meisai_eda_no.
            ' Dropping any one of these pairs would let rows from different entries combine.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id    ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id    ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id            ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id            ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id  ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id  ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id    ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id    ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no              ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no              ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no            ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no            ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no    ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no    ")
            ' BDw is tied to Her_1 on six keys, without meisai_eda_no. Every BDw row with the same
            ' kanri_no and meisai_no therefore matches each meisai_eda_no of that entry; for
            ' example, two BDw rows against three Her_1 branch rows yield six result rows.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id      ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id              ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id    ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id      ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no                ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxBDw.meisai_no              ")
            ' Each of the member id, PC id and user id is turned into a SQL text literal by
            ' SqlHelper.GetSqlCharForString and spliced into the statement, so the query text
            ' changes with the values and no bind parameters are used. login_group_id is only
            ' compared across tables and is never fixed to a value.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id= " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = " + SqlHelper.GetSqlCharForString(login_user_id))
            ' Only rows whose Her_3 yoyakumake_ymd and tsuiseki_no_ymd are both still NULL are
            ' kept, so a row leaves this result as soon as either date is filled in. GetSosinData2
            ' tests khikiukemake_ymd here instead.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_3.yoyakumake_ymd IS NULL ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_3.tsuiseki_no_ymd IS NULL ")
            ' del_kbn and yubin_sbt are compared with the text '0', so a row must hold exactly
            ' that value. A NULL in either column fails the test and drops the row.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.yubin_sbt = '0' ")

            ' 黒ﾏﾙﾁ対応
            preSb.AppendLine(" ORDER BY                            ")
            ' Rows come out grouped by kanri_no, then meisai_no and meisai_eda_no, with
            ' tsuiseki_no last. Rows that tie on every listed column, such as one Her_1 row paired
            ' with several BDw rows, get no order from this clause.
            preSb.AppendLine(" T070DpcPlnTrxHer_1.kanri_no         ")
            preSb.AppendLine(",T070DpcPlnTrxHer_1.meisai_no        ")
            preSb.AppendLine(",T070DpcPlnTrxHer_1.meisai_eda_no    ")
            preSb.AppendLine(",T070DpcPlnTrxBDw.meisai_no          ")
            preSb.AppendLine(",T070DpcPlnTrxHer_1.tsuiseki_no      ")

            ' CreatePreparedQuery turns the finished text into a query object, and Fill loads the
            ' matching rows into dt. If either call throws, the exception leaves the method and dt
            ' is not returned.
            Try
                '検索
                dQuery = dAccess.CreatePreparedQuery(preSb.ToString())

                ' データテーブル取得
                dQuery.Fill(dt)

            Catch e As Exception
                ' The failure reaches the caller as the same exception object. Nothing is logged
                ' or retried here, and no partly filled table is returned.
                Throw e
            Finally
                'クエリの破棄
                If Not dQuery Is Nothing Then
                    ' Runs on success and on failure, so the query object is released either way.
                    ' The Nothing check covers a failure inside CreatePreparedQuery, when no query
                    ' was assigned.
                    dQuery.Dispose()
                End If
            End Try

            'データテーブルを返す
            Return dt
        End Function
#End Region

#Region "下書き再印刷　用データ取得2"
        ''' <summary>
        ''' Same inputs, joins, ordering and empty-result behaviour as GetSosinData1. Only the Her_3
        ''' date filter and the order of items 42 and 43 differ, so code that handles both results
        ''' must not assume the same column positions for that pair.
        ''' </summary>
        Public Function GetSosinData2(ByVal dAccess As DataAccess, ByVal login_user_id As String) As DataTable
            Dim dt As New DataTable
            Dim dQuery As PreparedQuery = Nothing
            ' SQL用バッファ
            Dim preSb As New StringBuilder

            ' The select list again has 61 items in the same layout as GetSosinData1 apart from
            ' items 42 and 43, so every other index refers to the same column in both results.
            preSb.AppendLine(" SELECT                                                                                                                        ")
            preSb.AppendLine("  T070DpcPlnTrxHer_1.kanri_no                                                                                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.tsuiseki_no                                                                                             ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.haisoyoteidd_ymd                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.yubin_sbt                                                                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.horei_sbt                                                                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.motochaku_sbt                                                                                           ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.daibiki_sbt                                                                                             ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.kakitome_security_sbt                                                                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.okyakusama_kanri_no                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku2_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_tel                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr2                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr3                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_tel                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr2                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr3                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.daihyo_tsuiseki_no                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku1_nm + T070DpcPlnTrxHer_1.goirai_kokyaku2_nm                                              ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_tel                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr1 + T070DpcPlnTrxHer_1.goirai_kokyaku_adr2 + T070DpcPlnTrxHer_1.goirai_kokyaku_adr3   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr1                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr2                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_adr3                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_kokyaku_jis                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm + T070DpcPlnTrxHer_1.todoke_kokyaku2_nm                                              ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku1_nm                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_zip                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 + T070DpcPlnTrxHer_1.todoke_kokyaku_adr3   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_adr1                                                                                     ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_kokyaku_jis                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                                                                 ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_todokemail_kbn                                                                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_saihaitatsumail_kbn                                                                              ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn                                                                                 ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail1_adr                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.todoke_mail2_adr                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail1_adr                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_1.goirai_mail2_adr                                                                                        ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.sashidashi_kbn                                                                                          ")
            ' Item 42 here is haitatsushitei_ymd and item 43 is yuso_kosu (41 and 42 counted from
            ' zero), swapped relative to GetSosinData1.
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_ymd                                                                                      ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yuso_kosu                                                                                               ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.haitatsushitei_zon_kbn                                                                                  ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.size_kbn                                                                                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.songaiyosyo_amn                                                                                         ")
            ' Item 47 is the same separator-free chain of kiji1_nm, kiji2_nm and free_biko01 to
            ' free_biko04, followed by the two kiji parts alone.
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji1_nm + T070DpcPlnTrxHer_2.kiji2_nm + T070DpcPlnTrxHer_2.free_biko01 +                               ")
            preSb.AppendLine("  T070DpcPlnTrxHer_2.free_biko02 + T070DpcPlnTrxHer_2.free_biko03 + T070DpcPlnTrxHer_2.free_biko04                           ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji1_nm                                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.kiji2_nm                                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.fukurosyuka_ymd                                         ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.play_ymd                                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.riyobin_nm                                              ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_suryowari_kbn                                    ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_fukusuwari_kbn                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_oufukuwari_kbn                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.sashidashi_kbn                                          ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_doitsuwari_kbn                                   ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2.yupack_seisakuwari_kbn                                  ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinadai_kingaku                                ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_3.daibiki_shinashohizei_kingaku                           ")
            ' shohin_nm from BDw is again the last item, index 60 counted from zero.
            preSb.AppendLine(" ,T070DpcPlnTrxBDw.shohin_nm                                                 ")
            preSb.AppendLine(" FROM                                                                        ")
            preSb.AppendLine(" T070DpcPlnTrxHer_1                                                          ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_2                                                         ")
            preSb.AppendLine(" ,T070DpcPlnTrxHer_3                                                         ")
            ' Same comma-separated four-table inner join as GetSosinData1; a Her_1 row missing its
            ' Her_2, Her_3 or BDw partner is left out.
            preSb.AppendLine(" ,T070DpcPlnTrxBDw                                                            ")
            preSb.AppendLine(" WHERE 1=1                                                                   ")

            ' The join keys repeat GetSosinData1 exactly: seven keys between Her_1 and each of
            ' Her_2 and Her_3.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id     ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id     ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id             ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id             ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id   ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id   ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id     ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id     ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no               ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no               ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no             ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no             ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no     ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no     ")
            ' BDw is again joined without meisai_eda_no, so the result holds one row per matching
            ' BDw row for each kanri_no and meisai_no.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id       ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id               ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id     ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id       ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no                 ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxBDw.meisai_no               ")
            ' The member and PC ids are read from SystemContext at call time, so two calls with
            ' the same login_user_id can return different rows if those values changed between the
            ' calls.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id= " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = " + SqlHelper.GetSqlCharForString(login_user_id))
            ' This is the one filter that differs from GetSosinData1: rows are kept while
            ' khikiukemake_ymd is NULL, whatever yoyakumake_ymd holds. For example, a row with
            ' yoyakumake_ymd set and khikiukemake_ymd NULL appears here but not in GetSosinData1.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_3.khikiukemake_ymd IS NULL ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_3.tsuiseki_no_ymd IS NULL ")
            ' As before, del_kbn and yubin_sbt must hold exactly the text '0'; a NULL in either
            ' column drops the row.
            preSb.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
            preSb.AppendLine(" AND T070DpcPlnTrxHer_1.yubin_sbt = '0' ")

            ' Same ordering as GetSosinData1, with no fixed order among rows that differ only in
            ' their BDw match.
            preSb.AppendLine(" ORDER BY                            ")
            preSb.AppendLine(" T070DpcPlnTrxHer_1.kanri_no         ")
            preSb.AppendLine(",T070DpcPlnTrxHer_1.meisai_no        ")
            preSb.AppendLine(",T070DpcPlnTrxHer_1.meisai_eda_no    ")
            preSb.AppendLine(",T070DpcPlnTrxBDw.meisai_no          ")
            preSb.AppendLine(",T070DpcPlnTrxHer_1.tsuiseki_no      ")

            ' Query creation and Fill work as in GetSosinData1. An error skips the Return and goes
            ' to the caller.
            Try
                '検索
                dQuery = dAccess.CreatePreparedQuery(preSb.ToString())

                ' データテーブル取得
                dQuery.Fill(dt)

            Catch e As Exception
                ' Passes the failure on unchanged; the Finally block still runs before it leaves
                ' the method.
                Throw e
            Finally
                'クエリの破棄
                If Not dQuery Is Nothing Then
                    ' Disposed on both paths. The Nothing test again covers a failure before the
                    ' query object was assigned.
                    dQuery.Dispose()
                End If
            End Try

            'データテーブルを返す
            Return dt
        End Function
#End Region

    End Class
End Namespace

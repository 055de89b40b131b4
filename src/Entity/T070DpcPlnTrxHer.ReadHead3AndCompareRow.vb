' Builds and runs SQL reads over a three-part header table set, and compares two
' header-plus-detail records. GetT070DpcPlnTrxHerData3 joins T070DpcPlnTrxHer_1, _2 and _3 on
' their seven shared key columns, lets the caller splice in extra columns, tables and conditions,
' and tags every returned row with a concatenated primary_key. T070DpcPlnTrxOutData reads header
' rows joined to T070DpcPlnTrxBDw detail rows for one kanri_no, limited to the member, PC, group
' and user held in SystemContext. Both readers create a PreparedQuery, fill a new DataTable and
' dispose the query in Finally, whether the fill succeeds or throws. CompareRow checks header
' equality first and checks detail equality only when both records carry exactly one detail.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
    Partial Public Class T070DpcPlnTrxHer

        ''' <summary>
        ''' DB値とTableの値を変換する
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="argWhere"></param>
        ''' <param name="argFrom"></param>
        ''' <param name="argSelect"></param>
        ''' <param name="argTopSelect">永続ヘッダの追加項目を外部より追加する場合、頭に","をつけて記述してください。</param>
        ''' <returns>値を変換したTable</returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070DpcPlnTrxHerData3(ByVal dAccess As DataAccess, ByVal argWhere As String, ByVal argFrom As String, ByVal argSelect As String, ByVal argTopSelect As String) As DataTable
            ' Created before the Try so it can be returned in every non-throwing path: filled and
            ' keyed when rows exist, or left empty with no primary_key column when the query finds
            ' nothing.
            Dim dataTable3 As New DataTable
            ' クエリーの準備
            Dim dQuery3 As PreparedQuery
            ' 実行するSQLを格納
            Dim Sql As StringBuilder = New StringBuilder()
            ' 初期化
            dQuery3 = Nothing

            ' The statement is assembled line by line with AppendLine, so each fragment, including
            ' every caller-supplied argument, lands on its own line and needs no separating space
            ' of its own.
            Sql.AppendLine(" SELECT              ")
            ' Inserted verbatim between SELECT and the first fixed column, with no comma added on
            ' either side, so its text must read as valid SQL in exactly that position.
            Sql.AppendLine(argTopSelect)                          ' 永続ヘッダの追加項目
            ' The seven key columns are taken from _1 explicitly, because the same names exist in
            ' all three joined tables and an unqualified reference would be ambiguous.
            Sql.AppendLine(" T070DpcPlnTrxHer_1.com_member_id    ")  ' 会員ID
            Sql.AppendLine(" ,T070DpcPlnTrxHer_1.com_pc_id       ")  ' 端末ID
            Sql.AppendLine(" ,T070DpcPlnTrxHer_1.login_group_id  ")  ' セットログイングループ
            Sql.AppendLine(" ,T070DpcPlnTrxHer_1.login_user_id   ")  ' セットログインユーザー
            Sql.AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no        ")  ' 管理番号
            Sql.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_no       ")  ' 明細番号
            Sql.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_eda_no   ")  ' 明細枝番号
            ' Unqualified columns such as this one resolve only while the name exists in exactly
            ' one table of the FROM list; a table added through argFrom that has a column of the
            ' same name makes the query fail.
            Sql.AppendLine(" ,syuka_kibou_kbn                      ")  ' 集荷希望区分
            ' RTRIM strips trailing blanks from the stored date text, and the alias keeps the
            ' result column under its original name, so callers read syuka_ymd whether or not it
            ' was trimmed.
            Sql.AppendLine(" ,RTRIM(T070DpcPlnTrxHer_3.syuka_ymd) AS syuka_ymd      ")  ' 集荷日
            Sql.AppendLine(" ,syuka_zon_kbn                      ")  ' 集荷ゾーン区分
            Sql.AppendLine(" ,shiten_renkei_kbn                  ")  ' 支店連携区分
            Sql.AppendLine(" ,daibiki_shinadai_kingaku           ")  ' 代引品代金額
            Sql.AppendLine(" ,daibiki_shinashohizei_kingaku      ")  ' 代引品消費税額
            Sql.AppendLine(" ,daibiki_shinakazei_kingaku         ")  ' 代引品課税対象額
            Sql.AppendLine(" ,daibiki_shinainshizei_kingaku      ")  ' 代引品内消費税額
            Sql.AppendLine(" ,daibiki_shinasokin_amn             ")  ' 代引品送金手数料額
            Sql.AppendLine(" ,daibiki_shinasokin_kingaku         ")  ' 代引品送金手数料金額
            Sql.AppendLine(" ,daibiki_matome_kbn                 ")  ' 代引まとめ区分
            Sql.AppendLine(" ,hikikaekin_syuyaku_kbn             ")  ' 引換金集約区分
            Sql.AppendLine(" ,daibiki_sokin_kbn                  ")  ' 代引送金区分
            Sql.AppendLine(" ,unchin_amn                         ")  ' 運賃額
            Sql.AppendLine(" ,fukurounchin_amn                   ")  ' 袋代金額
            Sql.AppendLine(" ,kihonryokin_amn                    ")  ' 基本料金額
            Sql.AppendLine(" ,warimashi_amn                      ")  ' 割増額
            Sql.AppendLine(" ,sokutatsushitei_amn                ")  ' 速達指定額
            Sql.AppendLine(" ,horei_amn                          ")  ' 保険額
            Sql.AppendLine(" ,waribiki_amn                       ")  ' 割引額
            Sql.AppendLine(" ,yuubinsyokei_amn                   ")  ' 郵便書留額
            Sql.AppendLine(" ,kakitome_amn                       ")  ' 書留額
            Sql.AppendLine(" ,shizai_amn                         ")  ' 資材額
            Sql.AppendLine(" ,daibiki_hikikae_amn                ")  ' 代引引換額
            Sql.AppendLine(" ,chosei_amn                         ")  ' 調整額
            Sql.AppendLine(" ,sonota_amn                         ")  ' その他額
            Sql.AppendLine(" ,unchinshohizei_amn                 ")  ' 運賃_消費税額
            Sql.AppendLine(" ,ryosyu_amn                         ")  ' 領収額
            Sql.AppendLine(" ,tomeoki_kikan                      ")  ' 留置き期間
            Sql.AppendLine(" ,zip_error_kbn                      ")  ' 郵便番号エラー区分
            Sql.AppendLine(" ,comgyoshu_kbn                      ")  ' 会社業種区分
            Sql.AppendLine(" ,kamotsushohin_cd                   ")  ' 貨物商品コード
            Sql.AppendLine(" ,tokushuyuso_kbn                    ")  ' 特殊輸送区分
            Sql.AppendLine(" ,shiwake_no                         ")  ' 仕分番号
            Sql.AppendLine(" ,haiten_cd                          ")  ' 配達コード
            Sql.AppendLine(" ,jigyoshoshishobako_kbn             ")  ' 事業所私書箱区分
            Sql.AppendLine(" ,chakuunchin_cd                     ")  ' 着運賃コード
            Sql.AppendLine(" ,shiharai_kbn                       ")  ' 支払区分
            Sql.AppendLine(" ,tokuryokin_sbt                     ")  ' 特料金種別
            Sql.AppendLine(" ,ryokin_taikei_kbn                  ")  ' 料金体系区分
            Sql.AppendLine(" ,ryokin_sizeorjyuryo                ")  ' 料金サイズ重量
            Sql.AppendLine(" ,ryokin_calc_kbn                    ")  ' 料金計算区分
            Sql.AppendLine(" ,ryokin_calc_error_kbn              ")  ' 料金計算エラー区分
            Sql.AppendLine(" ,shohizei_bear_kbn                  ")  ' 消費税負担区分
            Sql.AppendLine(" ,shohizei_calc_kbn                  ")  ' 消費税計算区分
            Sql.AppendLine(" ,hikikaekin_calc_sbt                ")  ' 引換金計算種別
            Sql.AppendLine(" ,sashidashi_zip                     ")  ' 差出人_郵便番号
            Sql.AppendLine(" ,sashidashi_ken_jis                 ")  ' 差出人_県JIS
            Sql.AppendLine(" ,sashidashi_shiku_jis               ")  ' 差出人_市区JIS
            Sql.AppendLine(" ,chitai_kbn                         ")  ' チタイ区分
            Sql.AppendLine(" ,kofu_sbt                           ")  ' 交付種別
            Sql.AppendLine(" ,kanyusya_nm                        ")  ' 加入者名
            Sql.AppendLine(" ,furikae_account                    ")  ' 振替口座
            Sql.AppendLine(" ,sogo_account                       ")  ' 総合口座
            Sql.AppendLine(" ,matome_sokin_amn                   ")  ' まとめ送金額
            Sql.AppendLine(" ,matome_sokin_kingaku               ")  ' まとめ送金金額
            ' The three matome dates are trimmed the same way as syuka_ymd, while the later _ymd
            ' columns are returned exactly as stored.
            Sql.AppendLine(" ,RTRIM(T070DpcPlnTrxHer_3.matome_kakikomi_ymd) AS matome_kakikomi_ymd")  ' まとめ書込日
            Sql.AppendLine(" ,RTRIM(T070DpcPlnTrxHer_3.matome_nyukin_ymd) AS matome_nyukin_ymd")  ' まとめ入金日
            Sql.AppendLine(" ,RTRIM(T070DpcPlnTrxHer_3.matome_keiri_ymd) AS matome_keiri_ymd")  ' まとめ経理日
            Sql.AppendLine(" ,matome_kessai_sbt                  ")  ' まとめ決裁種別
            ' Qualified with _3 and aliased to the bare name, so the result column is named
            ' torikomi_ymd rather than carrying the table prefix.
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.torikomi_ymd AS torikomi_ymd")  ' 取込日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.saki_renkeijushin_ymd AS saki_renkeijushin_ymd              ")  ' 受状態_加盟 受付日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.syuyaku_ymd AS syuyaku_ymd                        ")  ' 受状態_加盟 集約日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.saki_renkeisoshin_ymd AS saki_renkeisoshin_ymd              ")  ' 受状態_加盟 送信日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.okuriprint_ymd AS okuriprint_ymd                     ")  ' 生成状態_加盟 送りPr作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.hikaeprint_ymd AS hikaeprint_ymd                     ")  ' 生成状態_加盟 引受票Pr作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.yoyakumake_ymd AS yoyakumake_ymd                     ")  ' 生成状態_加盟 予約票作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.khikiukemake_ymd AS khikiukemake_ymd                   ")  ' 生成状態_中継局 引受票作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.tsuiseki_no_ymd AS tsuiseki_no_ymd                     ")  ' 生成状態_中継局 追跡番号採番日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.unchincalc_ymd AS unchincalc_ymd                     ")  ' 生成状態_中継局 運賃計算日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.todoke_mailmake_ymd AS todoke_mailmake_ymd                ")  ' 生成状態_中継局 届票メール作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.goirai_mailsoshin_ymd AS goirai_mailsoshin_ymd              ")  ' 生成状態_中継局 御依頼メール送信日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.sashidashiprint_ymd AS sashidashiprint_ymd                ")  ' 生成状態_中継局 差出票Pr作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.juryosyoprint_ymd AS juryosyoprint_ymd                  ")  ' 生成状態_中継局 受領票Pr作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.juryosyo_id AS juryosyo_id                  ")  ' 受領票ID
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.oguchifdmake_ymd AS oguchifdmake_ymd                   ")  ' 生成状態 小口FD作成日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.okuripreprint_ymd AS okuripreprint_ymd                  ")  ' 生成状態_加盟中継局 送りPr再発行日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.khikiuke_sagyo_ymd AS khikiuke_sagyo_ymd                 ")  ' 生成状態_データ収集 引受作業日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.haikan_sagyo_ymd AS haikan_sagyo_ymd                   ")  ' 生成状態_データ収集 配達作業日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.jiko_sagyo_ymd AS jiko_sagyo_ymd                     ")  ' 生成状態_データ収集 次フェーズ事故登録作業日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.daibikisokin_sagyo_ymd AS daibikisokin_sagyo_ymd             ")  ' 生成状態_データ収集 代引送金作業日
            Sql.AppendLine(" ,hai_statussyuyaku_cd               ")  ' 配状態集約コード
            Sql.AppendLine(" ,hai_statusmeisai_cd                ")  ' 配状態明細コード
            Sql.AppendLine(" ,syukkamotosaki_kbn                 ")  ' 出荷元先区分
            Sql.AppendLine(" ,input_kbn                          ")  ' 入力区分
            Sql.AppendLine(" ,input_hojo_kbn                     ")  ' 入力補助区分
            Sql.AppendLine(" ,unchin_siyo_kbn                    ")  ' 運賃使用区分
            Sql.AppendLine(" ,yumail_spsiyo_kbn                  ")  ' ゆうメール・SP使用区分
            Sql.AppendLine(" ,trans_sokosu_suryo                 ")  ' 引渡_総個数量
            Sql.AppendLine(" ,trans_fukusuko_suryo               ")  ' 引渡_副数個数量
            Sql.AppendLine(" ,trans_daibiki_shinadai_kingaku     ")  ' 引渡_代引品代金額
            Sql.AppendLine(" ,trans_daibiki_shinashohizei_kingaku")  ' 引渡_代引品消費税額
            Sql.AppendLine(" ,trans_kamotsu_amn                  ")  ' 引渡_貨物個数
            Sql.AppendLine(" ,trans_shohin_jyuryo                ")  ' 引渡_商品重量
            Sql.AppendLine(" ,trans_shikii_jyuryo                ")  ' 引渡_資器材重量
            Sql.AppendLine(" ,trans_songaiyosyo_amn              ")  ' 引渡_損害要証額
            ' Audit and status columns from here down are read from _3 explicitly, so they stay
            ' unambiguous even when _1 or _2 holds columns with the same names.
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.del_kbn                            ")  ' 削除区分
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.toroku_ymd                         ")  ' 登録年月日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.koshin_ymd                         ")  ' 更新年月日
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.koshin_login_group_id              ")  ' 更新時ログイングループ
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.koshin_login_user_id               ")  ' 更新時ログインユーザー
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.yoyaku_shikibetsu_cd               ")  ' 予約識別番号
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_hanbetsu_cd                    ")  ' コンビニ認証_識別コード
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_gyosya_cd                      ")  ' コンビニ認証_業者コード
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_cvs_cd                         ")  ' コンビニ認証_コンビニコード
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_cvs_nm                         ")  ' コンビニ認証_コンビニ名
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_tenpo_cd                       ")  ' コンビニ認証_店舗コード
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_tenpo_nm                       ")  ' コンビニ認証_店舗名
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.cvs_ninsho_no                      ")  ' コンビニ認証_認証番号
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.matome_shinadai_kingaku            ")  ' まとめ_品代金額
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.matome_shinashohizei_kingaku       ")  ' まとめ_品消費税額
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.matome_shinainshizei_kingaku       ")  ' まとめ_品内消費税額
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.matome_shinakazei_kingaku          ")  ' まとめ_品課税対象額
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi01                       ")  ' フィールド予備項目01
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi02                       ")  ' フィールド予備項目02
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi03                       ")  ' フィールド予備項目03
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi04                       ")  ' フィールド予備項目04
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi05                       ")  ' フィールド予備項目05
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi06                       ")  ' フィールド予備項目06
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi07                       ")  ' フィールド予備項目07
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi08                       ")  ' フィールド予備項目08
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi09                       ")  ' フィールド予備項目09
            Sql.AppendLine(" ,T070DpcPlnTrxHer_3.field_yobi10                       ")  ' フィールド予備項目10
            ' Appended directly after field_yobi10 with no comma, so any extra columns passed here
            ' must begin with a comma, for example ",x.col".
            Sql.AppendLine(argSelect)
            ' The three base tables are listed with commas, so they are joined through the WHERE
            ' conditions below rather than through JOIN clauses.
            Sql.AppendLine(" FROM                ")
            Sql.AppendLine(" T070DpcPlnTrxHer_1  ")
            Sql.AppendLine(",T070DpcPlnTrxHer_2  ")
            Sql.AppendLine(",T070DpcPlnTrxHer_3  ")
            ' Appended after T070DpcPlnTrxHer_3, so an extra table must begin with a comma to join
            ' the same comma list; its join conditions then have to come in through argWhere.
            Sql.AppendLine(argFrom)
            Sql.AppendLine(" WHERE               ")
            ' 1=1 lets every following condition, including argWhere, start uniformly with AND.
            Sql.AppendLine(" 1=1                 ")
            ' Matching _1 to _2 on all seven key columns means a key appears in the result only
            ' when a row for it exists in _2 as well, even though no selected column is qualified
            ' with _2.
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")
            ' The same seven-column match ties _3 to _1, so each result row unites the three parts
            ' of one header record identified by member, PC, group, user, kanri_no, meisai_no and
            ' meisai_eda_no.
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            Sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")

            ' Appended after the fixed join conditions, so caller filters must begin with AND, or
            ' with another operator that can follow a complete condition.
            Sql.AppendLine(argWhere)

            Try
                ' The query object is assigned inside the Try, so a failure while creating it
                ' leaves dQuery3 as Nothing and the Finally block skips Dispose.
                dQuery3 = dAccess.CreatePreparedQuery(Sql.ToString())

                ' データ取得
                If dQuery3.Fill(dataTable3) <= 0 Then

                    ' デバッグ
#If DEBUG Then
                    ' Written to the console only in DEBUG builds; release builds return the empty
                    ' table silently.
                    Console.WriteLine("select:0件")
#End If
                    ' Exit Try skips the key-building loop but still runs Finally, so the query is
                    ' disposed and the empty table reaches the Return below.
                    Exit Try
                End If

                ' primaly_keyを作成
                dataTable3.Columns.Add("primary_key")
                ' The column is added with no type, so it is a String column, and each value built
                ' below is plain string concatenation.
                Dim Row As DataRow
                For Each Row In dataTable3.Rows
                    ' The key joins five values with no separator, for example "M1" + "P2" + "G3"
                    ' + "U4" + "K5" gives "M1P2G3U4K5".
                    Row("primary_key") = Row("com_member_id").ToString
                    Row("primary_key") += Row("com_pc_id").ToString
                    Row("primary_key") += Row("login_group_id").ToString
                    Row("primary_key") += Row("login_user_id").ToString
                    ' meisai_no and meisai_eda_no are left out of the key, so rows for different
                    ' detail numbers under the same kanri_no receive identical primary_key values.
                    Row("primary_key") += Row("kanri_no").ToString
                Next

            Catch ex As Exception
                ' Any failure from creating, filling or keying is passed on to the caller, after
                ' Finally has disposed the query.
                Throw ex
            Finally

                ' The Nothing check covers the case where CreatePreparedQuery threw before
                ' anything was assigned.
                If Not dQuery3 Is Nothing Then
                    ' クエリー終了
                    dQuery3.Dispose()
                End If

            End Try
            ' Reached after a normal fill or after an empty result; an exception leaves the method
            ' before this line, so no partly filled table is returned.
            Return dataTable3
        End Function

        ''' <summary>
        ''' T070DpcPlnTrxの処理
        ''' </summary>
        ''' <param name="kanri_no">管理番号</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function T070DpcPlnTrxOutData(kanri_no As String) As DataTable
            ' Unlike GetT070DpcPlnTrxHerData3, this reader adds no key column, and it returns the
            ' table even when Fill finds no rows.
            Dim dummyDataTable As New DataTable
            ' クエリーの準備
            Dim dminQuery As PreparedQuery
            ' 実行するSQLを格納
            Dim sql As StringBuilder = New StringBuilder()
            ' 初期化
            dminQuery = Nothing
            Try
                sql.AppendLine(" SELECT ")
                ' Every column of both the header and the detail source is selected with *, so the
                ' result shape follows whatever columns those sources expose.
                sql.AppendLine(" T070DpcPlnTrxHer.*  ")
                sql.AppendLine(" ,T070DpcPlnTrxBDw.*  ")
                sql.AppendLine(" FROM                ")
                ' The text from getJoin is placed straight after FROM and must expose the name
                ' T070DpcPlnTrxHer, because both the select list and the ON conditions refer to
                ' it.
                sql.AppendLine(" " & T070DpcPlnTrxHer.getJoin())
                ' The inner join is made on six key columns, with no meisai_eda_no condition, and
                ' drops header rows that have no matching detail row.
                sql.AppendLine(" INNER JOIN T070DpcPlnTrxBDw   ")
                sql.AppendLine(" ON  T070DpcPlnTrxHer.com_member_id = T070DpcPlnTrxBDw.com_member_id ")
                sql.AppendLine(" AND  T070DpcPlnTrxHer.com_pc_id = T070DpcPlnTrxBDw.com_pc_id ")
                sql.AppendLine(" AND  T070DpcPlnTrxHer.login_group_id = T070DpcPlnTrxBDw.login_group_id ")
                sql.AppendLine(" AND  T070DpcPlnTrxHer.login_user_id = T070DpcPlnTrxBDw.login_user_id ")
                sql.AppendLine(" AND  T070DpcPlnTrxHer.kanri_no = T070DpcPlnTrxBDw.kanri_no ")
                sql.AppendLine(" AND  T070DpcPlnTrxHer.meisai_no = T070DpcPlnTrxBDw.meisai_no ")

                'WHERE
                sql.AppendLine(" WHERE 1 = 1         ")
                ' The first four filters come from SystemContext, so results are always limited to
                ' the current session's member, PC, login group and login user, whatever kanri_no
                ' is passed.
                sql.AppendLine(" AND T070DpcPlnTrxHer.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine(" AND T070DpcPlnTrxHer.com_pc_id= " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sql.AppendLine(" AND T070DpcPlnTrxHer.login_group_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
                sql.AppendLine(" AND T070DpcPlnTrxHer.login_user_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
                ' kanri_no is the only caller-supplied filter; it passes through the same
                ' SqlHelper conversion as the session values before it is concatenated into the
                ' statement.
                sql.AppendLine(" AND T070DpcPlnTrxHer.kanri_no= " & SqlHelper.GetSqlCharForString(kanri_no))
                ' This method gets its connection from DataAccess.GetInstance, whereas
                ' GetT070DpcPlnTrxHerData3 uses the DataAccess passed in by its caller.
                dminQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                ' The row count returned by Fill is not checked, so no matches simply leave the
                ' table empty.
                dminQuery.Fill(dummyDataTable)
                ' Returning from inside the Try still runs Finally, so the query is disposed
                ' before the caller receives the table.
                Return dummyDataTable
            Catch ex As Exception
                ' A failure is rethrown to the caller after Finally has disposed any query that
                ' was created.
                Throw ex
            Finally
                If Not dminQuery Is Nothing Then
                    ' クエリー終了
                    dminQuery.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' T070DpcPlnTrx2つのデータの比較処理
        ''' </summary>
        ''' <returns>True:一致　False:不一致</returns>
        ''' <remarks></remarks>
        Public Function CompareRow(sourceHeadRow As T070DpcPlnTrxData,
                                   TargetHeadRow As T070DpcPlnTrxData) _
                               As Boolean

            ' ヘッダー比較処理の呼び出し
            If (sourceHeadRow.Head.Equals(TargetHeadRow.Head) = True) = False Then
                ' A header mismatch ends the comparison at once, and the details are never
                ' examined.
                Return False
            End If

            '明細数が１でなければ下記コードは実行しない
            If sourceHeadRow.Detail.Count = 1 And TargetHeadRow.Detail.Count = 1 Then
                'DetailRowを取得する
                Dim baseRow As T070DpcPlnTrxBDw.DetailRow = (
                    DirectCast(sourceHeadRow.Detail(0), T070DpcPlnTrxBDw).m_Detail)
                ' DirectCast requires each first detail to actually be a T070DpcPlnTrxBDw; any
                ' other type throws InvalidCastException instead of returning False.
                Dim newRow As T070DpcPlnTrxBDw.DetailRow = (
                    DirectCast(TargetHeadRow.Detail(0), T070DpcPlnTrxBDw).m_Detail)

                ' The detail rows are judged by whatever equality DetailRow.Equals defines; `(x =
                ' True) = False` is the same test as `Not x`.
                If (baseRow.Equals(newRow) = True) = False Then
                    Return False
                End If
            End If

            ' True also covers every case where either record has zero or several details: equal
            ' headers alone are then enough, so a two-detail record and a one-detail record with
            ' equal heads compare as matching.
            Return True
        End Function

    End Class
End Namespace

Imports Byd.Connection
Imports System.Text
Namespace Entity
Partial Public Class T070DpcPlnTrxHer

#Region "T070DpcPlnTrxHer取得"
    ''' <summary>
    ''' T070DpcPlnTrxHerテーブルから該当データを取得 T070DpcPlnTrxHer_1テーブル用
    ''' </summary>
    ''' <param name="dAccess">DB接続クラス</param>
    ''' <param name="argWhere">WHERE条件用SQL</param>
    ''' <param name="argFrom">JOIN条件用SQL</param>
    ''' <param name="argSelect">SELECT条件用SQL</param>
    ''' <param name="argTopSelect">TOPSELECT用サブクエリ句</param>
    ''' <returns>取得結果</returns>
    ''' <remarks>条件指定でSELECTする</remarks>
    Public Shared Function GetT070DpcPlnTrxHerData1(ByVal dAccess As DataAccess, ByVal argWhere As String, ByVal argFrom As String, ByVal argSelect As String, ByVal argTopSelect As String) As DataTable


        ' Starts empty and is returned as is when no row matches, so callers get a DataTable even
        ' on an empty result.
        Dim dt As New DataTable
        ' Set to Nothing first so the Finally block can tell whether CreatePreparedQuery ran
        ' before an exception.
        Dim query As PreparedQuery = Nothing
        Dim sql As StringBuilder = New StringBuilder

        ' The statement is built line by line with AppendLine, so every caller fragment lands on
        ' its own line and cannot run into the text around it.
        With sql
            .AppendLine(" SELECT              ")
            ' argTopSelect is inserted right after SELECT and before the first column. Whatever it
            ' holds must fit between SELECT and the column list, and an empty string just adds a
            ' blank line.
            .AppendLine(argTopSelect)
            ' The seven key columns are qualified with T070DpcPlnTrxHer_1 because the same names
            ' exist in all three joined tables. Without the prefix they would be ambiguous.
            .AppendLine(" T070DpcPlnTrxHer_1.com_member_id    ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.com_pc_id       ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.login_group_id  ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.login_user_id   ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no        ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.meisai_no       ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.meisai_eda_no   ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.syuyaku_kanri_no                   ")
            ' RTRIM strips trailing blanks from these values, and the AS alias keeps the result
            ' column named like the source column, so callers read it by its plain name.
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.moto_commember_id   )  AS moto_commember_id        ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.moto_pc_id          )  AS moto_pc_id               ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.moto_login_group_id )  AS moto_login_group_id      ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.moto_login_user_id  )  AS moto_login_user_id       ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.moto_login_group_nm )  AS moto_login_group_nm      ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.moto_login_user_nm  )  AS moto_login_user_nm       ")
            ' Unqualified columns resolve only while exactly one joined table has that name. If
            ' argFrom adds a table with a matching column, the database rejects the statement as
            ' ambiguous.
            .AppendLine(" ,moto_zip                           ")
            .AppendLine(" ,moto_tel                           ")
            .AppendLine(" ,moto_jis                           ")
            .AppendLine(" ,moto_adr_banchi                    ")
            .AppendLine(" ,moto_adr_gou                       ")
            .AppendLine(" ,moto_adr_biru                      ")
            .AppendLine(" ,template_no                        ")
            .AppendLine(" ,todoke_group_cd                    ")
            .AppendLine(" ,todoke_group_bat_no                ")
            .AppendLine(" ,syori_no                           ")
            .AppendLine(" ,okyakusama_kanri_no                ")
            .AppendLine(" ,tsuiseki_no                        ")
            .AppendLine(" ,daihyo_tsuiseki_no                 ")
            ' Date-like columns are RTRIMmed and aliased, so callers get the trimmed text under
            ' the original column name.
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.uketsuke_ymd) AS uketsuke_ymd")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.haisoyoteidd_ymd) AS haisoyoteidd_ymd")
            .AppendLine(" ,haisoyoteitime_kbn                 ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.hassou_ymd) AS hassou_ymd    ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.syukka_kigen_ymd) AS syukka_kigen_ymd   ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_1.tochaku_kigen_ymd) AS tochaku_kigen_ymd  ")
            .AppendLine(" ,yubin_sbt                          ")
            .AppendLine(" ,horei_sbt                          ")
            .AppendLine(" ,motochaku_sbt                      ")
            .AppendLine(" ,daibiki_sbt                        ")
            .AppendLine(" ,kakitome_security_sbt              ")
            .AppendLine(" ,haitatsu_zon_shiteiyubin_sbt       ")
            .AppendLine(" ,print_no                           ")
            .AppendLine(" ,todoke_kokyaku_key_cd              ")
            ' The lower-case rtrim works the same as RTRIM; SQL keywords and functions here are
            ' not case-sensitive.
            .AppendLine(" ,rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_zip) as todoke_kokyaku_zip  ")
            .AppendLine(" ,todoke_kokyaku_adr1                ")
            .AppendLine(" ,todoke_kokyaku_adr2                ")
            .AppendLine(" ,todoke_kokyaku_adr3                ")
            .AppendLine(" ,todoke_kokyaku1_nm                 ")
            .AppendLine(" ,todoke_kokyaku2_nm                 ")
            .AppendLine(" ,todoke_kokyakukana1_kn             ")
            .AppendLine(" ,todoke_kokyakukana2_kn             ")
            .AppendLine(" ,todoke_keisho_kbn                  ")
            .AppendLine(" ,todoke_kokyaku_tel                 ")
            .AppendLine(" ,todoke_mail1_adr                   ")
            .AppendLine(" ,todoke_mail1_sbt                   ")
            .AppendLine(" ,todoke_mail2_adr                   ")
            .AppendLine(" ,todoke_mail2_sbt                   ")
            .AppendLine(" ,todoke_kyokudome_kbn               ")
            .AppendLine(" ,todoke_kyokudome_zip               ")
            .AppendLine(" ,todoke_kyokudome_shiten_nm         ")
            .AppendLine(" ,todoke_kyokudome_adr               ")
            .AppendLine(" ,todoke_kyokudomemail_kbn           ")
            .AppendLine(" ,todoke_haitatsumail_kbn            ")
            .AppendLine(" ,todoke_saihaitatsumail_kbn         ")
            .AppendLine(" ,todoke_kokyaku_jis                 ")
            .AppendLine(" ,todoke_customerbar_cd              ")
            .AppendLine(" ,goirai_kokyaku_key_cd              ")
            .AppendLine(" ,goirai_riyo_doitsu_kbn             ")
            .AppendLine(" ,goirai_syuka_doitsu_kbn            ")
            .AppendLine(" ,rtrim(T070DpcPlnTrxHer_1.goirai_kokyaku_zip) as goirai_kokyaku_zip  ")
            .AppendLine(" ,goirai_kokyaku_adr1                ")
            .AppendLine(" ,goirai_kokyaku_adr2                ")
            .AppendLine(" ,goirai_kokyaku_adr3                ")
            .AppendLine(" ,goirai_kokyaku1_nm                 ")
            .AppendLine(" ,goirai_kokyaku2_nm                 ")
            .AppendLine(" ,goirai_kokyakukana1_kn             ")
            .AppendLine(" ,goirai_kokyakukana2_kn             ")
            .AppendLine(" ,goirai_keisho_kbn                  ")
            .AppendLine(" ,goirai_kokyaku_tel                 ")
            .AppendLine(" ,goirai_mail1_adr                   ")
            .AppendLine(" ,goirai_mail1_sbt                   ")
            .AppendLine(" ,goirai_mail2_adr                   ")
            .AppendLine(" ,goirai_mail2_sbt                   ")
            .AppendLine(" ,goirai_niokurishiji_kbn            ")
            .AppendLine(" ,goirai_todokemail_kbn              ")
            .AppendLine(" ,goirai_todokehagaki_kbn            ")
            .AppendLine(" ,goirai_kokyaku_jis                 ")
            .AppendLine(" ,goirai_customerbar_cd              ")
            .AppendLine(" ,goirai_mailriyo_kbn                ")
            ' argSelect follows the last fixed column with no separator added. To add columns it
            ' must start with its own comma, and an empty string leaves the column list as it is.
            .AppendLine(argSelect)
            .AppendLine(" FROM                ")
            ' The three tables are listed with commas, which is an implicit cross join. The join
            ' conditions appended after WHERE narrow it to rows whose seven key columns match.
            .AppendLine(" T070DpcPlnTrxHer_1  ")
            .AppendLine(",T070DpcPlnTrxHer_2  ")
            .AppendLine(",T070DpcPlnTrxHer_3  ")
            ' argFrom comes directly after T070DpcPlnTrxHer_3, so it must begin with a comma or a
            ' JOIN clause. Any condition for a comma-listed table belongs in argWhere.
            .AppendLine(argFrom)
            .AppendLine(" WHERE               ")
            ' The constant-true 1=1 lets every later condition, including argWhere, start with AND
            ' whether or not other conditions precede it.
            .AppendLine(" 1=1                 ")

            ' T070DpcPlnTrxHer_1 is matched to T070DpcPlnTrxHer_2 on all seven key columns
            ' (com_member_id through meisai_eda_no). One result row therefore stands for one
            ' matching key across the two tables.
            .AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")

            ' The same seven-column match ties T070DpcPlnTrxHer_3 in. A key with no row in any one
            ' of the three tables drops out of the result.
            .AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")

            ' argWhere is appended last, so it must start with AND (or OR) to follow the 1=1
            ' chain. An empty string leaves only the join conditions.
            .AppendLine(argWhere)
        End With

        ' Everything that touches the database sits inside Try, so the Finally block below
        ' releases the query whether Fill succeeds or throws.
        Try

            ' The finished text, with all caller fragments already inside it, becomes the prepared
            ' query.
            query = dAccess.CreatePreparedQuery(sql.ToString)
            ' Fill loads the rows into dt and returns how many it loaded. The primary_key column
            ' is added only when that count is above zero, so callers must not expect the column
            ' on an empty result.
            If query.Fill(dt) > 0 Then
                Dim row As DataRow
                '作成したキーにプライマリーキーを追加
                dt.Columns.Add("primary_key")
                ' Every loaded row gets a key value, built by concatenating text one column at a
                ' time.
                For Each row In dt.Rows
                    'プライマリーキーの生成
                    row("primary_key") = row("com_member_id").ToString
                    ' The parts are joined with no separator. For example, com_member_id "A1",
                    ' com_pc_id "01", login_group_id "G", login_user_id "U" and kanri_no 123 give
                    ' "A101GU123".
                    row("primary_key") += row("com_pc_id").ToString
                    row("primary_key") += row("login_group_id").ToString
                    row("primary_key") += row("login_user_id").ToString
                    ' meisai_no and meisai_eda_no are left out of the key. Rows that share the
                    ' first five key columns but differ in detail number get the same primary_key
                    ' value.
                    row("primary_key") += row("kanri_no").ToString
                Next
            End If

        Catch ex As Exception
            ' The exception goes on to the caller; the Finally block still runs first.
            Throw ex
        Finally

            ' The check is needed because query stays Nothing when CreatePreparedQuery itself
            ' throws.
            If Not query Is Nothing Then
                query.Dispose()
            End If

        End Try

        ' dt holds every selected column plus primary_key when rows were found, and no rows
        ' otherwise.
        Return dt

    End Function
#End Region
#Region "T070DpcPlnTrxHer取得"
    ''' <summary>
    ''' T070DpcPlnTrxHerテーブルから該当データを取得 T070DpcPlnTrxHer_2テーブル用
    ''' </summary>
    ''' <param name="dAccess">DB接続クラス</param>
    ''' <param name="argWhere">WHERE条件用SQL</param>
    ''' <param name="argFrom">JOIN条件用SQL</param>
    ''' <param name="argSelect">SELECT条件用SQL</param>
    ''' <param name="argTopSelect">TOPSELECT用サブクエリ句</param>
    ''' <returns>取得結果</returns>
    ''' <remarks>条件指定でSELECTする</remarks>
    Public Shared Function GetT070DpcPlnTrxHerData2(ByVal dAccess As DataAccess, ByVal argWhere As String, ByVal argFrom As String, ByVal argSelect As String, ByVal argTopSelect As String) As DataTable


        ' As in GetT070DpcPlnTrxHerData1, an empty table is returned when nothing matches.
        Dim dt As New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sql As StringBuilder = New StringBuilder

        ' The FROM and WHERE parts match GetT070DpcPlnTrxHerData1 exactly, so the same four
        ' arguments select the same key set. Only the column list differs: it is taken from
        ' T070DpcPlnTrxHer_2's columns instead of _1's.
        With sql
            .AppendLine(" SELECT              ")
            ' argTopSelect goes between SELECT and the first column, under the same rules as in
            ' GetT070DpcPlnTrxHerData1.
            .AppendLine(argTopSelect)
            .AppendLine(" T070DpcPlnTrxHer_1.com_member_id    ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.com_pc_id       ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.login_group_id  ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.login_user_id   ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no        ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.meisai_no       ")
            .AppendLine(" ,T070DpcPlnTrxHer_1.meisai_eda_no   ")
            ' The unqualified columns from here on must be unique across the three tables and
            ' anything argFrom adds, or the statement is ambiguous.
            .AppendLine(" ,syuka_kokyaku_key_cd               ")
            .AppendLine(" ,syuka_renkei_kbn                   ")
            .AppendLine(" ,lin_shop_cop_cd                    ")
            .AppendLine(" ,syuka_iraisaki_tensho_cd           ")
            .AppendLine(" ,lin_shop_nm                        ")
            .AppendLine(" ,syuka_kokyaku_zip                  ")
            .AppendLine(" ,syuka_kokyaku_adr1                 ")
            .AppendLine(" ,syuka_kokyaku_adr2                 ")
            .AppendLine(" ,syuka_kokyaku_adr3                 ")
            .AppendLine(" ,syuka_kokyaku1_nm                  ")
            .AppendLine(" ,syuka_kokyaku2_nm                  ")
            .AppendLine(" ,syuka_kokyakukana1_kn              ")
            .AppendLine(" ,syuka_kokyakukana2_kn              ")
            .AppendLine(" ,syuka_keisho_kbn                   ")
            .AppendLine(" ,syuka_kokyaku_tel                  ")
            .AppendLine(" ,syuka_kokyaku_jis                  ")
            .AppendLine(" ,jyuchu_no                          ")
            .AppendLine(" ,waremono_kbn                       ")
            .AppendLine(" ,namamono_kbn                       ")
            .AppendLine(" ,binrui_kbn                         ")
            .AppendLine(" ,sakasama_ng_kbn                    ")
            .AppendLine(" ,shitadumi_ng_kbn                   ")
            .AppendLine(" ,size_kbn                           ")
            .AppendLine(" ,shohin_jyuryo_amn                  ")
            .AppendLine(" ,shikii_jyuryo                      ")
            .AppendLine(" ,over_25kg_kbn                      ")
            .AppendLine(" ,nimotsu_amn                        ")
            .AppendLine(" ,songaiyosyo_amn                    ")
            .AppendLine(" ,haitatsushitei_sbt                 ")
            ' Qualified with T070DpcPlnTrxHer_2 inside RTRIM, and aliased back to its plain name
            ' so callers read haitatsushitei_ymd unchanged.
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.haitatsushitei_ymd) AS haitatsushitei_ymd")
            .AppendLine(" ,haitatsushitei_yobi_sbt            ")
            .AppendLine(" ,haitatsushitei_zon_kbn             ")
            .AppendLine(" ,sashidashi_kbn                     ")
            .AppendLine(" ,yupack_oufukuwari_kbn              ")
            .AppendLine(" ,yupack_suryowari_kbn               ")
            .AppendLine(" ,yupack_fukusuwari_kbn              ")
            .AppendLine(" ,yupack_doitsuwari_kbn              ")
            .AppendLine(" ,yupack_seisakuwari_kbn             ")
            .AppendLine(" ,setshohin_cd                       ")
            .AppendLine(" ,setshohin_kbn                      ")
            .AppendLine(" ,sou_kosu                           ")
            .AppendLine(" ,yuso_kosu                          ")
            .AppendLine(" ,yuso_kosu_eda_no                   ")
            .AppendLine(" ,yuso_kosu_syuyaku_no               ")
            .AppendLine(" ,kiji1_nm                           ")
            .AppendLine(" ,kiji2_nm                           ")
            .AppendLine(" ,free_biko01                        ")
            .AppendLine(" ,free_biko02                        ")
            .AppendLine(" ,free_biko03                        ")
            .AppendLine(" ,free_biko04                        ")
            .AppendLine(" ,free_biko05                        ")
            .AppendLine(" ,free_biko06                        ")
            .AppendLine(" ,free_biko07                        ")
            .AppendLine(" ,free_biko08                        ")
            .AppendLine(" ,free_biko09                        ")
            .AppendLine(" ,free_biko10                        ")
            .AppendLine(" ,kukoriyo_kbn                       ")
            .AppendLine(" ,kuko_delvrydaynumutlmapIds         ")
            .AppendLine(" ,kuko_delvrydaynumpslnum            ")
            .AppendLine(" ,kuko_delvrydaynumobscod            ")
            .AppendLine(" ,kokusya_nm                         ")
            .AppendLine(" ,riyobin_nm                         ")
            .AppendLine(" ,leisure_kbn                        ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.play_ymd) AS play_ymd        ")
            .AppendLine(" ,play_hh                            ")
            .AppendLine(" ,club_honsu                         ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.fukurosyuka_ymd) AS fukurosyuka_ymd")
            .AppendLine(" ,okurijyo_place_kbn                 ")
            ' These saki_* identifiers are trimmed of trailing blanks, as the moto_* ones are in
            ' GetT070DpcPlnTrxHerData1.
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.saki_com_member_id ) AS saki_com_member_id ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.saki_com_pc_id     ) AS saki_com_pc_id     ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.saki_login_group_id) AS saki_login_group_id")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.saki_login_user_id ) AS saki_login_user_id ")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.saki_login_group_nm) AS saki_login_group_nm")
            .AppendLine(" ,RTRIM(T070DpcPlnTrxHer_2.saki_login_user_nm ) AS saki_login_user_nm ")
            .AppendLine(" ,saki_zip                           ")
            .AppendLine(" ,saki_tel                           ")
            .AppendLine(" ,saki_jis                           ")
            .AppendLine(" ,saki_adr_banchi                    ")
            .AppendLine(" ,saki_adr_gou                       ")
            .AppendLine(" ,saki_adr_biru                      ")
            .AppendLine(" ,saki_okuri_inf_kbn                 ")
            .AppendLine(" ,saki_okuri_inf_mail_adr            ")
            ' argSelect needs its own leading comma here too, because no separator follows
            ' saki_okuri_inf_mail_adr.
            .AppendLine(argSelect)
            .AppendLine(" FROM                ")
            ' The same three tables are cross joined and then limited by the fourteen key-equality
            ' conditions below.
            .AppendLine(" T070DpcPlnTrxHer_1  ")
            .AppendLine(",T070DpcPlnTrxHer_2  ")
            .AppendLine(",T070DpcPlnTrxHer_3  ")
            ' A comma-listed table added through argFrom also needs its conditions passed in
            ' argWhere.
            .AppendLine(argFrom)
            .AppendLine(" WHERE               ")
            .AppendLine(" 1=1                 ")

            ' The seven key columns of T070DpcPlnTrxHer_2 must equal those of T070DpcPlnTrxHer_1.
            .AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")

            .AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            .AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")

            ' argWhere must begin with a connector such as AND to follow the 1=1 chain.
            .AppendLine(argWhere)
        End With

        Try

            ' The built text is passed to CreatePreparedQuery without further change.
            query = dAccess.CreatePreparedQuery(sql.ToString)
            ' primary_key is added only when Fill loaded at least one row, matching
            ' GetT070DpcPlnTrxHerData1.
            If query.Fill(dt) > 0 Then
                Dim row As DataRow
                '作成したキーにプライマリーキーを追加
                dt.Columns.Add("primary_key")
                ' The key is built from the same five columns in the same order as in
                ' GetT070DpcPlnTrxHerData1, so rows from both methods can be matched by
                ' primary_key.
                For Each row In dt.Rows
                    'プライマリーキーの生成
                    row("primary_key") = row("com_member_id").ToString
                    row("primary_key") += row("com_pc_id").ToString
                    row("primary_key") += row("login_group_id").ToString
                    row("primary_key") += row("login_user_id").ToString
                    ' The detail-number columns are again left out, so detail rows under one
                    ' kanri_no share one key value.
                    row("primary_key") += row("kanri_no").ToString
                Next
            End If

        Catch ex As Exception
            ' The error reaches the caller after the Finally block has disposed of the query.
            Throw ex
        Finally

            ' query can still be Nothing here if the failure came before it was created.
            If Not query Is Nothing Then
                query.Dispose()
            End If

        End Try

        ' Rows come back in whatever order the database returns them; no ORDER BY is added unless
        ' a caller fragment supplies one.
        Return dt

    End Function
#End Region


End Class
End Namespace

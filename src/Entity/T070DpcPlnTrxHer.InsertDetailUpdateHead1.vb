' Writes a list of detail rows into T070DpcPlnTrxBDw, one INSERT per row, and overwrites a large
' set of columns on the single T070DpcPlnTrxHer_1 row that matches a seven-column key. Both
' methods build the whole statement as text, with every value turned into a SQL literal by
' SqlHelper, then hand it to the caller's DataAccess through CreatePreparedQuery and
' ExecuteNoQuery. Neither method opens, commits or rolls back anything itself, so whether a
' failure part-way through the insert loop leaves earlier rows in place is decided by how the
' caller set up dAccess. The two methods share no state and need no particular calling order.
Imports Byd
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

Partial Public Class T070DpcPlnTrxHer

    ''' <summary>
    ''' T070DpcPlnTrxBDwデータの挿入
    ''' </summary>
    Public Sub InsertDetailData(ByVal dAccess As DataAccess, ByVal LstDeatil As System.Collections.ArrayList)

        ' This first builder is never used for a statement, because the loop replaces it before
        ' appending anything.
        Dim strSQL As New System.Text.StringBuilder
        ' Starting at Nothing lets the Finally block tell whether a query is still open.
        Dim preDetail As PreparedQuery = Nothing

        Dim iCount As Integer = 0

        ' Any exception from a row ends the whole loop. Rows already executed before that point
        ' are not removed here.
        Try
            ' The ArrayList is untyped, so each element is cast to T070DpcPlnTrxBDw as the loop
            ' reaches it. An element of another type throws InvalidCastException only on that
            ' iteration, after earlier inserts have run. An empty list runs no statements, and a
            ' Nothing list throws before any insert.
            For Each row As Entity.T070DpcPlnTrxBDw In LstDeatil
                ' A fresh builder for each row keeps the previous row's statement out of the next
                ' one. Reusing the old builder would append a second INSERT to the same text.
                strSQL = New System.Text.StringBuilder()

                ' The column list names 29 columns, and the VALUES part below supplies exactly 29
                ' values in the same order. Adding, removing or reordering a column here needs the
                ' matching change in the VALUES block, or values land in the wrong columns or the
                ' counts no longer agree.
                strSQL.AppendLine("INSERT INTO T070DpcPlnTrxBDw ")
                strSQL.AppendLine("(")
                strSQL.AppendLine("com_member_id         ")
                strSQL.AppendLine(",com_pc_id             ")
                strSQL.AppendLine(",login_group_id        ")
                strSQL.AppendLine(",login_user_id         ")
                strSQL.AppendLine(",kanri_no              ")
                strSQL.AppendLine(",meisai_no             ")
                strSQL.AppendLine(",syuyaku_kanri_no      ")
                strSQL.AppendLine(",shohin_cd             ")
                strSQL.AppendLine(",shohin_nm             ")
                strSQL.AppendLine(",shohin_suryo          ")
                strSQL.AppendLine(",shohin_jyuryo         ")
                strSQL.AppendLine(",shohin_tanka          ")
                strSQL.AppendLine(",shohin_kingaku        ")
                strSQL.AppendLine(",shohin_biko01         ")
                strSQL.AppendLine(",shohin_biko02         ")
                strSQL.AppendLine(",shohin_biko03         ")
                strSQL.AppendLine(",shohin_biko04         ")
                strSQL.AppendLine(",shohin_biko05         ")
                strSQL.AppendLine(",shohin_biko06         ")
                strSQL.AppendLine(",shohin_biko07         ")
                strSQL.AppendLine(",shohin_biko08         ")
                strSQL.AppendLine(",shohin_biko09         ")
                strSQL.AppendLine(",shohin_biko10         ")
                strSQL.AppendLine(",torikomi_syori_kbn    ")
                strSQL.AppendLine(",toroku_ymd            ")
                strSQL.AppendLine(",koshin_ymd            ")
                strSQL.AppendLine(",koshin_login_group_id ")
                strSQL.AppendLine(",koshin_login_user_id  ")
                strSQL.AppendLine(",tax_rate_kbn          ")
                strSQL.AppendLine(")VALUES(")

                ' The five identifying text columns (member, PC, group, user, kanri_no) use the
                ' one-argument form of GetSqlCharForString, while the other text columns pass
                ' False, True. Keep each column on the form it has now, since the difference in
                ' output lies inside SqlHelper.
                strSQL.AppendLine(SqlHelper.GetSqlCharForString(row.m_Detail.com_member_id))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.com_pc_id))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.login_group_id))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.login_user_id))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.kanri_no))
                ' Numeric columns such as meisai_no and the quantity, weight, unit price and
                ' amount go through GetSqlCharForNumber instead of the string converter.
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForNumber(row.m_Detail.meisai_no))
                ' From here on, text columns use the False, True form, the same form used for
                ' every SET column in UpdateHeadData_1.
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.syuyaku_kanri_no, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_cd, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_nm, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForNumber(row.m_Detail.shohin_suryo))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForNumber(row.m_Detail.shohin_jyuryo))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForNumber(row.m_Detail.shohin_tanka))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForNumber(row.m_Detail.shohin_kingaku))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko01, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko02, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko03, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko04, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko05, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko06, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko07, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko08, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko09, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.shohin_biko10, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.torikomi_syori_kbn, False, True))
                ' toroku_ymd and koshin_ymd are not taken from the row. Each comes from its own
                ' ConvertSqlDate call at statement-build time, so any dates held on the detail
                ' object are ignored on insert.
                strSQL.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
                strSQL.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
                ' The updater group and user are taken from the row object, not from the session,
                ' so the caller must fill them before passing the list.
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.koshin_login_group_id, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.koshin_login_user_id, False, True))
                strSQL.AppendLine("," & SqlHelper.GetSqlCharForString(row.m_Detail.tax_rate_kbn, False, True))
                strSQL.AppendLine(")")

                ' No parameters are bound to this prepared query. Every value is already part of
                ' the SQL text, so the text produced by SqlHelper is exactly what reaches the
                ' database.
                preDetail = dAccess.CreatePreparedQuery(strSQL.ToString)

                preDetail.ExecuteNoQuery()
                ' The query is disposed right after it runs and the variable is cleared, so the
                ' Finally block does not dispose the same object twice. If ExecuteNoQuery throws,
                ' the variable still holds the query and the Finally block disposes it instead.
                preDetail.Dispose()
                preDetail = Nothing

                iCount = iCount + 1

            Next

        Catch ex As Exception

            ' The same exception object is passed on to the caller unchanged. Because it is
            ' rethrown with Throw ex, its stack trace restarts at this line.
            Throw ex

        Finally
            ' Here preDetail is only non-Nothing when a row failed between creating and disposing
            ' its query. After a normal finish it is Nothing, and nothing is disposed here.
            If preDetail IsNot Nothing Then
                preDetail.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' T070DpcPlnTrxHer_1データの更新
    ''' </summary>
    Public Sub UpdateHeadData_1(ByVal dAccess As DataAccess, ByVal ProductRow As HeadRow)

        ' The statement is built in full before the Try block. A Nothing ProductRow therefore
        ' fails during building, before any query object exists.
        Dim sbSql As New System.Text.StringBuilder()
        ' Starting at Nothing lets the Finally block skip Dispose when CreatePreparedQuery itself
        ' throws.
        Dim preHead As PreparedQuery = Nothing

        ' Every column in this SET list is written on each call, whether or not its value changed.
        ' An empty or unset field on ProductRow overwrites the stored value with whatever literal
        ' SqlHelper makes of it. The key columns used in WHERE are never in this list, so the call
        ' cannot move a row to a different key.
        sbSql.AppendLine("UPDATE T070DpcPlnTrxHer_1 SET")
        sbSql.AppendLine("syuyaku_kanri_no            =" & SqlHelper.GetSqlCharForString(ProductRow.syuyaku_kanri_no, False, True))
        sbSql.AppendLine(",moto_commember_id           =" & SqlHelper.GetSqlCharForString(ProductRow.moto_commember_id, False, True))
        sbSql.AppendLine(",moto_pc_id                  =" & SqlHelper.GetSqlCharForString(ProductRow.moto_pc_id, False, True))
        sbSql.AppendLine(",moto_login_group_id         =" & SqlHelper.GetSqlCharForString(ProductRow.moto_login_group_id, False, True))
        sbSql.AppendLine(",moto_login_user_id          =" & SqlHelper.GetSqlCharForString(ProductRow.moto_login_user_id, False, True))
        sbSql.AppendLine(",moto_login_group_nm         =" & SqlHelper.GetSqlCharForString(ProductRow.moto_login_group_nm, False, True))
        sbSql.AppendLine(",moto_login_user_nm          =" & SqlHelper.GetSqlCharForString(ProductRow.moto_login_user_nm, False, True))
        sbSql.AppendLine(",moto_zip                    =" & SqlHelper.GetSqlCharForString(ProductRow.moto_zip, False, True))
        sbSql.AppendLine(",moto_tel                    =" & SqlHelper.GetSqlCharForString(ProductRow.moto_tel, False, True))
        sbSql.AppendLine(",moto_jis                    =" & SqlHelper.GetSqlCharForString(ProductRow.moto_jis, False, True))
        sbSql.AppendLine(",moto_adr_banchi             =" & SqlHelper.GetSqlCharForString(ProductRow.moto_adr_banchi, False, True))
        sbSql.AppendLine(",moto_adr_gou                =" & SqlHelper.GetSqlCharForString(ProductRow.moto_adr_gou, False, True))
        sbSql.AppendLine(",moto_adr_biru               =" & SqlHelper.GetSqlCharForString(ProductRow.moto_adr_biru, False, True))
        ' template_no is numeric and uses GetSqlCharForNumber. syori_no below is the only other
        ' numeric column in this SET list.
        sbSql.AppendLine(",template_no                 =" & SqlHelper.GetSqlCharForNumber(ProductRow.template_no))
        sbSql.AppendLine(",todoke_group_cd             =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_group_cd, False, True))
        sbSql.AppendLine(",todoke_group_bat_no         =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_group_bat_no, False, True))
        sbSql.AppendLine(",syori_no                    =" & SqlHelper.GetSqlCharForNumber(ProductRow.syori_no))
        sbSql.AppendLine(",okyakusama_kanri_no         =" & SqlHelper.GetSqlCharForString(ProductRow.okyakusama_kanri_no, False, True))
        sbSql.AppendLine(",tsuiseki_no                 =" & SqlHelper.GetSqlCharForString(ProductRow.tsuiseki_no, False, True))
        sbSql.AppendLine(",daihyo_tsuiseki_no          =" & SqlHelper.GetSqlCharForString(ProductRow.daihyo_tsuiseki_no, False, True))
        ' The date-like columns (uketsuke_ymd, haisoyoteidd_ymd, hassou_ymd and the deadline
        ' columns) go through the string converter. They store the text the HeadRow holds, unlike
        ' the insert, which generates its dates with ConvertSqlDate.
        sbSql.AppendLine(",uketsuke_ymd                =" & SqlHelper.GetSqlCharForString(ProductRow.uketsuke_ymd, False, True))
        sbSql.AppendLine(",haisoyoteidd_ymd            =" & SqlHelper.GetSqlCharForString(ProductRow.haisoyoteidd_ymd, False, True))
        sbSql.AppendLine(",haisoyoteitime_kbn          =" & SqlHelper.GetSqlCharForString(ProductRow.haisoyoteitime_kbn, False, True))
        sbSql.AppendLine(",hassou_ymd                  =" & SqlHelper.GetSqlCharForString(ProductRow.hassou_ymd, False, True))
        sbSql.AppendLine(",syukka_kigen_ymd            =" & SqlHelper.GetSqlCharForString(ProductRow.syukka_kigen_ymd, False, True))
        sbSql.AppendLine(",tochaku_kigen_ymd           =" & SqlHelper.GetSqlCharForString(ProductRow.tochaku_kigen_ymd, False, True))
        sbSql.AppendLine(",yubin_sbt                   =" & SqlHelper.GetSqlCharForString(ProductRow.yubin_sbt, False, True))
        sbSql.AppendLine(",horei_sbt                   =" & SqlHelper.GetSqlCharForString(ProductRow.horei_sbt, False, True))
        sbSql.AppendLine(",motochaku_sbt               =" & SqlHelper.GetSqlCharForString(ProductRow.motochaku_sbt, False, True))
        sbSql.AppendLine(",daibiki_sbt                 =" & SqlHelper.GetSqlCharForString(ProductRow.daibiki_sbt, False, True))
        sbSql.AppendLine(",kakitome_security_sbt       =" & SqlHelper.GetSqlCharForString(ProductRow.kakitome_security_sbt, False, True))
        ' The extra spaces before the equals sign only change alignment in the SQL text, not its
        ' meaning.
        sbSql.AppendLine(",haitatsu_zon_shiteiyubin_sbt       =" & SqlHelper.GetSqlCharForString(ProductRow.haitatsu_zon_shiteiyubin_sbt, False, True))
        sbSql.AppendLine(",print_no                    =" & SqlHelper.GetSqlCharForString(ProductRow.print_no, False, True))
        sbSql.AppendLine(",todoke_kokyaku_key_cd       =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku_key_cd, False, True))
        sbSql.AppendLine(",todoke_kokyaku_zip          =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku_zip, False, True))
        sbSql.AppendLine(",todoke_kokyaku_adr1         =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku_adr1, False, True))
        sbSql.AppendLine(",todoke_kokyaku_adr2         =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku_adr2, False, True))
        sbSql.AppendLine(",todoke_kokyaku_adr3         =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku_adr3, False, True))
        sbSql.AppendLine(",todoke_kokyaku1_nm          =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku1_nm, False, True))
        sbSql.AppendLine(",todoke_kokyaku2_nm          =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku2_nm, False, True))
        sbSql.AppendLine(",todoke_kokyakukana1_kn      =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyakukana1_kn, False, True))
        sbSql.AppendLine(",todoke_kokyakukana2_kn      =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyakukana2_kn, False, True))
        sbSql.AppendLine(",todoke_keisho_kbn           =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_keisho_kbn, False, True))
        sbSql.AppendLine(",todoke_kokyaku_tel          =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku_tel, False, True))
        sbSql.AppendLine(",todoke_mail1_adr            =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_mail1_adr, False, True))
        sbSql.AppendLine(",todoke_mail1_sbt            =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_mail1_sbt, False, True))
        sbSql.AppendLine(",todoke_mail2_adr            =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_mail2_adr, False, True))
        sbSql.AppendLine(",todoke_mail2_sbt            =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_mail2_sbt, False, True))
        sbSql.AppendLine(",todoke_kyokudome_kbn        =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kyokudome_kbn, False, True))
        sbSql.AppendLine(",todoke_kyokudome_zip        =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kyokudome_zip, False, True))
        sbSql.AppendLine(",todoke_kyokudome_shiten_nm  =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kyokudome_shiten_nm, False, True))
        sbSql.AppendLine(",todoke_kyokudome_adr        =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kyokudome_adr, False, True))
        sbSql.AppendLine(",todoke_kyokudomemail_kbn    =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kyokudomemail_kbn, False, True))
        sbSql.AppendLine(",todoke_haitatsumail_kbn     =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_haitatsumail_kbn, False, True))
        sbSql.AppendLine(",todoke_saihaitatsumail_kbn  =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_saihaitatsumail_kbn, False, True))
        sbSql.AppendLine(",todoke_kokyaku_jis          =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_kokyaku_jis, False, True))
        sbSql.AppendLine(",todoke_customerbar_cd       =" & SqlHelper.GetSqlCharForString(ProductRow.todoke_customerbar_cd, False, True))
        sbSql.AppendLine(",goirai_kokyaku_key_cd       =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku_key_cd, False, True))
        sbSql.AppendLine(",goirai_riyo_doitsu_kbn      =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_riyo_doitsu_kbn, False, True))
        sbSql.AppendLine(",goirai_syuka_doitsu_kbn     =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_syuka_doitsu_kbn, False, True))
        sbSql.AppendLine(",goirai_kokyaku_zip          =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku_zip, False, True))
        sbSql.AppendLine(",goirai_kokyaku_adr1         =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku_adr1, False, True))
        sbSql.AppendLine(",goirai_kokyaku_adr2         =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku_adr2, False, True))
        sbSql.AppendLine(",goirai_kokyaku_adr3         =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku_adr3, False, True))
        sbSql.AppendLine(",goirai_kokyaku1_nm          =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku1_nm, False, True))
        sbSql.AppendLine(",goirai_kokyaku2_nm          =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku2_nm, False, True))
        sbSql.AppendLine(",goirai_kokyakukana1_kn      =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyakukana1_kn, False, True))
        sbSql.AppendLine(",goirai_kokyakukana2_kn      =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyakukana2_kn, False, True))
        sbSql.AppendLine(",goirai_keisho_kbn           =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_keisho_kbn, False, True))
        sbSql.AppendLine(",goirai_kokyaku_tel          =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku_tel, False, True))
        sbSql.AppendLine(",goirai_mail1_adr            =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_mail1_adr, False, True))
        sbSql.AppendLine(",goirai_mail1_sbt            =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_mail1_sbt, False, True))
        sbSql.AppendLine(",goirai_mail2_adr            =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_mail2_adr, False, True))
        sbSql.AppendLine(",goirai_mail2_sbt            =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_mail2_sbt, False, True))
        sbSql.AppendLine(",goirai_niokurishiji_kbn     =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_niokurishiji_kbn, False, True))
        sbSql.AppendLine(",goirai_todokemail_kbn       =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_todokemail_kbn, False, True))
        sbSql.AppendLine(",goirai_todokehagaki_kbn     =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_todokehagaki_kbn, False, True))
        sbSql.AppendLine(",goirai_kokyaku_jis          =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_kokyaku_jis, False, True))
        sbSql.AppendLine(",goirai_customerbar_cd       =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_customerbar_cd, False, True))
        sbSql.AppendLine(",goirai_mailriyo_kbn         =" & SqlHelper.GetSqlCharForString(ProductRow.goirai_mailriyo_kbn, False, True))

        ' The always-true 1=1 lets every key condition below start with AND in the same way, so
        ' conditions can be added or removed without special-casing the first one.
        sbSql.AppendLine("WHERE 1=1")
        ' The row is matched on seven columns: the five identifying text columns and the two
        ' numbers meisai_no and meisai_eda_no. The key conditions use the one-argument string
        ' form, the same form the insert uses for its identifying columns.
        sbSql.AppendLine("AND com_member_id  =" & SqlHelper.GetSqlCharForString(ProductRow.com_member_id))
        sbSql.AppendLine("AND com_pc_id      =" & SqlHelper.GetSqlCharForString(ProductRow.com_pc_id))
        sbSql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(ProductRow.login_group_id))
        sbSql.AppendLine("AND login_user_id  =" & SqlHelper.GetSqlCharForString(ProductRow.login_user_id))
        sbSql.AppendLine("AND kanri_no       =" & SqlHelper.GetSqlCharForString(ProductRow.kanri_no))
        sbSql.AppendLine("AND meisai_no      =" & SqlHelper.GetSqlCharForNumber(ProductRow.meisai_no))
        ' meisai_eda_no appears only in this key. The detail insert above writes no such column,
        ' so the header row it targets can carry several branch numbers under one meisai_no.
        sbSql.AppendLine("AND meisai_eda_no  =" & SqlHelper.GetSqlCharForNumber(ProductRow.meisai_eda_no))

        ' The Try block covers only creating and running the query, because building the text
        ' above has already finished.
        Try

            preHead = dAccess.CreatePreparedQuery(sbSql.ToString())

            ' The result of ExecuteNoQuery is not read. A key that matches no row therefore
            ' returns normally, as does one that matches several rows.
            preHead.ExecuteNoQuery()

        Catch ex As Exception

            ' The original exception reaches the caller, with its stack trace starting at this
            ' line.
            Throw ex

        Finally
            ' Disposal runs whether the update succeeded or threw, and is skipped only when no
            ' query object was created.
            If Not preHead Is Nothing Then
                preHead.Dispose()
            End If
        End Try

    End Sub


End Class

End Namespace

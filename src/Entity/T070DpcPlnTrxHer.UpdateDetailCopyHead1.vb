' Builds SQL statements as text and runs each through a PreparedQuery created from the caller's
' DataAccess. UpdateDetailData writes each detail object back as one UPDATE. DeleteTableData
' removes one management number's rows from a named table for the current member and PC.
' CopyHeadData_1 duplicates a header's rows under a new management number, with some columns
' reset. Each method executes its statement, disposes the query in a Finally block and rethrows
' any exception; none of them opens or commits a transaction. Option Strict Off lets the untyped
' ArrayList elements convert implicitly to the detail type in the loop below.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Text.RegularExpressions
Imports Byd.Connection

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

Partial Public Class T070DpcPlnTrxHer


    ''' <summary>
    ''' Issues one UPDATE per element of LstDeatil, in list order. Each statement is keyed on six
    ''' columns, so it touches at most the rows matching that detail's member, PC, group, user,
    ''' kanri_no and meisai_no. An empty list runs no SQL and returns at once. An element that is
    ''' not a T070DpcPlnTrxBDw fails the implicit conversion with an exception, after earlier
    ''' elements have already been updated.
    ''' </summary>
    Public Sub UpdateDetailData(ByVal dAccess As DataAccess, ByVal LstDeatil As ArrayList)
        Dim tempBody As New StringBuilder

        ' Holds only the query currently executing. It is cleared after each successful run, so
        ' the Finally block disposes a query only when ExecuteNoQuery threw.
        Dim pQuery As PreparedQuery = Nothing
        Dim iIndex As Integer = 0
        Try

            ' If an UPDATE fails midway, the elements before it have already been written and the
            ' loop stops there.
            For Each objDetail As T070DpcPlnTrxBDw In LstDeatil

                ' A fresh builder per element keeps the previous statement's text out of the next
                ' one. The builder created at declaration is never used.
                tempBody = New StringBuilder
                tempBody.AppendLine("UPDATE T070DpcPlnTrxBDw SET")
                ' The SET values use the three-argument form of GetSqlCharForString, while the
                ' WHERE keys below use the one-argument form. Keep each column on the form it has
                ' so its quoting stays the same.
                tempBody.AppendLine("syuyaku_kanri_no       =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.syuyaku_kanri_no, False, True))
                tempBody.AppendLine(",shohin_cd                =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_cd, False, True))
                tempBody.AppendLine(",shohin_nm                =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_nm, False, True))
                tempBody.AppendLine(",shohin_suryo            =" + SqlHelper.GetSqlCharForNumber(objDetail.m_Detail.shohin_suryo))
                tempBody.AppendLine(",shohin_jyuryo            =" + SqlHelper.GetSqlCharForNumber(objDetail.m_Detail.shohin_jyuryo))
                tempBody.AppendLine(",shohin_tanka            =" + SqlHelper.GetSqlCharForNumber(objDetail.m_Detail.shohin_tanka))
                tempBody.AppendLine(",shohin_kingaku        =" + SqlHelper.GetSqlCharForNumber(objDetail.m_Detail.shohin_kingaku))
                tempBody.AppendLine(",shohin_biko01            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko01, False, True))
                tempBody.AppendLine(",shohin_biko02            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko02, False, True))
                tempBody.AppendLine(",shohin_biko03            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko03, False, True))
                tempBody.AppendLine(",shohin_biko04            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko04, False, True))
                tempBody.AppendLine(",shohin_biko05            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko05, False, True))
                tempBody.AppendLine(",shohin_biko06            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko06, False, True))
                tempBody.AppendLine(",shohin_biko07            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko07, False, True))
                tempBody.AppendLine(",shohin_biko08            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko08, False, True))
                tempBody.AppendLine(",shohin_biko09            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko09, False, True))
                tempBody.AppendLine(",shohin_biko10            =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.shohin_biko10, False, True))
                tempBody.AppendLine(",torikomi_syori_kbn    =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.torikomi_syori_kbn, False, True))
                ' The update date is not taken from the detail object. It is whatever SQL date
                ' expression SqlHelper.ConvertSqlDate returns, evaluated by the database.
                tempBody.AppendLine(",koshin_ymd            =" + SqlHelper.ConvertSqlDate + " ")
                tempBody.AppendLine(",koshin_login_group_id =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.koshin_login_group_id, False, True))
                tempBody.AppendLine(",koshin_login_user_id    =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.koshin_login_user_id, False, True))
                tempBody.AppendLine(",tax_rate_kbn             =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.tax_rate_kbn, False, True))
                ' The constant true condition lets every key line start with AND uniformly.
                tempBody.AppendLine("WHERE 1=1")
                tempBody.AppendLine("AND com_member_id  =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.com_member_id))
                tempBody.AppendLine("AND com_pc_id      =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.com_pc_id))
                tempBody.AppendLine("AND login_group_id =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.login_group_id))
                tempBody.AppendLine("AND login_user_id  =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.login_user_id))
                tempBody.AppendLine("AND kanri_no          =" + SqlHelper.GetSqlCharForString(objDetail.m_Detail.kanri_no))
                ' meisai_no goes through the number formatter, not the string one, so it is
                ' written without string quoting like the other numeric columns.
                tempBody.AppendLine("AND meisai_no      =" + SqlHelper.GetSqlCharForNumber(objDetail.m_Detail.meisai_no))
                pQuery = dAccess.CreatePreparedQuery(tempBody.ToString())
                pQuery.ExecuteNoQuery()
                ' The query is disposed and nulled here rather than only in Finally, because the
                ' loop creates a new one per element.
                pQuery.Dispose()
                pQuery = Nothing
            Next
            ' The Finally block still runs after this Return. At this point pQuery is already
            ' Nothing.
            Return
        Catch ex As Exception
            Throw ex
        Finally
            ' This is reached with a live query only when creating or executing it threw inside
            ' the loop.
            If pQuery IsNot Nothing Then
                pQuery.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' テーブルデータ削除
    ''' </summary>
    Public Sub DeleteTableData(ByVal dAccess As DataAccess, ByVal argkanri_no As String, ByVal argTableNm As String)
        ' Deletes every row of argTableNm for the given kanri_no that belongs to the current
        ' SystemContext member and PC. The member and PC values come from SystemContext, not from
        ' the caller.
        Dim tempBody As New StringBuilder
        Dim pQuery As PreparedQuery = Nothing
        ' The table name cannot be passed as a quoted value, so it is checked instead. Letters,
        ' digits, underscore and dot pass, which allows a qualified name such as schema.table. A
        ' name containing a space, quote or semicolon throws ArgumentException before any SQL
        ' runs.
        If argTableNm IsNot Nothing AndAlso Not Regex.IsMatch(argTableNm, "^[A-Za-z0-9_.]*$") Then
            Throw New ArgumentException("Invalid table name.", "argTableNm")
        End If
        ' The validated name is concatenated directly after FROM.
        tempBody.AppendLine("DELETE FROM " & argTableNm)
        tempBody.AppendLine("WHERE 1=1")
        ' These member and PC conditions limit the delete to rows owned by the running client.
        tempBody.AppendLine("AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        tempBody.AppendLine("AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        tempBody.AppendLine("AND kanri_no = " + SqlHelper.GetSqlCharForString(argkanri_no))
        ' Only query creation and execution sit inside Try. A rejected table name is thrown before
        ' any query exists, so there is nothing to dispose.
        Try
            pQuery = dAccess.CreatePreparedQuery(tempBody.ToString())
            pQuery.ExecuteNoQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If pQuery IsNot Nothing Then
                pQuery.Dispose()
            End If
        End Try

    End Sub

#Region "①自己宛一覧"
    ''' <summary>
    ''' データコピー（ヘッダー情報)
    ''' </summary>
    Public Sub CopyHeadData_1(ByVal dAccess As DataAccess, ByVal argKANRI_NO As String, ByVal argKANRI_NO_NEW As String, ByVal argHAISOYOTEIDD_YMD As String _
                              , ByVal argHAISOYOTEITIME_KBN As String, ByVal argStartMode As Integer)
        ' Copies every T070DpcPlnTrxHer_1 row whose kanri_no equals argKANRI_NO back into the same
        ' table under argKANRI_NO_NEW, using a single INSERT ... SELECT. meisai_no and
        ' meisai_eda_no are copied, so a source header with three detail rows yields three new
        ' rows with the same numbers. If nothing matches, nothing is inserted.
        Dim tempBody As New StringBuilder
        Dim pQuery As PreparedQuery = Nothing
        ' The INSERT column list and the SELECT list below are matched by position, not by name.
        ' Adding, removing or reordering a column in one list requires the same change at the same
        ' place in the other.
        tempBody.AppendLine("INSERT INTO T070DpcPlnTrxHer_1 ")
        tempBody.AppendLine("(")
        tempBody.AppendLine("com_member_id")
        tempBody.AppendLine(",com_pc_id")
        tempBody.AppendLine(",login_group_id")
        tempBody.AppendLine(",login_user_id")
        tempBody.AppendLine(",kanri_no")
        tempBody.AppendLine(",meisai_no")
        tempBody.AppendLine(",meisai_eda_no")
        tempBody.AppendLine(",syuyaku_kanri_no")
        tempBody.AppendLine(",moto_commember_id")
        tempBody.AppendLine(",moto_pc_id")
        tempBody.AppendLine(",moto_login_group_id")
        tempBody.AppendLine(",moto_login_user_id")
        tempBody.AppendLine(",moto_login_group_nm")
        tempBody.AppendLine(",moto_login_user_nm")
        tempBody.AppendLine(",moto_zip")
        tempBody.AppendLine(",moto_tel")
        tempBody.AppendLine(",moto_jis")
        tempBody.AppendLine(",moto_adr_banchi")
        tempBody.AppendLine(",moto_adr_gou")
        tempBody.AppendLine(",moto_adr_biru")
        tempBody.AppendLine(",template_no")
        tempBody.AppendLine(",todoke_group_cd")
        tempBody.AppendLine(",todoke_group_bat_no")
        tempBody.AppendLine(",syori_no")
        tempBody.AppendLine(",okyakusama_kanri_no")
        tempBody.AppendLine(",tsuiseki_no")
        tempBody.AppendLine(",daihyo_tsuiseki_no")
        tempBody.AppendLine(",uketsuke_ymd")
        tempBody.AppendLine(",haisoyoteidd_ymd")
        tempBody.AppendLine(",haisoyoteitime_kbn")
        tempBody.AppendLine(",hassou_ymd")
        tempBody.AppendLine(",syukka_kigen_ymd")
        tempBody.AppendLine(",tochaku_kigen_ymd")
        tempBody.AppendLine(",yubin_sbt")
        tempBody.AppendLine(",horei_sbt")
        tempBody.AppendLine(",motochaku_sbt")
        tempBody.AppendLine(",daibiki_sbt")
        tempBody.AppendLine(",kakitome_security_sbt")
        tempBody.AppendLine(",haitatsu_zon_shiteiyubin_sbt")
        tempBody.AppendLine(",print_no")
        tempBody.AppendLine(",todoke_kokyaku_key_cd")
        tempBody.AppendLine(",todoke_kokyaku_zip")
        tempBody.AppendLine(",todoke_kokyaku_adr1")
        tempBody.AppendLine(",todoke_kokyaku_adr2")
        tempBody.AppendLine(",todoke_kokyaku_adr3")
        tempBody.AppendLine(",todoke_kokyaku1_nm")
        tempBody.AppendLine(",todoke_kokyaku2_nm")
        tempBody.AppendLine(",todoke_kokyakukana1_kn")
        tempBody.AppendLine(",todoke_kokyakukana2_kn")
        tempBody.AppendLine(",todoke_keisho_kbn")
        tempBody.AppendLine(",todoke_kokyaku_tel")
        tempBody.AppendLine(",todoke_mail1_adr")
        tempBody.AppendLine(",todoke_mail1_sbt")
        tempBody.AppendLine(",todoke_mail2_adr")
        tempBody.AppendLine(",todoke_mail2_sbt")
        tempBody.AppendLine(",todoke_kyokudome_kbn")
        tempBody.AppendLine(",todoke_kyokudome_zip")
        tempBody.AppendLine(",todoke_kyokudome_shiten_nm")
        tempBody.AppendLine(",todoke_kyokudome_adr")
        tempBody.AppendLine(",todoke_kyokudomemail_kbn")
        tempBody.AppendLine(",todoke_haitatsumail_kbn")
        tempBody.AppendLine(",todoke_saihaitatsumail_kbn")
        tempBody.AppendLine(",todoke_kokyaku_jis")
        tempBody.AppendLine(",todoke_customerbar_cd")
        tempBody.AppendLine(",goirai_kokyaku_key_cd")
        tempBody.AppendLine(",goirai_riyo_doitsu_kbn")
        tempBody.AppendLine(",goirai_syuka_doitsu_kbn")
        tempBody.AppendLine(",goirai_kokyaku_zip")
        tempBody.AppendLine(",goirai_kokyaku_adr1")
        tempBody.AppendLine(",goirai_kokyaku_adr2")
        tempBody.AppendLine(",goirai_kokyaku_adr3")
        tempBody.AppendLine(",goirai_kokyaku1_nm")
        tempBody.AppendLine(",goirai_kokyaku2_nm")
        tempBody.AppendLine(",goirai_kokyakukana1_kn")
        tempBody.AppendLine(",goirai_kokyakukana2_kn")
        tempBody.AppendLine(",goirai_keisho_kbn")
        tempBody.AppendLine(",goirai_kokyaku_tel")
        tempBody.AppendLine(",goirai_mail1_adr")
        tempBody.AppendLine(",goirai_mail1_sbt")
        tempBody.AppendLine(",goirai_mail2_adr")
        tempBody.AppendLine(",goirai_mail2_sbt")
        tempBody.AppendLine(",goirai_niokurishiji_kbn")
        tempBody.AppendLine(",goirai_todokemail_kbn")
        tempBody.AppendLine(",goirai_todokehagaki_kbn")
        tempBody.AppendLine(",goirai_kokyaku_jis")
        tempBody.AppendLine(",goirai_customerbar_cd")
        tempBody.AppendLine(",goirai_mailriyo_kbn")
        tempBody.AppendLine(")")
        ' Each SELECT entry either copies the same-named source column, supplies a literal, or
        ' yields NULL to reset that column in the copy.
        tempBody.AppendLine("SELECT")
        tempBody.AppendLine("    com_member_id")
        tempBody.AppendLine("    ,com_pc_id")
        tempBody.AppendLine("    ,login_group_id")
        tempBody.AppendLine("    ,login_user_id")
        ' The new management number replaces the source kanri_no. The key columns before and after
        ' it are copied unchanged.
        tempBody.AppendLine("    ," + SqlHelper.GetSqlCharForString(argKANRI_NO_NEW))
        tempBody.AppendLine("    ,meisai_no")
        tempBody.AppendLine("    ,meisai_eda_no")
        ' syuyaku_kanri_no is cleared rather than copied.
        tempBody.AppendLine("    ,NULL")
        ' argStartMode 1 keeps the twelve moto_ sender columns from the source. Any other value
        ' writes twelve NULLs instead. Both branches must emit exactly twelve entries, or every
        ' later column shifts by position.
        If argStartMode = 1 Then
            tempBody.AppendLine("    ,moto_commember_id")
            tempBody.AppendLine("    ,moto_pc_id")
            tempBody.AppendLine("    ,moto_login_group_id")
            tempBody.AppendLine("    ,moto_login_user_id")
            tempBody.AppendLine("    ,moto_login_group_nm")
            tempBody.AppendLine("    ,moto_login_user_nm")
            tempBody.AppendLine("    ,moto_zip")
            tempBody.AppendLine("    ,moto_tel")
            tempBody.AppendLine("    ,moto_jis")
            tempBody.AppendLine("    ,moto_adr_banchi")
            tempBody.AppendLine("    ,moto_adr_gou")
            tempBody.AppendLine("    ,moto_adr_biru")
        Else
            ' Twelve NULLs, one for each moto_ column from moto_commember_id through
            ' moto_adr_biru.
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
            tempBody.AppendLine(",NULL")
        End If
        tempBody.AppendLine("    ,template_no")
        tempBody.AppendLine("    ,todoke_group_cd")
        tempBody.AppendLine("    ,todoke_group_bat_no")
        tempBody.AppendLine("    ,NULL")
        tempBody.AppendLine("    ,okyakusama_kanri_no")
        tempBody.AppendLine("    ,NULL")
        tempBody.AppendLine("    ,NULL")
        ' uketsuke_ymd is set to the database's current date, written as an eight-digit yyyymmdd
        ' string. The expression is chosen by SQLType because the two dialects format dates
        ' differently.
        If SystemContext.SysInfo.SQLType = 0 Then
            ' Used when SQLType is 0: the date() and format() functions of that dialect.
            tempBody.AppendLine("    ,format(date(),'yyyymmdd')")
        ElseIf SystemContext.SysInfo.SQLType = 1 Then
            ' Used when SQLType is 1: CONVERT with style 112, which yields year, month and day as
            ' eight digits with no separators.
            tempBody.AppendLine("    ,CONVERT(varchar(20), GETDATE(), 112)")
        End If
        ' The planned delivery date and time class come from the arguments rather than from the
        ' source row. This is the main change between the copy and its original.
        tempBody.AppendLine("    ," + SqlHelper.GetSqlCharForString(argHAISOYOTEIDD_YMD))
        tempBody.AppendLine("    ," + SqlHelper.GetSqlCharForString(argHAISOYOTEITIME_KBN))
        ' hassou_ymd is cleared. syukka_kigen_ymd and tochaku_kigen_ymd, and the columns after
        ' them, are copied as they are.
        tempBody.AppendLine("    ,NULL")
        tempBody.AppendLine("    ,syukka_kigen_ymd")
        tempBody.AppendLine("    ,tochaku_kigen_ymd")
        tempBody.AppendLine("    ,yubin_sbt")
        tempBody.AppendLine("    ,horei_sbt")
        tempBody.AppendLine("    ,motochaku_sbt")
        tempBody.AppendLine("    ,daibiki_sbt")
        tempBody.AppendLine("    ,kakitome_security_sbt")
        tempBody.AppendLine("    ,haitatsu_zon_shiteiyubin_sbt")
        tempBody.AppendLine("    ,print_no")
        tempBody.AppendLine("    ,todoke_kokyaku_key_cd")
        tempBody.AppendLine("    ,todoke_kokyaku_zip")
        tempBody.AppendLine("    ,todoke_kokyaku_adr1")
        tempBody.AppendLine("    ,todoke_kokyaku_adr2")
        tempBody.AppendLine("    ,todoke_kokyaku_adr3")
        tempBody.AppendLine("    ,todoke_kokyaku1_nm")
        tempBody.AppendLine("    ,todoke_kokyaku2_nm")
        tempBody.AppendLine("    ,todoke_kokyakukana1_kn")
        tempBody.AppendLine("    ,todoke_kokyakukana2_kn")
        tempBody.AppendLine("    ,todoke_keisho_kbn")
        tempBody.AppendLine("    ,todoke_kokyaku_tel")
        tempBody.AppendLine("    ,todoke_mail1_adr")
        tempBody.AppendLine("    ,todoke_mail1_sbt")
        tempBody.AppendLine("    ,todoke_mail2_adr")
        tempBody.AppendLine("    ,todoke_mail2_sbt")
        tempBody.AppendLine("    ,todoke_kyokudome_kbn")
        tempBody.AppendLine("    ,todoke_kyokudome_zip")
        tempBody.AppendLine("    ,todoke_kyokudome_shiten_nm")
        tempBody.AppendLine("    ,todoke_kyokudome_adr")
        tempBody.AppendLine("    ,todoke_kyokudomemail_kbn")
        tempBody.AppendLine("    ,todoke_haitatsumail_kbn")
        tempBody.AppendLine("    ,todoke_saihaitatsumail_kbn")
        tempBody.AppendLine("    ,todoke_kokyaku_jis")
        tempBody.AppendLine("    ,todoke_customerbar_cd")
        tempBody.AppendLine("    ,goirai_kokyaku_key_cd")
        tempBody.AppendLine("    ,goirai_riyo_doitsu_kbn")
        tempBody.AppendLine("    ,goirai_syuka_doitsu_kbn")
        tempBody.AppendLine("    ,goirai_kokyaku_zip")
        tempBody.AppendLine("    ,goirai_kokyaku_adr1")
        tempBody.AppendLine("    ,goirai_kokyaku_adr2")
        tempBody.AppendLine("    ,goirai_kokyaku_adr3")
        tempBody.AppendLine("    ,goirai_kokyaku1_nm")
        tempBody.AppendLine("    ,goirai_kokyaku2_nm")
        tempBody.AppendLine("    ,goirai_kokyakukana1_kn")
        tempBody.AppendLine("    ,goirai_kokyakukana2_kn")
        tempBody.AppendLine("    ,goirai_keisho_kbn")
        tempBody.AppendLine("    ,goirai_kokyaku_tel")
        tempBody.AppendLine("    ,goirai_mail1_adr")
        tempBody.AppendLine("    ,goirai_mail1_sbt")
        tempBody.AppendLine("    ,goirai_mail2_adr")
        tempBody.AppendLine("    ,goirai_mail2_sbt")
        tempBody.AppendLine("    ,goirai_niokurishiji_kbn")
        tempBody.AppendLine("    ,goirai_todokemail_kbn")
        tempBody.AppendLine("    ,goirai_todokehagaki_kbn")
        tempBody.AppendLine("    ,goirai_kokyaku_jis")
        tempBody.AppendLine("    ,goirai_customerbar_cd")
        tempBody.AppendLine("    ,goirai_mailriyo_kbn")
        ' The source and the target are the same table. The rows read are those existing before
        ' the insert.
        tempBody.AppendLine("FROM T070DpcPlnTrxHer_1")
        ' The source rows are filtered on kanri_no alone, without the member and PC conditions
        ' that DeleteTableData applies.
        tempBody.AppendLine("WHERE kanri_no = " + SqlHelper.GetSqlCharForString(argKANRI_NO))
        Try
            ' The whole copy is one statement, so its rows are inserted together by a single
            ' ExecuteNoQuery call.
            pQuery = dAccess.CreatePreparedQuery(tempBody.ToString())
            pQuery.ExecuteNoQuery()
        Catch ex As Exception
            Throw ex
        Finally
            ' Disposes the query whether the insert succeeded or threw. Any exception is rethrown
            ' to the caller after this runs.
            If pQuery IsNot Nothing Then
                pQuery.Dispose()
            End If
        End Try
    End Sub
#End Region

End Class

End Namespace

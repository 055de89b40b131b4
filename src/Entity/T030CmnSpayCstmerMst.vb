' Reads rows from two customer master tables, T030CmnSpayCstmerMst and T030CmnDefpayCstmerMst,
' into fresh DataTables, keeping only rows whose validity date range covers today. Each Shared
' function builds its SQL text in a StringBuilder and concatenates the literals produced by
' Utility.SqlHelper.GetSqlCharForString straight into it. It chooses the "today" expression from
' SystemContext.SysInfo.SQLType: 0 gets Format(now(), 'yyyymmdd') and any other value gets SQL
' Server's CONVERT style 112. The GetData overloads join the master with T070MemberFarPdtDic and
' T070MemberLinDic, scoped to the current SystemContext member, PC and login user, and some add
' optional attribute filters. Every function runs its text through a PreparedQuery from
' DataAccess.GetInstance and disposes it in Finally.
Imports Byd.Connection
Imports System.Text

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Namespace Entity
    ''' <summary>
    ''' Holds only Shared functions and no fields, so calls share no state apart from the
    ''' SystemContext values each query reads at the moment it is built.
    ''' </summary>
    Public Class T030CmnSpayCstmerMst

#Region "全件取得処理[FindByPrimaryKeyB]"
        ''' <summary>
        ''' 全件取得処理[FindByPrimaryKeyB]
        ''' </summary>
        ''' <param name="EntCod">ENTCOD</param>
        ''' <param name="BEsCod">部支社コード</param>
        Public Shared Function FindByPrimaryKeyB(ByVal EntCod As String, ByVal BEsCod As String) As System.Data.DataTable
            ' Returned as is when no row matches, so callers get an empty table rather than
            ' Nothing.
            Dim dt As New System.Data.DataTable

            ' Starts as Nothing so the Finally block can tell whether CreatePreparedQuery ever
            ' returned an object to dispose.
            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" M.*                 ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T030CmnSpayCstmerMst AS M")
            ' The always-true 1 = 1 lets every condition below begin with AND, so conditions can
            ' be added or removed without handling the first one specially.
            sql.AppendLine(" WHERE 1 = 1         ")

            ' Both keys are matched by equality, and neither is checked for Nothing or empty here,
            ' so whatever GetSqlCharForString returns for such input becomes part of the WHERE
            ' clause.
            sql.AppendLine(" AND M.EntCod = " + Utility.SqlHelper.GetSqlCharForString(EntCod))
            sql.AppendLine(" AND M.BEsCod = " + Utility.SqlHelper.GetSqlCharForString(BEsCod))

            ' Both branches produce today as eight-digit yyyymmdd text, and BETWEEN includes both
            ' ends, so a row is returned from its start date through its termination date. Any new
            ' SQLType value falls into the Else branch.
            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            End If

            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())

                ' Fill runs the query and loads its rows into dt, with columns taken from M.* of
                ' the table being read.
                pQuery.Fill(dt)

            Catch ex As Exception
                ' Rethrows to the caller, so a failed query never returns a partly filled table.
                ' The Finally block still runs first.
                Throw ex
            Finally
                ' The Nothing test covers the case where CreatePreparedQuery itself threw and
                ' pQuery was never assigned.
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            ' With no dedicated primary-key check, more than one row can come back if several rows
            ' for the same key have validity ranges that cover today.
            Return dt
        End Function
#End Region

#Region "全件取得処理[FindByPrimaryKeyK]"
        ''' <summary>
        ''' 全件取得処理[FindByPrimaryKeyK]
        ''' </summary>
        ''' <param name="EntCod">ENTCOD</param>
        ''' <param name="BEsCod">部支社コード</param>
        Public Shared Function FindByPrimaryKeyK(ByVal EntCod As String, ByVal BEsCod As String) As System.Data.DataTable
            ' Works step for step like FindByPrimaryKeyB; only the table named in FROM differs.
            Dim dt As New System.Data.DataTable

            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" M.*                 ")
            sql.AppendLine(" FROM                ")
            ' This table is T030CmnDefpayCstmerMst, not the T030CmnSpayCstmerMst read by
            ' FindByPrimaryKeyB, and the same EntCod, BEsCod and validity-date columns must exist
            ' on it.
            sql.AppendLine(" T030CmnDefpayCstmerMst AS M")
            sql.AppendLine(" WHERE 1 = 1         ")

            sql.AppendLine(" AND M.EntCod = " + Utility.SqlHelper.GetSqlCharForString(EntCod))
            sql.AppendLine(" AND M.BEsCod = " + Utility.SqlHelper.GetSqlCharForString(BEsCod))

            ' Same SQLType switch as in FindByPrimaryKeyB; a change to the date expression has to
            ' be made in every copy in this class.
            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            End If

            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())

                pQuery.Fill(dt)

            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            Return dt
        End Function
#End Region

#Region "取得処理[GetData]"
        ''' <summary>
        ''' 取得処理[GetData]
        ''' </summary>
        ''' <param name="T070DpcPlnTrxData"></param>
        Public Shared Function GetData(ByVal T070DpcPlnTrxData As T070DpcPlnTrxHer.T070DpcPlnTrxData) As System.Data.DataTable
            ' Finds the T030CmnSpayCstmerMst rows reached through the current member's product
            ' dictionary whose linked C rows match the attribute values set on the Head of the
            ' given data.
            Dim dt As New System.Data.DataTable

            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            ' Only M.* is selected, so D, DT and C act purely as filters and none of their columns
            ' appear in the result.
            sql.AppendLine(" SELECT  DISTINCT    ")
            sql.AppendLine(" M.*                 ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T030CmnSpayCstmerMst AS M")
            ' The tables are listed with commas and joined by conditions in the WHERE clause, so
            ' removing one of those join conditions turns the query into a cross product.
            sql.AppendLine(" ,T070MemberFarPdtDic AS D")
            sql.AppendLine(" ,T070MemberLinDic    AS DT")
            sql.AppendLine(" ,T070ConvrnPslClaCgoPdt AS C")

            sql.AppendLine(" WHERE 1 = 1         ")
            ' The master is reached through D: a customer row qualifies only when some dictionary
            ' row carries the same EntCod and BEsCod.
            sql.AppendLine(" AND M.EntCod = D.ent_cod ")
            sql.AppendLine(" AND M.BEsCod = D.bes_cod ")

            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            End If

            ' Limits D to the member and PC held in SystemContext, so the same call can return
            ' different rows on different machines.
            sql.AppendLine(" AND D.com_member_id = " + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND D.com_pc_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' Links each dictionary row D to the DT rows that share its far_mot_cd.
            sql.AppendLine(" AND D.far_mot_cd = DT.far_mot_cd ")

            ' RTRIM on both sides lets codes that differ only by trailing spaces, such as
            ' fixed-width padded values, still match.
            sql.AppendLine(" AND RTRIM(D.kamotsu_sho_cd) = RTRIM(C.label_print_shohin_cd)")

            ' D and DT each have their own apl_stt_ymd / apl_tmt_ymd range, so a row must be valid
            ' today in all three of M, D and DT.
            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN D.apl_stt_ymd AND D.apl_tmt_ymd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN D.apl_stt_ymd AND D.apl_tmt_ymd ")
            End If

            ' Unlike D, DT is also tied to the login user, which narrows results to dictionary
            ' entries linked to that user.
            sql.AppendLine(" AND DT.com_member_id = " + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND DT.com_pc_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND DT.login_user_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN DT.apl_stt_ymd AND DT.apl_tmt_ymd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN DT.apl_stt_ymd AND DT.apl_tmt_ymd ")
            End If

            ' Each attribute on Head adds one equality condition only when it is neither Nothing
            ' nor "", so an empty field means "any value". For example, with only yubin_sbt set,
            ' exactly one extra line is added. VB string comparison treats Nothing as "", so using
            ' And (which evaluates both sides) does not throw here.
            If (Not (T070DpcPlnTrxData.Head.yubin_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.yubin_sbt <> "") Then
                ' The value is trimmed and the column is RTRIMmed, so padding on either side does
                ' not prevent a match.
                sql.AppendLine(" AND RTRIM(C.yubin_sbt)               = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.yubin_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.horei_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.horei_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.horei_sbt)               = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.horei_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.motochaku_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.motochaku_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.motochaku_sbt)           = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.motochaku_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.daibiki_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.daibiki_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.daibiki_sbt)             = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.daibiki_sbt).Trim))
            End If
            ' The remaining attributes follow the same pattern. Every condition is joined with
            ' AND, so each extra field that is set can only shrink the result.
            If (Not (T070DpcPlnTrxData.Head.kakitome_security_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.kakitome_security_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.kakitome_security_sbt)        = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.kakitome_security_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.kukoriyo_kbn Is Nothing)) And (T070DpcPlnTrxData.Head.kukoriyo_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.kukoriyo_kbn)                 = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.kukoriyo_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.leisure_kbn Is Nothing)) And (T070DpcPlnTrxData.Head.leisure_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.leisure_kbn)                  = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.leisure_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.over_25kg_kbn Is Nothing)) And (T070DpcPlnTrxData.Head.over_25kg_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.over_25kg_kbn)                = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.over_25kg_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.haitatsu_zon_shiteiyubin_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.haitatsu_zon_shiteiyubin_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.haitatsu_zon_shiteiyubin_sbt) = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.haitatsu_zon_shiteiyubin_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.haitatsushitei_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.haitatsushitei_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.haitatsushitei_sbt)           = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.haitatsushitei_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.haitatsushitei_yobi_sbt Is Nothing)) And (T070DpcPlnTrxData.Head.haitatsushitei_yobi_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.haitatsushitei_yobi_sbt)      = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.haitatsushitei_yobi_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.jigyoshoshishobako_kbn Is Nothing)) And (T070DpcPlnTrxData.Head.jigyoshoshishobako_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.jigyoshoshishobako_kbn)       = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.jigyoshoshishobako_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.daibiki_matome_kbn Is Nothing)) And (T070DpcPlnTrxData.Head.daibiki_matome_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.daibiki_matome_kbn)           = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.daibiki_matome_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.Head.yumail_spsiyo_kbn Is Nothing)) And (T070DpcPlnTrxData.Head.yumail_spsiyo_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.yumail_spsiyo_kbn)            = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.Head.yumail_spsiyo_kbn).Trim))
            End If

            ' The query is created only after all optional conditions have been appended, so its
            ' text reflects the full state of Head at call time.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())

                pQuery.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            Return dt
        End Function
        ''' <summary>
        ''' 取得処理[GetData]
        ''' </summary>
        ''' <param name="T070DpcPlnTrxData"></param>
        Public Shared Function GetData(ByVal T070DpcPlnTrxData As T070DTplpcPlnTrxHer.HeadRow) As System.Data.DataTable
            ' Builds the same query as the overload above, but reads the attribute values directly
            ' from a HeadRow of T070DTplpcPlnTrxHer instead of through a .Head member. The two
            ' copies must be kept in step.
            Dim dt As New System.Data.DataTable

            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            ' As in the overload above, DISTINCT keeps a customer row from coming back once per
            ' matching D, DT and C combination.
            sql.AppendLine(" SELECT  DISTINCT    ")
            sql.AppendLine(" M.*                 ")
            sql.AppendLine(" FROM                ")
            ' Like the first overload, this reads T030CmnSpayCstmerMst and joins C on
            ' label_print_shohin_cd, not the Defpay table used by the string overload below.
            sql.AppendLine(" T030CmnSpayCstmerMst AS M")
            sql.AppendLine(" ,T070MemberFarPdtDic AS D")
            sql.AppendLine(" ,T070MemberLinDic    AS DT")
            sql.AppendLine(" ,T070ConvrnPslClaCgoPdt AS C")

            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND M.EntCod = D.ent_cod ")
            sql.AppendLine(" AND M.BEsCod = D.bes_cod ")

            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            End If

            ' Member, PC and login-user scoping is identical to the first overload and comes from
            ' SystemContext, not from the row passed in.
            sql.AppendLine(" AND D.com_member_id = " + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND D.com_pc_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND D.far_mot_cd = DT.far_mot_cd ")

            sql.AppendLine(" AND RTRIM(D.kamotsu_sho_cd) = RTRIM(C.label_print_shohin_cd)")

            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN D.apl_stt_ymd AND D.apl_tmt_ymd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN D.apl_stt_ymd AND D.apl_tmt_ymd ")
            End If

            sql.AppendLine(" AND DT.com_member_id = " + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND DT.com_pc_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND DT.login_user_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN DT.apl_stt_ymd AND DT.apl_tmt_ymd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN DT.apl_stt_ymd AND DT.apl_tmt_ymd ")
            End If

            ' A field left Nothing or "" on the row imposes no restriction on the matching C
            ' column.
            If (Not (T070DpcPlnTrxData.yubin_sbt Is Nothing)) And (T070DpcPlnTrxData.yubin_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.yubin_sbt)               = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.yubin_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.horei_sbt Is Nothing)) And (T070DpcPlnTrxData.horei_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.horei_sbt)               = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.horei_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.motochaku_sbt Is Nothing)) And (T070DpcPlnTrxData.motochaku_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.motochaku_sbt)           = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.motochaku_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.daibiki_sbt Is Nothing)) And (T070DpcPlnTrxData.daibiki_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.daibiki_sbt)             = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.daibiki_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.kakitome_security_sbt Is Nothing)) And (T070DpcPlnTrxData.kakitome_security_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.kakitome_security_sbt)        = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.kakitome_security_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.kukoriyo_kbn Is Nothing)) And (T070DpcPlnTrxData.kukoriyo_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.kukoriyo_kbn)                 = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.kukoriyo_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.leisure_kbn Is Nothing)) And (T070DpcPlnTrxData.leisure_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.leisure_kbn)                  = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.leisure_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.over_25kg_kbn Is Nothing)) And (T070DpcPlnTrxData.over_25kg_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.over_25kg_kbn)                = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.over_25kg_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.haitatsu_zon_shiteiyubin_sbt Is Nothing)) And (T070DpcPlnTrxData.haitatsu_zon_shiteiyubin_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.haitatsu_zon_shiteiyubin_sbt) = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.haitatsu_zon_shiteiyubin_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.haitatsushitei_sbt Is Nothing)) And (T070DpcPlnTrxData.haitatsushitei_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.haitatsushitei_sbt)           = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.haitatsushitei_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.haitatsushitei_yobi_sbt Is Nothing)) And (T070DpcPlnTrxData.haitatsushitei_yobi_sbt <> "") Then
                sql.AppendLine(" AND RTRIM(C.haitatsushitei_yobi_sbt)      = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.haitatsushitei_yobi_sbt).Trim))
            End If
            If (Not (T070DpcPlnTrxData.jigyoshoshishobako_kbn Is Nothing)) And (T070DpcPlnTrxData.jigyoshoshishobako_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.jigyoshoshishobako_kbn)       = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.jigyoshoshishobako_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.daibiki_matome_kbn Is Nothing)) And (T070DpcPlnTrxData.daibiki_matome_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.daibiki_matome_kbn)           = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.daibiki_matome_kbn).Trim))
            End If
            If (Not (T070DpcPlnTrxData.yumail_spsiyo_kbn Is Nothing)) And (T070DpcPlnTrxData.yumail_spsiyo_kbn <> "") Then
                sql.AppendLine(" AND RTRIM(C.yumail_spsiyo_kbn)            = " + Utility.SqlHelper.GetSqlCharForString(DBHelper.GetString(T070DpcPlnTrxData.yumail_spsiyo_kbn).Trim))
            End If

            ' Any exception from creating or filling the query reaches the caller after pQuery has
            ' been disposed.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())

                pQuery.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            Return dt
        End Function
        ''' <summary>
        ''' 取得処理[GetData]
        ''' </summary>
        ''' <param name="argKamotsu_sho_cd">荷物商品コード</param>
        Public Shared Function GetData(ByVal argKamotsu_sho_cd As String) As System.Data.DataTable
            ' Reads T030CmnDefpayCstmerMst rather than the Spay table, and matches D by a product
            ' code passed in directly, so C is not joined at all.
            Dim dt As New System.Data.DataTable

            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT  DISTINCT    ")
            sql.AppendLine(" M.*                 ")
            sql.AppendLine(" FROM                ")
            ' No C table appears here, so none of the attribute filters from the other overloads
            ' apply.
            sql.AppendLine(" T030CmnDefpayCstmerMst AS M")
            sql.AppendLine(" ,T070MemberFarPdtDic AS D")
            sql.AppendLine(" ,T070MemberLinDic    AS DT")

            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND M.EntCod = D.ent_cod ")
            sql.AppendLine(" AND M.BEsCod = D.bes_cod ")

            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            End If

            ' Further restricts the master to rows whose PodCrcUtlFlg is the literal '0'; rows
            ' holding any other value, or NULL, are excluded.
            sql.AppendLine(" AND M.PodCrcUtlFlg = '0'")
            sql.AppendLine(" AND D.com_member_id = " + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND D.com_pc_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND D.far_mot_cd = DT.far_mot_cd ")

            ' argKamotsu_sho_cd must not be Nothing, because .Trim is called on it while the SQL
            ' is being built, before any query is created. Trimming here plus RTRIM on the column
            ' lets "X  " match a stored "X".
            sql.AppendLine(" AND RTRIM(D.kamotsu_sho_cd) = " + Utility.SqlHelper.GetSqlCharForString(argKamotsu_sho_cd.Trim))

            ' The date filter on D is applied just as in the other overloads, so an expired
            ' dictionary entry hides its customer even when the code matches.
            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN D.apl_stt_ymd AND D.apl_tmt_ymd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN D.apl_stt_ymd AND D.apl_tmt_ymd ")
            End If

            sql.AppendLine(" AND DT.com_member_id = " + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND DT.com_pc_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' Without a matching DT row for the current login user, nothing is returned even when
            ' D matches the code.
            sql.AppendLine(" AND DT.login_user_id =" + Utility.SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            If (SystemContext.SysInfo.SQLType = 0) Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN DT.apl_stt_ymd AND DT.apl_tmt_ymd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN DT.apl_stt_ymd AND DT.apl_tmt_ymd ")
            End If

            ' DISTINCT matters here as well: several D or DT rows for the same code and customer
            ' would otherwise repeat a master row.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())

                pQuery.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            ' The table holds only T030CmnDefpayCstmerMst columns; it may be empty, but it is
            ' never Nothing.
            Return dt
        End Function
#End Region

    End Class

End Namespace

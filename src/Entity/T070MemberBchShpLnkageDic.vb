' Reads rows of T070MemberBchShpLnkageDic, alone or left-joined to T070MemberPdtBchShpLnkageDic,
' and returns them as DataTables. Each query is built as SQL text, handed to
' DataAccess.GetInstance.CreatePreparedQuery, filled into a DataTable, and the query object is
' closed afterwards. Most queries keep only rows whose apl_stt_ymd to apl_tmt_ymd range contains
' today, computed inside the database with syntax chosen by SystemContext.SysInfo.SQLType. The
' Shared lookup overloads instead compare against a yyyyMMdd string taken from the client clock.
' The six-argument Shared lookup passes failures to WriteErrLog.i and returns Nothing, while the
' other methods rethrow.
Imports Byd
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility


Namespace Entity

    ''' <summary>
    ''' 会員台帳支店連携 のEntityクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T070MemberBchShpLnkageDic

#Region "データの取得（会員台帳支店連携）"
        ''' <summary>
        ''' 会員台帳支店連携データを取得します。
        ''' </summary>
        ''' <returns>会員台帳支店連携データ</returns>
        ''' <remarks>呼び元：ImportChokusetsuShiji,ImportZenkokuShiji</remarks>
        Public Function GetT070MemberBchShpLnkageDicData() As DataTable


            ' pQuery starts as Nothing so the Finally block can tell whether CreatePreparedQuery
            ' got far enough to return an object that needs closing.
            Dim sbSelect As New System.Text.StringBuilder
            Dim pQuery As Byd.Connection.PreparedQuery = Nothing

            Dim dt As DataTable = New DataTable

            ' The member, PC and user filters come from SystemContext rather than arguments, so
            ' the result depends on who is signed in when the method runs.
            sbSelect.AppendLine(" SELECT ")
            sbSelect.AppendLine(" 	com_member_id ")
            sbSelect.AppendLine(" 	,com_pc_id ")
            sbSelect.AppendLine(" 	,login_user_id ")
            sbSelect.AppendLine(" 	,lin_shop_cop_cd ")
            sbSelect.AppendLine(" 	,lin_shop_cd ")
            sbSelect.AppendLine(" 	,apl_stt_ymd ")
            sbSelect.AppendLine(" 	,lin_shop_nm ")
            sbSelect.AppendLine(" 	,saki_zip ")
            sbSelect.AppendLine(" 	,saki_adr1 ")
            sbSelect.AppendLine(" 	,saki_adr2 ")
            sbSelect.AppendLine(" 	,saki_adr3 ")
            sbSelect.AppendLine(" 	,saki_nm1 ")
            sbSelect.AppendLine(" 	,saki_nm2 ")
            sbSelect.AppendLine(" 	,saki_keisho_kbn ")
            sbSelect.AppendLine(" 	,saki_tel ")
            sbSelect.AppendLine(", biz32_a")
            sbSelect.AppendLine(", biz32_b")
            sbSelect.AppendLine(", biz32_c")
            sbSelect.AppendLine(", biz32_d")
            ' rtrim removes trailing spaces from lin_shop_seq, so callers comparing it as a string
            ' see the value without padding.
            sbSelect.AppendLine(", rtrim(lin_shop_seq) as lin_shop_seq")
            sbSelect.AppendLine(" FROM T070MemberBchShpLnkageDic ")
            ' Each identity value is embedded directly into the SQL text through
            ' SqlHelper.GetSqlCharForString, not bound as a parameter.
            sbSelect.AppendLine(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sbSelect.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sbSelect.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            ' The two branches express the same rule in two SQL dialects: today's date as an
            ' eight-digit yyyymmdd integer, compared inclusively against the row's start and end
            ' columns.
            If SystemContext.SysInfo.SQLType = 0 Then
                ' CLng, Format and Now are evaluated by the database engine here, so "today" is
                ' the database host's date, not the client's.
                sbSelect.AppendLine(" AND apl_tmt_ymd >= CLng(Format(Now(),'yyyymmdd'))")
                sbSelect.AppendLine(" AND apl_stt_ymd <= CLng(Format(Now(),'yyyymmdd'))")
            Else
                ' CONVERT style 112 renders GETDATE() as yyyymmdd text, and the outer CONVERT
                ' turns it into an int so it compares numerically with apl_stt_ymd and
                ' apl_tmt_ymd.
                sbSelect.AppendLine(" AND apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
                sbSelect.AppendLine(" AND apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
            End If

            ' Ordering by lin_shop_seq gives callers a stable row order for the branches of one
            ' user.
            sbSelect.AppendLine(" ORDER BY ")
            sbSelect.AppendLine("     lin_shop_seq    ")

            ' Fill runs inside the Try so the Finally block closes and disposes the query whether
            ' the Fill succeeds or throws.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sbSelect.ToString)

                pQuery.Fill(dt)

                Return dt
            Catch ex As Exception
                'エラーをスロー
                Throw ex

            Finally
                ' The Nothing check covers the case where CreatePreparedQuery itself failed and
                ' pQuery was never assigned.
                If pQuery IsNot Nothing Then
                    pQuery.Close()
                    pQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 会員台帳の支店連携データを取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070MemberBchShpLnkageDicData(lin_shop_cop_cd As String, lin_shop_cd As String) As DataTable

            ' Fills the member, PC and user from SystemContext and delegates, so the result
            ' depends on the signed-in context, like the instance method above.
            Return GetT070MemberBchShpLnkageDicData(SystemContext.ComMemberID, SystemContext.ComPcID, SystemContext.LoginUserID, lin_shop_cop_cd, lin_shop_cd)

        End Function

        ''' <summary>
        ''' 会員台帳の支店連携データを取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070MemberBchShpLnkageDicData(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal lin_shop_cop_cd As String, lin_shop_cd As String) As DataTable

            ' The date comes from the client clock, unlike the instance methods, whose date is
            ' computed by the database server; the two can disagree near midnight or if the clocks
            ' differ.
            Dim nowDate As DateTime = DateTime.Now
            ' "yyyyMMdd" yields eight digits with a zero-padded month and day, matching the
            ' numeric layout stored in apl_stt_ymd and apl_tmt_ymd.
            Return GetT070MemberBchShpLnkageDicData(comMemberID, comPcID, LoginUserID, lin_shop_cop_cd, lin_shop_cd, nowDate.ToString("yyyyMMdd"))

        End Function

        ''' <summary>
        ''' 会員台帳の支店連携データを取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetT070MemberBchShpLnkageDicData(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal lin_shop_cop_cd As String, lin_shop_cd As String, curdate As String) As DataTable

            ' dt stays Nothing unless Fill completes, so a failed query reaches the caller as
            ' Nothing rather than an empty table.
            Dim dt As DataTable = Nothing

            ' The SQL is built by a separate Shared function, which keeps the text builder apart
            ' from the execution and error handling below.
            Dim sql As String = GetT070MemberBchShpLnkageDicDataSql(comMemberID, comPcID, LoginUserID, lin_shop_cop_cd, lin_shop_cd, curdate)

            ' Using guarantees Dispose at End Using even when the Catch swallows the exception;
            ' Close in Finally runs before that disposal.
            Using pQuery As Byd.Connection.PreparedQuery = Byd.Connection.DataAccess.GetInstance.CreatePreparedQuery(sql)

                Try
                    Dim tmpDt As New DataTable
                    pQuery.Fill(tmpDt)
                    ' The table is assigned to dt only after Fill returns, so a partially filled
                    ' table is never handed back.
                    dt = tmpDt

                Catch ex As Exception
                    ' The exception is not rethrown: control continues to the Return, and callers
                    ' must check the result for Nothing.
                    WriteErrLog.i(ex, False)

                Finally
                    pQuery.Close()
                End Try

            End Using

            ' Returns Nothing on a query failure and an empty table when nothing matched; callers
            ' need to handle both.
            Return dt

        End Function

        ''' <summary>
        ''' 会員台帳の支店連携データを取得 するSQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function GetT070MemberBchShpLnkageDicDataSql(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal lin_shop_cop_cd As String, lin_shop_cd As String, curdate As String) As String

            ' Append adds no newline, so each fragment begins with a space or comma to keep the
            ' tokens apart.
            Dim sql As New System.Text.StringBuilder

            sql.Append("select")
            sql.Append("  shp.com_member_id")
            sql.Append(", shp.com_pc_id")
            sql.Append(", shp.login_user_id")
            sql.Append(", shp.lin_shop_seq")
            sql.Append(", shp.apl_stt_ymd")
            sql.Append(", shp.apl_tmt_ymd")
            sql.Append(", shp.lin_shop_nm")
            sql.Append(", shp.lin_shop_cop_cd")
            sql.Append(", shp.lin_shop_cd")
            sql.Append(", shp.lin_shop_print_xst")
            sql.Append(", shp.use_kok_cd_flg")
            sql.Append(", shp.biz32_e")
            sql.Append(", shp.saki_zip")
            sql.Append(", shp.saki_adr1")
            sql.Append(", shp.saki_adr2")
            sql.Append(", shp.saki_adr3")
            sql.Append(", shp.saki_nm1")
            sql.Append(", shp.saki_nm2")
            sql.Append(", shp.saki_keisho_kbn")
            sql.Append(", shp.saki_tel")
            sql.Append(", shp.toroku_ymd")
            sql.Append(", shp.koshin_ymd")
            sql.Append(", shp.koshin_login_group_id")
            sql.Append(", shp.koshin_login_user_id")
            sql.Append(" from ")
            sql.Append("  T070MemberBchShpLnkageDic as shp")
            sql.Append(" where ")
            ' All five key columns must match exactly, so at most the rows of one branch code pair
            ' for one user are returned.
            sql.Append(" shp.com_member_id = " & SqlHelper.GetSqlCharForString(comMemberID))
            sql.Append(" and shp.com_pc_id = " & SqlHelper.GetSqlCharForString(comPcID))
            sql.Append(" and shp.login_user_id = " & SqlHelper.GetSqlCharForString(LoginUserID))
            sql.Append(" and shp.lin_shop_cop_cd = " & SqlHelper.GetSqlCharForString(lin_shop_cop_cd))
            sql.Append(" and shp.lin_shop_cd = " & SqlHelper.GetSqlCharForString(lin_shop_cd))
            ' BETWEEN includes both ends, so a row is valid on its start date and on its
            ' termination date. For example, with start 20 and end 25 in the same month, curdate
            ' 25 matches and 26 does not. GetSqlCharForNumber embeds curdate as a number, so the
            ' comparison is numeric.
            sql.Append(" and " & SqlHelper.GetSqlCharForNumber(curdate) & " between shp.apl_stt_ymd and shp.apl_tmt_ymd")

            Return sql.ToString

        End Function
#End Region

#Region "データの取得（会員台帳支店連携）＿店連携直接指示"
        ''' <summary>
        ''' 会員台帳支店連携データを取得します。
        ''' </summary>
        ''' <returns>会員台帳支店連携データ</returns>
        ''' <remarks>呼び元：ImportChokusetsuShiji</remarks>
        Public Function GetBizCodeChoku(argComMemberID As String, argComPcID As String, argLoginUserID As String, argKamotsushocd As String, argLinShopNm As String) As DataTable
            ' Finds the codes for one branch name and one kamotsu_sho_cd for the given user; the
            ' join supplies the product-level codes.
            Dim sbSelect As New System.Text.StringBuilder
            Dim pQuery As Byd.Connection.PreparedQuery = Nothing
            Dim dt As DataTable = New DataTable

            sbSelect.Append(" select")
            sbSelect.Append("     T070MemberBchShpLnkageDic.lin_shop_cop_cd as shop_cop_cd")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.lin_shop_cd as shop_cd")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.ent_cod")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.bes_cod")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.dep001_cod")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.dep002_cod")
            ' The left join keeps each branch row even with no matching product row; ent_cod,
            ' bes_cod, dep001_cod and dep002_cod are then null.
            sbSelect.Append(" from (T070MemberBchShpLnkageDic")
            sbSelect.Append("     left join T070MemberPdtBchShpLnkageDic on (")
            sbSelect.Append("             T070MemberPdtBchShpLnkageDic.com_member_id  = T070MemberBchShpLnkageDic.com_member_id")
            sbSelect.Append("       and   T070MemberPdtBchShpLnkageDic.com_pc_id      = T070MemberBchShpLnkageDic.com_pc_id")
            sbSelect.Append("       and   T070MemberPdtBchShpLnkageDic.login_user_id  = T070MemberBchShpLnkageDic.login_user_id")
            sbSelect.Append("       and   T070MemberPdtBchShpLnkageDic.lin_shop_seq   = T070MemberBchShpLnkageDic.lin_shop_seq")
            ' The kamotsu_sho_cd and date filters sit in the ON clause, not the WHERE clause;
            ' moving them to WHERE would drop branch rows without a matching product row and make
            ' the join act like an inner join.
            sbSelect.Append("       and   T070MemberPdtBchShpLnkageDic.kamotsu_sho_cd = " + SqlHelper.GetSqlCharForString(argKamotsushocd))
            ' AppendLine ends these fragments with a newline while the surrounding fragments use
            ' Append, so the tokens still stay separated.
            If SystemContext.SysInfo.SQLType = 0 Then
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_stt_ymd <= CLng(Format(Now(),'yyyymmdd'))")
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_tmt_ymd >=  CLng(Format(Now(),'yyyymmdd'))")
            Else
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_tmt_ymd >=  CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
            End If
            ' Closes both the ON clause parenthesis and the one opened after FROM.
            sbSelect.Append("     ))")

            ' The date filter on T070MemberBchShpLnkageDic is applied separately from the one in
            ' the join, so each table's rows must be valid today on their own.
            sbSelect.Append(" where T070MemberBchShpLnkageDic.com_member_id = " + SqlHelper.GetSqlCharForString(argComMemberID))
            sbSelect.Append(" and   T070MemberBchShpLnkageDic.com_pc_id     = " + SqlHelper.GetSqlCharForString(argComPcID))
            ' Only the login user passes through DBHelper.GetString before being embedded; the
            ' member and PC IDs are used as given.
            sbSelect.Append(" and   T070MemberBchShpLnkageDic.login_user_id = " + SqlHelper.GetSqlCharForString(DBHelper.GetString(argLoginUserID)))
            ' The branch is matched by lin_shop_nm, so two valid rows sharing a name for the same
            ' user both come back.
            sbSelect.Append(" and   T070MemberBchShpLnkageDic.lin_shop_nm   = " + SqlHelper.GetSqlCharForString(argLinShopNm))
            If SystemContext.SysInfo.SQLType = 0 Then
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CLng(Format(Now(),'yyyymmdd'))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CLng(Format(Now(),'yyyymmdd'))")
            Else
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
            End If

            ' Same execute, close and dispose pattern as the first method, with a check of the row
            ' count before returning.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sbSelect.ToString)

                pQuery.Fill(dt)
                ' An empty result is still returned as a table; the zero-row case only passes a
                ' message and the SQL text to WriteTraceLog.k.
                If dt.Rows.Count = 0 Then
                    'トレースログ
                    WriteTraceLog.k("店連携直接指示 会員台帳支店連携、会員台帳支店連携 (商品別)データ0件:", sbSelect.ToString())
                End If
                Return dt
            Catch ex As Exception
                'エラーをスロー
                Throw ex

            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Close()
                    pQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 会員台帳支店連携データを取得します。
        ''' </summary>
        ''' <returns>会員台帳支店連携データ</returns>
        ''' <remarks>呼び元：ImportShikuShiji</remarks>
        Public Function GetBizCodeChoku() As DataTable
            Dim sbSelect As New System.Text.StringBuilder
            Dim pQuery As Byd.Connection.PreparedQuery = Nothing
            Dim dt As DataTable = New DataTable

            ' Unlike the argument overload, this version also returns the identity columns and
            ' kamotsu_sho_cd, since its rows can belong to any user and any product.
            sbSelect.Append(" select")
            sbSelect.Append("     T070MemberBchShpLnkageDic.com_member_id")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.com_pc_id")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.login_user_id")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.lin_shop_nm")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.lin_shop_cop_cd as shop_cop_cd")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.lin_shop_cd as shop_cd")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.kamotsu_sho_cd")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.ent_cod")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.bes_cod")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.dep001_cod")
            sbSelect.Append("    ,T070MemberPdtBchShpLnkageDic.dep002_cod")
            ' The same left join, but with no kamotsu_sho_cd condition, so a branch yields one row
            ' per product row that is valid today, or one row with null codes if none is.
            sbSelect.Append(" from (T070MemberBchShpLnkageDic")
            sbSelect.Append("     left join T070MemberPdtBchShpLnkageDic on (")
            sbSelect.Append("             T070MemberPdtBchShpLnkageDic.com_member_id  = T070MemberBchShpLnkageDic.com_member_id")
            sbSelect.Append("       and   T070MemberPdtBchShpLnkageDic.com_pc_id      = T070MemberBchShpLnkageDic.com_pc_id")
            sbSelect.Append("       and   T070MemberPdtBchShpLnkageDic.login_user_id  = T070MemberBchShpLnkageDic.login_user_id")
            sbSelect.Append("       and   T070MemberPdtBchShpLnkageDic.lin_shop_seq   = T070MemberBchShpLnkageDic.lin_shop_seq")
            If SystemContext.SysInfo.SQLType = 0 Then
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_stt_ymd <= CLng(Format(Now(),'yyyymmdd'))")
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_tmt_ymd >=  CLng(Format(Now(),'yyyymmdd'))")
            Else
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
                sbSelect.AppendLine("       AND T070MemberPdtBchShpLnkageDic.apl_tmt_ymd >=  CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
            End If
            sbSelect.Append("     ))")

            ' "where 1=1" gives the following AND clauses something to attach to, since there is
            ' no identity filter in this version.
            sbSelect.Append(" where 1=1 ")

            If SystemContext.SysInfo.SQLType = 0 Then
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CLng(Format(Now(),'yyyymmdd'))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CLng(Format(Now(),'yyyymmdd'))")
            Else
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")

            End If

            ' The table returned spans every member, PC and user with a branch row valid today,
            ' which can be far larger than the per-user overload's.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sbSelect.ToString)

                pQuery.Fill(dt)
                ' The message passed to WriteTraceLog.k is the same as in the argument overload,
                ' so only the SQL text shows which one returned no rows.
                If dt.Rows.Count = 0 Then
                    'トレースログ
                    WriteTraceLog.k("店連携直接指示 会員台帳支店連携、会員台帳支店連携 (商品別)データ0件:", sbSelect.ToString())
                End If
                Return dt
            Catch ex As Exception
                'エラーをスロー
                Throw ex

            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Close()
                    pQuery.Dispose()
                End If
            End Try

        End Function

#End Region

#Region "データの取得（会員台帳支店連携）＿支店連携全国指示"
        ''' <summary>
        ''' 会員台帳支店連携データを取得します。
        ''' </summary>
        ''' <returns>会員台帳支店連携データ</returns>
        ''' <remarks>呼び元：ImportShikuShiji</remarks>
        Public Function GetBizCodeZen(argComMemberID As String, argComPcID As String, argLoginUserID As String) As DataTable
            ' Lists the shop_cop_cd and shop_cd pairs of every branch row valid today for one
            ' user, with no join and no name filter.
            Dim sbSelect As New System.Text.StringBuilder
            Dim pQuery As Byd.Connection.PreparedQuery = Nothing
            Dim dt As DataTable = New DataTable

            sbSelect.Append(" select")
            sbSelect.Append("     T070MemberBchShpLnkageDic.lin_shop_cop_cd as shop_cop_cd")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.lin_shop_cd as shop_cd")
            ' No ORDER BY is given, so the row order is whatever the database returns.
            sbSelect.Append(" from T070MemberBchShpLnkageDic")
            sbSelect.Append(" where T070MemberBchShpLnkageDic.com_member_id = " + SqlHelper.GetSqlCharForString(argComMemberID))
            sbSelect.Append(" and   T070MemberBchShpLnkageDic.com_pc_id     = " + SqlHelper.GetSqlCharForString(argComPcID))
            sbSelect.Append(" and   T070MemberBchShpLnkageDic.login_user_id = " + SqlHelper.GetSqlCharForString(DBHelper.GetString(argLoginUserID)))
            If SystemContext.SysInfo.SQLType = 0 Then
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CLng(Format(Now(),'yyyymmdd'))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CLng(Format(Now(),'yyyymmdd'))")
            Else
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
            End If
            ' Same execute, close and dispose pattern as above; an empty result is passed to
            ' WriteTraceLog.k and still returned.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sbSelect.ToString)

                pQuery.Fill(dt)
                ' Zero rows is not treated as an error here; the caller receives an empty table.
                If dt.Rows.Count = 0 Then
                    'トレースログ
                    WriteTraceLog.k("支店連携全国指示用 会員台帳支店連携データ0件:", sbSelect.ToString())
                End If
                Return dt
            Catch ex As Exception
                'エラーをスロー
                Throw ex

            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Close()
                    pQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 会員台帳支店連携データを取得します。
        ''' </summary>
        ''' <returns>会員台帳支店連携データ</returns>
        ''' <remarks>呼び元：ImportShikuShiji</remarks>
        Public Function GetBizCodeZen() As DataTable
            ' The parameterless version returns the identity columns too, so callers can tell
            ' which user each row belongs to.
            Dim sbSelect As New System.Text.StringBuilder
            Dim pQuery As Byd.Connection.PreparedQuery = Nothing
            Dim dt As DataTable = New DataTable

            sbSelect.Append(" select")
            sbSelect.Append("     T070MemberBchShpLnkageDic.com_member_id as com_member_id")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.com_pc_id as com_pc_id")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.login_user_id as login_user_id")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.lin_shop_cop_cd as shop_cop_cd")
            sbSelect.Append("    ,T070MemberBchShpLnkageDic.lin_shop_cd as shop_cd")
            sbSelect.Append(" from T070MemberBchShpLnkageDic")
            ' "1 = 1" gives the date conditions an anchor for their leading AND.
            sbSelect.AppendLine(" WHERE 1 = 1             ")
            If SystemContext.SysInfo.SQLType = 0 Then
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CLng(Format(Now(),'yyyymmdd'))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CLng(Format(Now(),'yyyymmdd'))")
            Else
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_stt_ymd <= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
                sbSelect.AppendLine(" AND T070MemberBchShpLnkageDic.apl_tmt_ymd >= CONVERT(int, CONVERT(varchar(20), GETDATE(), 112))")
            End If
            ' Same execute, close and dispose pattern as the other query methods.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sbSelect.ToString)

                pQuery.Fill(dt)
                If dt.Rows.Count = 0 Then
                    'トレースログ
                    WriteTraceLog.k("支店連携全国指示用 会員台帳支店連携データ0件:", sbSelect.ToString())
                End If
                Return dt
            Catch ex As Exception
                'エラーをスロー
                Throw ex

            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Close()
                    pQuery.Dispose()
                End If
            End Try

        End Function
#End Region

        ''' <summary>
        ''' 対象データが存在するかチェックする
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CheckRecord() As Boolean

            ' Reports whether the signed-in user has at least one branch row valid today.
            Dim sbSelect As New System.Text.StringBuilder
            Dim pQuery As Byd.Connection.PreparedQuery = Nothing
            Dim dt As New DataTable

            ' Every column is selected, but only the row count is used.
            sbSelect.AppendLine(" SELECT * ")
            sbSelect.AppendLine(" FROM T070MemberBchShpLnkageDic ")

            sbSelect.AppendLine(" WHERE 1 = 1         ")
            sbSelect.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sbSelect.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sbSelect.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' The date bound comes from SqlHelper.ConvertSqlDataToLng, called separately for each
            ' bound, rather than the inline SQLType branch used in the other methods.
            sbSelect.AppendLine(" AND apl_stt_ymd <= " & SqlHelper.ConvertSqlDataToLng())
            sbSelect.AppendLine(" AND apl_tmt_ymd >= " & SqlHelper.ConvertSqlDataToLng())

            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sbSelect.ToString)

                pQuery.Fill(dt)

                ' One or more matching rows is enough for True; Finally still runs before the
                ' value returns.
                If dt.Rows.Count > 0 Then
                    Return True
                End If
            Catch ex As Exception
                'エラーをスロー
                Throw ex
            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Close()
                    pQuery.Dispose()
                End If
            End Try

            ' Reached only when Fill completed with zero rows; a failure is rethrown instead of
            ' producing False.
            Return False

        End Function

    End Class

End Namespace

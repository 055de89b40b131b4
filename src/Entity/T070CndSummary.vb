' Reads and updates the T070CndSummary rows that belong to one member, PC, login group and login
' user. GetCndSummaryData takes those four keys from SystemContext, adds two optional filters,
' runs the SELECT on the shared DataAccess instance and returns the rows as a DataTable.
' UpdateLoginGroup takes every key as a parameter and runs an UPDATE on a DataAccess supplied by
' the caller, moving the matching rows to a new login_group_id. Both build their SQL as text,
' wrapping each value with SqlHelper.GetSqlCharForString, and dispose their PreparedQuery in a
' Finally block.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

    ''' <summary>
    ''' 条件再表示画面テーブル取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T070CndSummary

#Region "条件再表示画面テーブル取得処理"
        ''' <summary>
        ''' 条件再表示画面テーブル取得処理
        ''' </summary>
        ''' <param name="argShuyakuKbn"></param>
        ''' <param name="argChohyoNo"></param>
        ''' <returns>DataTable</returns>
        ''' <remarks></remarks>
        Public Shared Function GetCndSummaryData(ByVal argShuyakuKbn As String, _
                                                 ByVal argChohyoNo As String) As DataTable
            ' Returns the summary rows of the current session's member, PC, group and user. The
            ' report number switches between two query shapes. When Core.ReplaceNullValueAsString
            ' turns argChohyoNo into an empty string, the query returns every report number the
            ' user has an active label configuration for. Otherwise it returns only that one
            ' report number. A non-empty argShuyakuKbn separately adds the shuyaku_kbn test and
            ' the item-flag test.
            Dim sbSqlQuery As New StringBuilder
            Dim dt As New DataTable

            Dim pQuery As PreparedQuery = Nothing

            sbSqlQuery.AppendLine(" SELECT  ")
            sbSqlQuery.AppendLine("  T070CndSummary.comprint_no  ")
            sbSqlQuery.AppendLine(" ,shuyaku_kbn  ")
            sbSqlQuery.AppendLine(" ,okyakusama_kanri_no  ")
            sbSqlQuery.AppendLine(" ,haisoyoteidd_ymd  ")
            sbSqlQuery.AppendLine(" ,goirai_kokyaku_key_cd  ")
            sbSqlQuery.AppendLine(" ,goirai_kokyaku_nm  ")
            sbSqlQuery.AppendLine(" ,goirai_tel  ")
            sbSqlQuery.AppendLine(" ,goirai_adr  ")
            sbSqlQuery.AppendLine(" ,otodoke_kokyaku_key_cd  ")
            sbSqlQuery.AppendLine(" ,otodoke_kokyaku_nm  ")
            sbSqlQuery.AppendLine(" ,otodoke_tel  ")
            sbSqlQuery.AppendLine(" ,otodoke_adr  ")
            sbSqlQuery.AppendLine(" ,haitatsushitei_ymd  ")
            sbSqlQuery.AppendLine(" ,kiji1  ")
            sbSqlQuery.AppendLine(" ,kiji2  ")
            sbSqlQuery.AppendLine(" ,toroku_ymd  ")
            sbSqlQuery.AppendLine(" ,koshin_ymd  ")
            sbSqlQuery.AppendLine(" ,koshin_login_group_id  ")
            sbSqlQuery.AppendLine(" ,koshin_login_user_id  ")
            sbSqlQuery.AppendLine("  FROM T070CndSummary  ")

            'Comparing conditional print are table.
            If Core.ReplaceNullValueAsString(argChohyoNo, "") = String.Empty Then
                ' The join keeps only summary rows whose comprint_no exists in T070DefLdgShtMst
                ' and has at least one T070PrtLblCnfMst row for the same four session keys. The
                ' GROUP BY collapses several configuration rows, for example three comprint_eda_no
                ' values under one comprint_no, to one row per comprint_no and report_type_nm
                ' pair. Without it, a summary row would be repeated once per branch number.
                sbSqlQuery.AppendLine(" INNER JOIN (SELECT   ")
                sbSqlQuery.AppendLine("  RPT.comprint_no  ")
                sbSqlQuery.AppendLine(" ,RPT.report_type_nm  ")
                sbSqlQuery.AppendLine(" FROM T070DefLdgShtMst AS RPT  ")
                sbSqlQuery.AppendLine(" INNER JOIN (  ")
                sbSqlQuery.AppendLine(" SELECT   ")
                sbSqlQuery.AppendLine("  PLCM.[comprint_no    ]   ")
                sbSqlQuery.AppendLine(" ,PLCM.comprint_eda_no   ")
                sbSqlQuery.AppendLine(" FROM T070PrtLblCnfMst AS PLCM  ")
                sbSqlQuery.AppendLine(" WHERE 1=1  ")
                sbSqlQuery.AppendLine(" AND PLCM.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sbSqlQuery.AppendLine(" AND PLCM.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sbSqlQuery.AppendLine(" AND PLCM.[login_group_id ] = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
                sbSqlQuery.AppendLine(" AND PLCM.[login_user_id  ]  = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
                ' Only configuration rows whose use_kbn equals '1' after trailing spaces are
                ' removed are counted, so a padded value such as '1  ' still qualifies.
                sbSqlQuery.AppendLine(" AND RTRIM(PLCM.[use_kbn        ]) = '1' ")
                sbSqlQuery.AppendLine(" ) AS LABEL  ")
                sbSqlQuery.AppendLine(" ON RPT.comprint_no = LABEL.[comprint_no    ]   ")
                sbSqlQuery.AppendLine(" GROUP BY RPT.comprint_no,RPT.report_type_nm) AS FD   ")
                ' The derived table FD exposes only comprint_no and report_type_nm. The
                ' unqualified session-key columns in the WHERE clause below therefore still refer
                ' to T070CndSummary.
                sbSqlQuery.AppendLine(" ON T070CndSummary.comprint_no = FD.comprint_no  ")
            End If

            'ｳｪｰﾄﾞ
            sbSqlQuery.AppendLine("  WHERE 1=1  ")
            'M10 MEMBER ID
            sbSqlQuery.AppendLine("  AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            'PC ID
            sbSqlQuery.AppendLine("  AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            'ログイングループID
            sbSqlQuery.AppendLine("  AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            'ログインユーザーID  
            sbSqlQuery.AppendLine("  AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            'Check chohyo no
            If Core.ReplaceNullValueAsString(argChohyoNo, "") <> String.Empty Then
                ' This is reached only when the join above was skipped, because the two tests on
                ' argChohyoNo are exclusive. As a result, the unqualified comprint_no here can
                ' only mean the summary table's column.
                sbSqlQuery.AppendLine("  AND comprint_no = " & SqlHelper.GetSqlCharForString(argChohyoNo))
            End If

            'Check shuyaku kbn
            If Core.ReplaceNullValueAsString(argShuyakuKbn, "") <> String.Empty Then
                ' A row passes only if it has the requested shuyaku_kbn and at least one of the
                ' thirteen item columns below holds '1'. A row with all thirteen set to anything
                ' else is dropped even when shuyaku_kbn matches. Without argShuyakuKbn, neither
                ' test applies.
                sbSqlQuery.AppendLine("  AND shuyaku_kbn = " & SqlHelper.GetSqlCharForString(argShuyakuKbn))
                sbSqlQuery.AppendLine("  AND ( ")
                sbSqlQuery.AppendLine("     okyakusama_kanri_no = '1' ")
                sbSqlQuery.AppendLine("  OR haisoyoteidd_ymd = '1' ")
                sbSqlQuery.AppendLine("  OR goirai_kokyaku_key_cd = '1' ")
                sbSqlQuery.AppendLine("  OR goirai_kokyaku_nm = '1' ")
                sbSqlQuery.AppendLine("  OR goirai_tel = '1' ")
                sbSqlQuery.AppendLine("  OR goirai_adr = '1' ")
                sbSqlQuery.AppendLine("  OR otodoke_kokyaku_key_cd = '1' ")
                sbSqlQuery.AppendLine("  OR otodoke_kokyaku_nm = '1' ")
                sbSqlQuery.AppendLine("  OR otodoke_tel= '1'  ")
                sbSqlQuery.AppendLine("  OR otodoke_adr = '1' ")
                sbSqlQuery.AppendLine("  OR haitatsushitei_ymd = '1' ")
                sbSqlQuery.AppendLine("  OR kiji1 = '1' ")
                sbSqlQuery.AppendLine("  OR kiji2 = '1' ")
                sbSqlQuery.AppendLine("  ) ")
            End If

            ' Any exception from creating or filling the query propagates to the caller. In every
            ' case the query is disposed first.
            Try
                'クエリの発行
                pQuery = DataAccess.GetInstance().CreatePreparedQuery(sbSqlQuery.ToString())
                pQuery.Fill(dt)

                ' Finally still runs after this Return, so the query is disposed once dt has been
                ' filled.
                Return dt

            Catch ex As Exception
                Throw ex
            Finally
                ' pQuery is still Nothing if CreatePreparedQuery threw, so this check keeps
                ' Dispose from being called on Nothing.
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If

            End Try

        End Function

#End Region

#Region "条件再表示ログイングループID前回更新処理"
        ''' <summary>
        ''' 条件再表示画面テーブルの前回最終時登録されログイングループのログインID更新
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub UpdateLoginGroup(ByVal argMemberId As String, _
                                            ByVal argPcId As String, _
                                            ByVal argLoginUserId As String, _
                                            ByVal argLoginGroupId As String, _
                                            ByVal argUpdateLoginGroupId As String, _
                                            ByVal dDataAccess As DataAccess)
            ' Moves saved conditions from one login group to another. For example, rows of member
            ' M, PC P and user U stored under group G1 get login_group_id G2 when argLoginGroupId
            ' is G1 and argUpdateLoginGroupId is G2. Unlike GetCndSummaryData, every key comes
            ' from the arguments rather than SystemContext. The statement runs on the DataAccess
            ' the caller passes, so the caller decides which instance executes it.
            Dim sbSqlQuery As New StringBuilder
            Dim pQuery As PreparedQuery = Nothing

            sbSqlQuery.AppendLine("UPDATE T070CndSummary ")
            sbSqlQuery.AppendLine("SET ")
            sbSqlQuery.AppendLine("  login_group_id =" & SqlHelper.GetSqlCharForString(argUpdateLoginGroupId))
            sbSqlQuery.AppendLine(" WHERE 1 = 1             ")
            sbSqlQuery.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(argMemberId))
            sbSqlQuery.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(argPcId))
            ' The old group is matched together with member, PC and user, so rows of other users
            ' in the same group are left unchanged. If no row matches, the UPDATE simply changes
            ' nothing.
            sbSqlQuery.AppendLine(" AND login_group_id= " & SqlHelper.GetSqlCharForString(argLoginGroupId))
            sbSqlQuery.AppendLine(" AND login_user_id= " & SqlHelper.GetSqlCharForString(argLoginUserId))

            Try
                'クエリの発行
                pQuery = dDataAccess.CreatePreparedQuery(sbSqlQuery.ToString())

                'クエリを実行する
                pQuery.ExecuteNoQuery()

            Catch ex As Exception
                Throw ex
            Finally
                ' Runs whether or not ExecuteNoQuery succeeded. The variable is cleared after
                ' Dispose.
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                    pQuery = Nothing
                End If
            End Try

        End Sub
#End Region


    End Class
End Namespace

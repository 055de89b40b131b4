' Reads rows of T070UsrLinMst through static methods that each build a SELECT, run it with a query
' from DataAccess.GetInstance, and dispose the query in Finally. Most filters come from
' SystemContext (member ID, PC ID, login user and login group), so results depend on that shared
' state being set before the call. GetLoginGroupCD instead takes its key values as arguments.
' Values are inlined as literals through SqlHelper, except the line-information kind in
' GetLineInfKbnCnt, which is bound as a named parameter. Errors are rethrown to the caller.
Imports System.Data
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

''' <summary>
''' T070UsrLinMst
''' </summary>
''' <remarks></remarks>
Public Class T070UsrLinMst

    ''' <summary>
    ''' 主キーによるローデータ取得
    ''' </summary>
    ''' <returns>ユーザーライン情報データレコード</returns>
    ''' <remarks>存在しない場合はnull</remarks>
    Public Shared Function FindByPrimaryKey() As DataRow

        ' Looks up the current member, PC and login user; deleted rows are not excluded here, and
        ' GetFirstRow yields Nothing when no row matches.
        Dim dataRow As DataRow = Nothing
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        sql.Append(" SELECT              ")
        sql.Append(" *                   ")
        sql.Append(" FROM                ")
        sql.Append(" T070UsrLinMst       ")
        ' The WHERE 1 = 1 seed lets every following condition start with AND.
        sql.Append(" WHERE 1 = 1         ")
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.AppendLine(" AND login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            dataRow = query.GetFirstRow()
            Return dataRow
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns non-deleted rows across every member and PC. The group filter is added whenever
    ''' LoginGroupID is not Nothing, so an empty but non-Nothing ID still filters, unlike
    ''' GetDaichoUserData.
    ''' </summary>
    Public Shared Function GetUserLinMstData() As DataTable
        Dim dataTable As New DataTable
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        sql.Append(" SELECT              ")
        sql.Append(" *                   ")
        sql.Append(" FROM                ")
        sql.Append(" T070UsrLinMst       ")
        sql.Append(" WHERE 1 = 1         ")
        sql.Append(" AND del_kbn = '0'   ")

        If SystemContext.LoginGroupID IsNot Nothing Then
            sql.Append(" AND login_group_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If

        ' Either branch sorts by member, PC and login user, so rows come back in key order.
        If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
            sql.Append(" ORDER BY com_member_id,com_pc_id,login_user_id ")
        Else
            sql.Append(" ORDER BY com_member_id,com_pc_id,login_user_id ")
        End If

        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            ' Fill loads every matching row; when none match, an empty DataTable is returned
            ' rather than Nothing.
            query.Fill(dataTable)
            Return dataTable
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Lists every non-deleted row for the current member and PC regardless of user or group; an
    ''' empty table means this PC has no active row.
    ''' </summary>
    Public Shared Function CheckNoGroup() As DataTable

        Dim dataTable As New DataTable
        Dim dataRow As DataRow = Nothing
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        sql.Append(" SELECT                                                  ")
        sql.Append(" *                                                       ")
        sql.Append(" FROM T070UsrLinMst                                      ")
        sql.Append(" WHERE 1=1                                               ")
        sql.Append(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.Append(" AND del_kbn = '0' ")
        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            query.Fill(dataTable)
            Return dataTable
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other list queries here, this one does not filter on del_kbn, so deleted rows are
    ''' included.
    ''' </summary>
    Public Shared Function GetDaichoUserData() As DataTable

        Dim dataTable As New DataTable
        Dim dataRow As DataRow = Nothing
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        sql.Append(" SELECT                                                  ")
        sql.Append(" *                                                       ")
        sql.Append(" FROM T070UsrLinMst                                      ")
        sql.Append(" WHERE 1=1                                               ")
        sql.Append(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        ' With no usable group ID (Nothing, empty or whitespace), the result is limited to the
        ' logged-in user's rows; otherwise it holds every row of that group for this member and
        ' PC.
        If Core.IsNullOrWhiteSpace(SystemContext.LoginGroupID) = True Then
            sql.Append(" AND login_user_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Else
            sql.Append(" AND login_group_id = " + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If

        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            query.Fill(dataTable)
            Return dataTable
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Takes member, PC and user as arguments rather than reading SystemContext, and returns their
    ''' login_group_id through DBHelper.GetString, or String.Empty when no row matches.
    ''' </summary>
    Public Shared Function GetLoginGroupCD(ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_user_id As String) As String
        Dim dataRow As DataRow = Nothing
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        Dim ret As String = String.Empty

        sql.Append(" SELECT              ")
        sql.Append(" login_group_id      ")
        sql.Append(" FROM                ")
        sql.Append(" T070UsrLinMst       ")
        sql.Append(" WHERE 1 = 1         ")
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(com_member_id))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(com_pc_id))
        sql.AppendLine(" AND login_user_id = " + SqlHelper.GetSqlCharForString(login_user_id))
        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            dataRow = query.GetFirstRow()

            If dataRow IsNot Nothing Then
                ret = DBHelper.GetString(dataRow.Item("login_group_id"))
            End If

            Return ret
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' ライン情報区分が引数の値の総数取得<BR></BR>
    ''' </summary>
    ''' <param name="argKbn">ライン情報区分</param>
    ''' <returns></returns>
    Public Shared Function GetLineInfKbnCnt(ByVal argKbn As String) As Long

        Dim cnt As Long = 0
        Dim dt As New DataTable
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        ' Counts non-deleted rows of the current member and PC whose LINE_information_kbn equals
        ' argKbn.
        sql.Append("   SELECT COUNT(*) AS CNT ")
        sql.Append("   FROM T070UsrLinMst ")
        sql.Append("   WHERE 1=1 ")
        sql.Append("   AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.Append("   AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.Append("   AND del_kbn = '0' ")
        sql.Append("   AND LINE_information_kbn = :LINE_information_kbn ")

        Try
            query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
            ' The name given to SetString must match the :LINE_information_kbn placeholder in the
            ' SQL text; argKbn is bound here rather than inlined.
            query.SetString("LINE_information_kbn", argKbn)
            query.Fill(dt)

            ' COUNT(*) yields one row, but the guard and ReplaceNullValueAsLong still fall back to
            ' 0 if the row or its value is missing.
            If dt.Rows.Count > 0 Then
                cnt = Core.ReplaceNullValueAsLong(dt.Rows(0).Item("CNT"), 0L)
            End If

            Return cnt

        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

End Class

End Namespace

Option Explicit On

Imports System.Text
Imports Byd.Connection

Namespace Entity
''' <summary>
''' 管理マスタ(企業別)の操作を提供するクラス。
''' </summary>
Public Class T070GrpLinMst
#Region "一意取得"

    ''' <summary>
    ''' 主キーを指定して、管理マスタ(顧客別)の１レコードを返します。
    ''' </summary>
    ''' <param name="com_member_id">企業ID</param>
    ''' <param name="com_pc_id">企業端末ID</param>
    ''' <param name="login_group_id">グループID</param>
    ''' <returns>対象レコードのDataRow</returns>
    Public Shared Function FindByPrimaryKey(ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_group_id As String) As DataRow
        'DataRowを実体化
        Dim row As DataRow = Nothing
        '発行するSQL文を実体化
        Dim sqlSb As New StringBuilder
        ' query is declared outside the Try so the Finally block can dispose it; it is still
        ' Nothing if CreatePreparedQuery throws, which is why the Finally block checks it.
        Dim query As PreparedQuery = Nothing

        'SQL文を作成する
        sqlSb.Append(" SELECT              ")
        sqlSb.Append(" *                   ")
        sqlSb.Append(" FROM                ")
        sqlSb.Append(" T070GrpLinMst       ")
        ' The constant condition lets every following filter be appended with a leading AND,
        ' whatever filters come after it.
        sqlSb.Append(" WHERE 1 = 1         ")
        ' Only rows whose del_kbn is '0' are considered, so a key match on a row with any other
        ' del_kbn value gives no result.
        sqlSb.Append(" AND del_kbn = '0'   ")
        ' All three key values come from the caller and are each turned into a literal by
        ' GetSqlCharForString before being concatenated into the statement.
        sqlSb.Append(" AND com_member_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(com_member_id))
        sqlSb.Append(" AND com_pc_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(com_pc_id))
        sqlSb.Append(" AND login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(login_group_id))
        Try
            'SQL実行
            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            ' Only the first returned row is passed back; the other methods in this document treat
            ' a Nothing row as no match.
            row = query.GetFirstRow()
            Return row
        Catch ex As Exception
            Throw ex
        Finally
            ' Disposal runs on success and on failure, including after the Return above.
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function
#End Region

#Region "全て取得"

    ''' <summary>
    ''' 管理マスタ(顧客別)の全レコードを返します。
    ''' </summary>
    ''' <returns>対象レコードのDataTable</returns>
    Public Shared Function GetAllData() As DataTable
        Dim dt As New DataTable
        '発行するSQL文を実体化
        Dim sqlSb As New StringBuilder
        Dim query As PreparedQuery = Nothing
        'SQL文を作成する
        sqlSb.Append(" SELECT              ")
        sqlSb.Append(" *                   ")
        sqlSb.Append(" FROM                ")
        sqlSb.Append(" T070GrpLinMst       ")
        sqlSb.Append(" WHERE 1 = 1         ")
        ' No key filter is added, so rows with del_kbn '0' are returned for every member, terminal
        ' and group.
        sqlSb.Append(" AND del_kbn = '0'   ")
        Try
            'SQL実行
            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            query.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function
#End Region

#Region "企業グループのログインパスワードチェック"

    ''' <summary>
    ''' 企業グループを指定して、管理マスタ(顧客別)にて一致パスワードが存在する
    ''' </summary>
    ''' <param name="grpID">グループID</param>
    Public Shared Function CheckGroup(ByVal grpID As String, ByVal pass As String) As DataTable

        Dim dt As New DataTable()
        Dim row As DataRow = Nothing
        '発行するSQL文を実体化
        Dim sqlSb As New StringBuilder
        Dim query As PreparedQuery = Nothing

        'SQL文を作成する
        sqlSb.Append(" SELECT                                                  ")
        sqlSb.Append(" *                                                       ")
        sqlSb.Append(" FROM T070GrpLinMst                                      ")
        sqlSb.Append(" WHERE 1=1                                               ")
        sqlSb.Append(" AND del_kbn = '0'                                       ")
        ' Member and terminal come from SystemContext rather than parameters, so the check is
        ' limited to the current session's member and terminal, and only the group comes from the
        ' caller.
        sqlSb.Append(" AND com_member_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComMemberID))
        sqlSb.Append(" AND com_pc_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComPcID))
        sqlSb.Append(" AND login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(grpID))
        ' A row matches when password_xst is anything other than '1', whatever pass is, or when
        ' password equals the value of psmd5(pass). For example, a group with password_xst '0' is
        ' returned even for an empty pass. Under SQL null rules, a null password_xst does not
        ' satisfy <> '1', so such a row matches only through the password comparison.
        sqlSb.Append(" AND (password_xst <> '1' or password = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Utility.Core.psmd5(pass)) & ")")

        Try
            'SQL実行
            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            query.Fill(dt)
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        ' The caller judges the check by the row count: an empty table means no active row for the
        ' group accepted the password.
        Return dt
    End Function

    ''' <summary>
    ''' 企業グループを指定して、管理マスタ(顧客別)にてグループにパスワードが存在する
    ''' </summary>
    Public Shared Function IsGroupPassExist(ByVal grpID As String) As Boolean
        Dim row As DataRow = Nothing
        Dim ret As DataRow = Nothing
        '発行するSQL文を実体化
        Dim sqlSb As New StringBuilder
        Dim query As PreparedQuery = Nothing

        'SQL文を作成する
        sqlSb.Append(" SELECT                                                  ")
        ' Only password_xst is read, because this method only reports whether a password is set.
        sqlSb.Append(" password_xst                                            ")
        sqlSb.Append(" FROM T070GrpLinMst                                      ")
        sqlSb.Append(" WHERE 1=1                                               ")
        ' Unlike CheckGroup, there is no del_kbn filter here, so rows of any del_kbn value can
        ' decide the result.
        sqlSb.Append(" AND com_member_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComMemberID))
        sqlSb.Append(" AND com_pc_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComPcID))
        sqlSb.Append(" AND login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(grpID))
        Try
            'SQL実行
            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            ret = query.GetFirstRow()
            ' Only a value that becomes exactly "1" returns True. No row, a null value (replaced
            ' by "") or any other value returns False, and only the first row is examined.
            If Not ret Is Nothing AndAlso Utility.Core.ReplaceNullValueAsString(ret.Item("password_xst"), "").Equals("1") Then
                Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

#End Region

End Class
End Namespace

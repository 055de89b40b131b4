Option Explicit On

Imports System.Text
Imports Byd.Connection

Namespace Entity
''' <summary>
''' 管理マスタ(顧客別)の操作を提供するクラス。
''' </summary>
Public Class T070GrpMstStg

#Region "一意取得"

    ''' <summary>
    ''' 主キーを指定して、管理マスタ(顧客別)の１レコードを返します。
    ''' </summary>
    ''' <param name="com_member_id">企業ID</param>
    ''' <param name="com_pc_id">企業端末ID</param>
    ''' <param name="login_group_id">グループID</param>
    ''' <returns>対象レコードのDataRow</returns>
    Public Shared Function FindByPrimaryKey(ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_group_id As String, ByVal master_type As String) As DataRow
        'DataRowを実体化
        Dim row As DataRow = Nothing
        '発行するSQL文を実体化
        Dim sqlSb As New StringBuilder
        ' As in the other lookups, the query is declared before the Try so that Finally can
        ' dispose it when it was created.
        Dim query As PreparedQuery = Nothing

        'SQL文を作成する
        sqlSb.Append(" SELECT              ")
        sqlSb.Append(" *                   ")
        sqlSb.Append(" FROM                ")
        sqlSb.Append(" T070GrpMstStg       ")
        sqlSb.Append(" WHERE 1 = 1         ")
        sqlSb.Append(" AND del_kbn = '0'   ")
        sqlSb.Append(" AND com_member_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(com_member_id))
        sqlSb.Append(" AND com_pc_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(com_pc_id))
        sqlSb.Append(" AND login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(login_group_id))
        ' master_type is part of the lookup key. The getters below pass "1", "2" or "3", so each
        ' reads a different row for the same member, terminal and group.
        sqlSb.Append(" AND master_type = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(master_type))

        Try
            'SQL実行
            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            row = query.GetFirstRow()
            Return row
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function
#End Region

#Region "項目取得"
    ''' <summary>
    ''' 顧客別項目使用チェック
    ''' </summary>
    ''' <param name="com_member_id">企業ID</param>
    ''' <param name="com_pc_id">企業端末ID</param>
    Public Shared Function GetCustComFlg(ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_group_id As String) As Integer
        '返却値
        Dim res As Integer = 0
        Dim row As DataRow = Nothing
        Try
            ' GetCustComFlg reads the row with master_type "1".
            row = FindByPrimaryKey(com_member_id, com_pc_id, login_group_id, "1")
            If (Not row Is Nothing) Then
                ' A null use_kbn becomes 0 through the fallback. CInt raises OverflowException if
                ' the Long value lies outside the Integer range.
                res = CInt(Z01I01V01.Utility.Core.ReplaceNullValueAsLong(row.Item("use_kbn"), 0))
            End If
        Catch ex As Exception
            ' No cleanup is needed here, because FindByPrimaryKey disposes its own query.
            Throw ex
        End Try
        ' The result is 0 when no row with del_kbn '0' matches, and otherwise it is use_kbn. For
        ' example, a row with use_kbn 1 returns 1.
        Return res
    End Function

    ''' <summary>
    ''' 商品別項目使用チェック
    ''' </summary>
    ''' <param name="com_member_id">企業ID</param>
    ''' <param name="com_pc_id">企業端末ID</param>
    Public Shared Function GetPdtComFlg(ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_group_id As String) As Integer
        Dim res As Integer = 0
        Dim row As DataRow = Nothing
        Try
            ' GetPdtComFlg reads the row with master_type "2" and otherwise behaves like
            ' GetCustComFlg.
            row = FindByPrimaryKey(com_member_id, com_pc_id, login_group_id, "2")
            If (Not row Is Nothing) Then
                res = CInt(Z01I01V01.Utility.Core.ReplaceNullValueAsLong(row.Item("use_kbn"), 0))
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return res
    End Function

    ''' <summary>
    ''' 記事項目使用チェック
    ''' </summary>
    ''' <param name="com_member_id">企業ID</param>
    ''' <param name="com_pc_id">企業端末ID</param>
    Public Shared Function GetKijiFlg(ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_group_id As String) As Integer
        Dim res As Integer = 0
        Dim row As DataRow = Nothing
        Try
            ' GetKijiFlg reads the row with master_type "3"; the null and overflow handling match
            ' the other two getters.
            row = FindByPrimaryKey(com_member_id, com_pc_id, login_group_id, "3")
            If (Not row Is Nothing) Then
                res = CInt(Z01I01V01.Utility.Core.ReplaceNullValueAsLong(row.Item("use_kbn"), 0))
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return res
    End Function
#End Region

End Class
End Namespace

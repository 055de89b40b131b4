Option Explicit On

Imports System.Text
Imports Byd.Connection

Namespace Entity
''' <summary>
''' 管理マスタ(グループ別)の操作を提供するクラス。
''' </summary>
Public Class T070GrpPdtMst

#Region "一意取得(取得のみ参考)"
    ''' <summary>
    ''' 主キーを指定して、管理マスタ(グループ別)の１レコードを返します。
    ''' </summary>
    ''' <param name="setshohin_cd">商品コード</param>
    ''' <returns>商品名</returns>
    Public Shared Function GetSetShohinNm(ByVal setshohin_cd As String) As String
        '戻り値
        Dim res As String
        'DataRowを実体化
        Dim row As DataRow = Nothing
        '発行するSQL文を実体化
        Dim sqlSb As New StringBuilder
        ' The query is declared before the Try so the Finally block can dispose it once it has
        ' been created.
        Dim query As PreparedQuery = Nothing
        'SQL文を作成する
        sqlSb.AppendLine(" SELECT DISTINCT     ")
        ' Only the joined product name is selected. Because of the left join, a set code with no
        ' matching T070PdtMst row yields a null name rather than no row.
        sqlSb.AppendLine(" T070PdtMst.shohin_nm  as [name] ")
        sqlSb.AppendLine(" FROM                ")
        sqlSb.AppendLine(" T070GrpPdtMst       ")
        sqlSb.AppendLine(" left join T070PdtMst on  ")
        ' The join matches the code and all four scope columns, so names come only from product
        ' rows of the same member, terminal, group and user.
        sqlSb.AppendLine(" T070GrpPdtMst.setshohin_cd = T070PdtMst.shohin_cd ")
        sqlSb.AppendLine(" and T070GrpPdtMst.com_member_id = T070PdtMst.com_member_id ")
        sqlSb.AppendLine(" and T070GrpPdtMst.com_pc_id = T070PdtMst.com_pc_id ")
        sqlSb.AppendLine(" and T070GrpPdtMst.login_group_id = T070PdtMst.login_group_id ")
        sqlSb.AppendLine(" and T070GrpPdtMst.login_user_id = T070PdtMst.login_user_id ")
        sqlSb.AppendLine(" WHERE 1 = 1         ")
        sqlSb.AppendLine(" AND T070GrpPdtMst.del_kbn = '0'   ")
        sqlSb.AppendLine(" AND T070GrpPdtMst.com_member_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComMemberID))
        sqlSb.AppendLine(" AND T070GrpPdtMst.com_pc_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComPcID))
        ' The group is taken from SystemContext, not from a parameter.
        sqlSb.AppendLine(" AND T070GrpPdtMst.login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.LoginGroupID))
        ' When LoginGroupID is a single space, the rows are further limited to the current login
        ' user. Append without a line break is enough because each following fragment begins with
        ' a space.
        If Z01I01V01.Configuration.SystemContext.LoginGroupID = Strings.Space(1) Then
            sqlSb.Append(" AND T070GrpPdtMst.login_user_id = " & Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.LoginUserID))
        End If
        ' RTRIM removes trailing spaces from the stored code before comparison, so a stored code
        ' with trailing padding still matches the argument.
        sqlSb.AppendLine(" AND RTRIM(T070GrpPdtMst.setshohin_cd) = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(setshohin_cd))
        Try
            'SQL実行
            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            row = query.GetFirstRow()
            ' When nothing matches, the method returns String.Empty instead of Nothing.
            If row Is Nothing Then
                res = String.Empty
            Else
                ' If DISTINCT leaves several names for one code, only the first row's name is
                ' used.
                res = DBHelper.GetString(row.Item("name"))
            End If
            Return res
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function
#End Region

#Region "商品マスタのセット品"

    ''' <summary>
    ''' セット品リスト取得
    ''' </summary>
    Public Shared Function GetSetShohinList() As DataTable
        Dim dt As New DataTable
        '発行するSQL文を実体化
        Dim sqlSb As New StringBuilder
        Dim query As PreparedQuery = Nothing
        'SQL文を作成する
        sqlSb.AppendLine(" SELECT DISTINCT     ")
        ' DISTINCT over code and name gives one row per distinct pair. With the left join, a code
        ' whose product row is missing appears with a null name.
        sqlSb.AppendLine(" T070GrpPdtMst.setshohin_cd  as [code] ")
        sqlSb.AppendLine(",T070PdtMst.shohin_nm  as [name] ")
        sqlSb.AppendLine(" FROM                ")
        sqlSb.AppendLine(" T070GrpPdtMst       ")
        sqlSb.AppendLine(" left join T070PdtMst on  ")
        sqlSb.AppendLine(" T070GrpPdtMst.setshohin_cd = T070PdtMst.shohin_cd ")
        sqlSb.AppendLine(" and T070GrpPdtMst.com_member_id = T070PdtMst.com_member_id ")
        sqlSb.AppendLine(" and T070GrpPdtMst.com_pc_id = T070PdtMst.com_pc_id ")
        sqlSb.AppendLine(" and T070GrpPdtMst.login_group_id = T070PdtMst.login_group_id ")
        sqlSb.AppendLine(" and T070GrpPdtMst.login_user_id = T070PdtMst.login_user_id ")

        sqlSb.AppendLine(" WHERE 1 = 1         ")
        sqlSb.AppendLine(" AND T070GrpPdtMst.del_kbn = '0'   ")
        sqlSb.AppendLine(" AND T070GrpPdtMst.com_member_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComMemberID))
        sqlSb.AppendLine(" AND T070GrpPdtMst.com_pc_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.ComPcID))
        sqlSb.AppendLine(" AND T070GrpPdtMst.login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.LoginGroupID))
        ' The single-space group case again narrows the list to the current user's rows.
        If Z01I01V01.Configuration.SystemContext.LoginGroupID = Strings.Space(1) Then
            sqlSb.Append(" AND T070GrpPdtMst.login_user_id = " & Utility.SqlHelper.GetSqlCharForString(Z01I01V01.Configuration.SystemContext.LoginUserID))
        End If
        Try
            'SQL実行
            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            ' The filled table is returned after Finally has disposed the query.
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

    ''' <summary>
    ''' セット品
    ''' </summary>
    Public Shared Function GetSetShohinData(ByVal argShohin_cd As String) As DataTable

        Dim dt As New DataTable

        Dim query As PreparedQuery = Nothing

        Dim sqlSb As New StringBuilder


        sqlSb.AppendLine(" SELECT                  ")
        ' Sel and shohin_kingaku are constant 0 columns, so every returned row starts with 0 in
        ' both.
        sqlSb.AppendLine(" 0 AS Sel")
        sqlSb.AppendLine(",SMK.shohin_cd AS shohin_cd")
        sqlSb.AppendLine(",MK.shohin_nm            ")
        sqlSb.AppendLine(",MK.shohin_kn            ")
        sqlSb.AppendLine(",MK.shohin_suryo         ")
        sqlSb.AppendLine(",MK.shohin_jyuryo        ")
        sqlSb.AppendLine(",MK.shohin_tanka         ")
        sqlSb.AppendLine(",MK.shohin_biko01        ")
        sqlSb.AppendLine(",MK.shohin_biko02        ")
        sqlSb.AppendLine(",MK.shohin_biko03        ")
        sqlSb.AppendLine(",MK.shohin_biko04        ")
        sqlSb.AppendLine(",MK.shohin_biko05        ")
        sqlSb.AppendLine(",MK.shohin_biko06        ")
        sqlSb.AppendLine(",MK.shohin_biko07        ")
        sqlSb.AppendLine(",MK.shohin_biko08        ")
        sqlSb.AppendLine(",MK.shohin_biko09        ")
        sqlSb.AppendLine(",MK.shohin_biko10        ")
        ' Trailing spaces are trimmed from tax_rate_kbn before it is returned.
        sqlSb.AppendLine(",RTRIM(MK.tax_rate_kbn) AS tax_rate_kbn")
        sqlSb.AppendLine(",0  AS shohin_kingaku    ")


        sqlSb.AppendLine(" FROM                    ")
        ' The two tables are listed with a comma and joined through the WHERE conditions, so,
        ' unlike the left joins above, a component without a matching product row is dropped.
        sqlSb.AppendLine("   T070PdtMst AS  MK     ")
        sqlSb.AppendLine("   ,T070GrpPdtMst  AS SMK")
        sqlSb.AppendLine(" WHERE 1 = 1             ")
        '企業ID
        sqlSb.AppendLine(" AND MK.com_member_id  =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
        sqlSb.AppendLine(" AND MK.com_pc_id      =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
        '共通初期値商品かで条件とる
        If Configuration.SystemContext.CommonPdt = 0 Then
            sqlSb.AppendLine(" AND MK.login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Space(1)))
            sqlSb.AppendLine(" AND MK.login_user_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
        Else
            sqlSb.AppendLine(" AND MK.login_group_id = " & Z01I01V01.Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
        End If
        ' All four scope columns must match between the product row and the component row, so a
        ' component is joined only to a product in the same scope.
        sqlSb.AppendLine(" AND MK.com_member_id  = SMK.com_member_id")
        sqlSb.AppendLine(" AND MK.com_pc_id      = SMK.com_pc_id")
        sqlSb.AppendLine(" AND MK.login_group_id = SMK.login_group_id")
        sqlSb.AppendLine(" AND MK.login_user_id  = SMK.login_user_id")
        ' Unlike GetSetShohinNm, the set code is compared without RTRIM.
        sqlSb.AppendLine(" AND SMK.setshohin_cd  =" & Utility.SqlHelper.GetSqlCharForString(argShohin_cd))
        sqlSb.AppendLine(" AND MK.shohin_cd  = SMK.shohin_cd")

        ' Only the product table's del_kbn is filtered, so component rows are not filtered by
        ' their own del_kbn here.
        sqlSb.AppendLine(" AND MK.del_kbn  = '0'")

        sqlSb.AppendLine(" ORDER BY")
        ' Components are returned in entry_seq order.
        sqlSb.AppendLine("   SMK.entry_seq")


        Try

            query = DataAccess.GetInstance.CreatePreparedQuery(sqlSb.ToString())
            query.Fill(dt)

        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If

        End Try

        ' When the set has no matching components, an empty table with the selected columns is
        ' returned.
        Return dt
    End Function

#End Region

End Class
End Namespace

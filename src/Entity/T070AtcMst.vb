' Reads article master rows for the current member and PC, scoped to the login user or to the
' login group depending on SystemContext.CommonKiji. The FindByPrimaryKey overloads all lead into
' the three-argument form. That form filters by code and name only when they are non-empty and
' runs on a caller-supplied DataAccess, or on the shared instance when none is given. GetKijiList
' serves searching: it joins the code master for the category name, applies exact, prefix or
' contains matching to code and name, keeps only rows with del_kbn '0', and can cap the result at
' fifty rows.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    Public Class T070AtcMst

        ''' <summary>
        ''' 主キーによる記事マスタクラスに対応するテーブル情報を取得する
        ''' </summary>
        ''' <param name="kiji_cd">記事コード</param>
        ''' <returns>記事マスタクラス配列</returns>
        ''' <remarks></remarks>
        Public Shared Function FindByPrimaryKey(ByVal kiji_cd As String) As DataTable
            ' Passing String.Empty selects the code-and-name overload and leaves the name
            ' unfiltered.
            Return FindByPrimaryKey(kiji_cd, String.Empty)
        End Function

        ''' <summary>
        ''' 主キーによる記事マスタクラスに対応するテーブル情報を取得する
        ''' </summary>
        '''<param name="kiji_cd">記事コード</param>
        ''' <param name="dAccess">データオブジェクト</param>
        ''' <returns>記事マスタクラス配列</returns>
        ''' <remarks></remarks>
        Public Shared Function FindByPrimaryKey(ByVal kiji_cd As String, ByVal dAccess As Byd.Connection.DataAccess) As DataTable
            ' Same as the one-argument form, but the query runs on the given DataAccess.
            Return FindByPrimaryKey(kiji_cd, String.Empty, dAccess)
        End Function

        ''' <summary>
        ''' 主キーによる記事マスタクラスに対応するテーブル情報を取得する
        ''' </summary>
        ''' <param name="kiji_cd">記事コード</param>
        ''' <param name="kiji_nm">記事名称</param>
        ''' <returns>記事マスタクラス配列</returns>
        ''' <remarks></remarks>
        Public Shared Function FindByPrimaryKey(ByVal kiji_cd As String, ByVal kiji_nm As String) As DataTable
            ' Passing Nothing as the DataAccess makes the three-argument form use
            ' DataAccess.GetInstance().
            Return FindByPrimaryKey(kiji_cd, kiji_nm, Nothing)
        End Function

        ''' <summary>
        ''' 主キーによる記事マスタクラスに対応するテーブル情報を取得する
        ''' </summary>
        ''' <param name="kiji_cd">記事コード</param>
        ''' <param name="kiji_nm">記事名称</param>
        ''' <param name="dAccess">データオブジェクト</param>
        ''' <returns>記事マスタクラス配列</returns>
        ''' <remarks></remarks>
        Public Shared Function FindByPrimaryKey(ByVal kiji_cd As String, ByVal kiji_nm As String, ByVal dAccess As Byd.Connection.DataAccess) As DataTable
            Dim dt As DataTable = New DataTable
            Dim pQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" *                   ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070AtcMst          ")
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' When CommonKiji is 0, rows are matched to the login user and must have a single
            ' space as login_group_id. Any other value matches on login_group_id alone, so the
            ' rows of every user in that group are returned.
            If SystemContext.CommonKiji = 0 Then
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If
            ' In Visual Basic, Nothing compares equal to String.Empty, so a Nothing code or name
            ' also leaves that column unfiltered; with both empty, every row in scope is returned.
            If kiji_cd <> String.Empty Then
                sql.AppendLine(" AND kiji_cd = " & SqlHelper.GetSqlCharForString(kiji_cd))
            End If
            If kiji_nm <> String.Empty Then
                sql.AppendLine(" AND kiji_nm = " & SqlHelper.GetSqlCharForString(kiji_nm))
            End If

            ' 実行
            Try

                ' dAccess decides which DataAccess creates the query; either way the query object
                ' is disposed in Finally.
                If dAccess Is Nothing Then
                    pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                Else
                    pQuery = dAccess.CreatePreparedQuery(sql.ToString())
                End If

                pQuery.Fill(dt)
                Return dt
            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 記事マスタ構造体
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure ProductRow
            Public kiji_cd As String        ' 記事マスタテーブル.記事コード
            Public kiji_nm As String        ' 記事マスタテーブル.記事名称
            Public bunrui_kbn As String     ' 記事マスタテーブル.分類区分
            Public code_nm As String        ' コードマスタ参照名称
        End Structure

        ''' <summary>
        ''' Returns the code, name, category and category name of undeleted articles in scope; any
        ''' filter argument left empty skips that filter.
        ''' </summary>
        Public Shared Function GetKijiList(ByVal kiji_cd As String _
                                        , ByVal kiji_nm As String _
                                        , ByVal bunrui_kbn As String _
                                        , ByVal selkiji_cd As String _
                                        , ByVal selkiji_nm As String _
                                        , ByVal mode_start As Boolean) As DataTable

            Dim dt As DataTable = New DataTable
            Dim pQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            ' mode_start True adds TOP 50, and with the ORDER BY at the end this returns the first
            ' fifty rows by article code and then name.
            If mode_start = True Then
                sql.AppendLine(" SELECT TOP 50       ")
            Else
                sql.AppendLine(" SELECT              ")
            End If
            sql.AppendLine(" MS.kiji_cd          ")
            sql.AppendLine(" ,MS.kiji_nm         ")
            sql.AppendLine(" ,MS.bunrui_kbn      ")
            sql.AppendLine(" ,CD.code_nm         ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070AtcMst  AS MS   ")
            sql.AppendLine(" LEFT JOIN           ")
            sql.AppendLine(" T070CodMst  AS CD   ")
            ' syscode1 is tested inside ON rather than WHERE so that the LEFT JOIN keeps articles
            ' whose bunrui_kbn has no matching code entry; code_nm comes back null for them.
            sql.AppendLine(" ON(                 ")
            sql.AppendLine(" CD.code_no = MS.bunrui_kbn")
            sql.AppendLine(" AND CD.syscode1 = '記事分類区分')")
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND MS.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND MS.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' Uses the same user-or-group scoping as FindByPrimaryKey.
            If SystemContext.CommonKiji = 0 Then
                sql.AppendLine(" AND MS.login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                sql.AppendLine(" AND MS.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                sql.AppendLine(" AND MS.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            If kiji_cd <> "" Then
                Dim parkiji_cd As String
                parkiji_cd = SqlHelper.GetSqlCharForString(kiji_cd)
                ' selkiji_cd '1' appends % for a prefix match and '2' wraps the value in % for a
                ' contains match. Any other value keeps the plain literal, so LIKE acts as an
                ' exact match unless the input itself holds wildcards. For kiji_cd 'A1', '1' also
                ' matches A10, '2' also matches BA1, and any other value matches only A1.
                Select Case selkiji_cd
                    Case "1"
                        '前方一致
                        parkiji_cd = SqlHelper.GetSqlCharForString(kiji_cd & "%")
                    Case "2"
                        '部分一致
                        parkiji_cd = SqlHelper.GetSqlCharForString("%" & kiji_cd & "%")
                End Select
                ' Append adds no line break; the leading space keeps this condition apart from the
                ' preceding text.
                sql.Append(" AND MS.kiji_cd LIKE " & parkiji_cd)
            End If
            If kiji_nm <> "" Then
                Dim parkiji_nm As String
                parkiji_nm = SqlHelper.GetSqlCharForString(kiji_nm)
                ' selkiji_nm chooses the match mode for the name in the same way.
                Select Case selkiji_nm
                    Case "1"
                        '前方一致
                        parkiji_nm = SqlHelper.GetSqlCharForString(kiji_nm & "%")
                    Case "2"
                        '部分一致
                        parkiji_nm = SqlHelper.GetSqlCharForString("%" & kiji_nm & "%")
                End Select
                sql.Append(" AND MS.kiji_nm LIKE " & parkiji_nm)
            End If
            If bunrui_kbn <> "" Then
                sql.Append(" AND MS.bunrui_kbn = " & SqlHelper.GetSqlCharForString(bunrui_kbn))
            End If

            '削除されていないデータとする
            sql.AppendLine("AND MS.del_kbn = '0'")

            sql.Append(" ORDER BY  MS.kiji_cd,kiji_nm   ")

            ' 実行
            Try
                pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                pQuery.Fill(dt)
                Return dt
            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

        End Function

    End Class
End Namespace

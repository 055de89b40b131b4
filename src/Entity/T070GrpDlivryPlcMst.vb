Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    '* 日付：2015/11/05
    '* 内容：テーブルＴ070Todoukeのエンティティーを作成する
    Public Class T070GrpDlivryPlcMst

#Region " Mathods "

#Region " データの取得 "
        '***********************************************************************
        '* Method Name: FindByPrimaryKey
        '* Description: リレーションするの配達先テーブルすべてのデータを検索する
        '* Create: 2011/06/10
        '* Update: 
        '***********************************************************************
        Public Overloads Shared Function FindByPrimaryKey(ByVal todoke_group_cd As String, ByVal kokyaku_long_cd As String) As DataTable
            ' Passes Nothing as the DataAccess, which makes the three-argument overload fall back
            ' to DataAccess.GetInstance().
            Return FindByPrimaryKey(todoke_group_cd, kokyaku_long_cd, Nothing)
        End Function

        ''' <summary>
        ''' Returns all rows of one group within the current company, PC and login scope, narrowed
        ''' to one kokyaku_long_cd only when that argument is non-empty. Passing dAccess lets the
        ''' read share the DataAccess that InsertDetailData uses. Unlike the name lookups, rows are
        ''' not filtered on del_kbn.
        ''' </summary>
        Public Overloads Shared Function FindByPrimaryKey(ByVal todoke_group_cd As String, ByVal kokyaku_long_cd As String, ByVal dAccess As DataAccess) As DataTable
            Dim dt As New DataTable
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing

            ' AppendLine ends each fragment with a newline, which keeps the clauses apart in the
            ' finished SQL text.
            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" *                   ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070GrpDlivryPlcMst          ")
            sql.AppendLine(" WHERE 1 = 1         ")
            '会社ID
            sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))

            sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            ' With CommonCust 0, rows are private to one user: login_group_id is a single space
            ' and login_user_id must match the current user. With any other value, rows are shared
            ' across the login group, and login_user_id is not filtered at all.
            If SystemContext.CommonCust = 0 Then
                '【lgcode】 login_group_id = "" ※login_group_id=" " or login_group_id = "@ ※login_group_id='@'
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
                '指定なしの場合は、いつでもログインユーザID "@@@@@@@@@@"
                sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                '共通の場合は【lgcode】 そのグループコードを使う
                sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            'グループ配達先コード
            sql.AppendLine(" AND todoke_group_cd = " & SqlHelper.GetSqlCharForString(todoke_group_cd))

            'お客様・部署コード
            If Not kokyaku_long_cd.Equals(String.Empty) Then
                ' Equals is called on kokyaku_long_cd itself, so the argument must not be Nothing.
                ' An empty string drops this filter and returns the whole group.
                sql.AppendLine(" AND kokyaku_long_cd = " & SqlHelper.GetSqlCharForString(kokyaku_long_cd))
            End If

            Try
                ' A DataAccess from the caller takes priority; only Nothing selects the shared
                ' instance.
                If dAccess Is Nothing Then
                    pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                Else
                    pq = dAccess.CreatePreparedQuery(sql.ToString)
                End If

                pq.Fill(dt)

                ' The return happens inside Try, so Finally disposes pq before control reaches the
                ' caller.
                Return dt

            Catch ex As Exception
                Throw ex
            Finally
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try
        End Function
#End Region

#Region " データの登録 "
        '***********************************************************************
        '* Method Name: InsertDetailData
        '* Description: データを登録する
        '* Create: 2011/06/10
        '* Update: 
        '***********************************************************************
        Public Function InsertDetailData(ByVal dAccess As DataAccess, ByVal dt As DataTable, ByVal model As Integer) As Boolean

            ' Inserts one row built from dt.Rows(0) on the caller's dAccess; dt must hold at least
            ' one row, and any further rows are ignored. When model is 1, sort_seq and toroku_ymd
            ' are generated; for any other value they are copied from the row. The method returns
            ' True once ExecuteNoQuery completes and reports failures only as exceptions, so it
            ' never returns False.
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing
            Dim bRet As Boolean = False
            Dim Row As DataRow

            Row = dt.Rows(0)

            sql.AppendLine("INSERT INTO T070GrpDlivryPlcMst ")
            sql.AppendLine("( ")
            sql.AppendLine("  com_member_id ")    '会社ID
            sql.AppendLine(" ,com_pc_id ")    '会社PC
            sql.AppendLine(" ,login_group_id ")   'ログイングループID
            sql.AppendLine(" ,login_user_id ")      'ログインユーザID
            sql.AppendLine(" ,todoke_group_cd ")    'グループ配達先コード
            sql.AppendLine(" ,todoke_group_nm ")    'グループ配達先名
            sql.AppendLine(" ,sort_seq ")    '並び順
            sql.AppendLine(" ,kokyaku_long_cd ")    'お客様・部署コード
            sql.AppendLine(" ,del_kbn ")     '削除区分
            sql.AppendLine(" ,toroku_ymd ")   '登録日
            sql.AppendLine(" ,koshin_login_group_id ")   '更新ログイングループID
            sql.AppendLine(" ,koshin_login_user_id ")   '更新ログインユーザID
            sql.AppendLine(" ,koshin_ymd ")   '更新日
            sql.AppendLine(")VALUES( ")
            ' com_member_id and com_pc_id come from the row, but every read here filters on
            ' SystemContext.ComMemberID and ComPcID. A row is therefore found later only if it
            ' carries those same values.
            sql.AppendLine(SqlHelper.GetSqlCharForString(Row("com_member_id")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(Row("com_pc_id")))
            '【lgcode】
            '=ユーザー共通項目選択＝する の場合は【lgcode】 semp_login_group_id には、" " 空白をセット(SP固定)(共通項目として設定) 入力値を加味しない
            '半角４文字以内の任意の入力+右スペース（ 例：@@@ ）
            '=ユーザー共通項目選択＝しない の場合は【lgcode】 semp_login_group_id にはSystemContext.LoginGroupIDの値をセット
            If SystemContext.CommonCust = 0 Then
                sql.AppendLine("," & SqlHelper.GetSqlCharForString(Space(1)))
            Else
                sql.AppendLine("," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            '半角10文字以内の任意の入力+右スペース
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(Row("login_user_id")))
            ' Code and name are copied as given, so every row of a group repeats the name; the
            ' name lookups below read it back with DISTINCT.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(Row("todoke_group_cd")))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(Row("todoke_group_nm")))
            '新規の場合
            If model = 1 Then
                ' For a new row, sort_seq is the number of rows already in the same group and
                ' scope plus one, appended without GetSqlCharForString; for example, a group
                ' holding 3 rows gives the new row 4. The count runs before this INSERT, so the
                ' new row is not included.
                sql.AppendLine("," & DBHelper.GetString(GetKokyakuGroupLongCdDataCnt(dAccess, DBHelper.GetString(Row("todoke_group_cd"))) + 1))
            Else
                ' Any model other than 1 keeps the row's existing sort_seq, and likewise its
                ' toroku_ymd below.
                sql.AppendLine("," & SqlHelper.GetSqlCharForString(Row("sort_seq")))
            End If

            sql.AppendLine("," & SqlHelper.GetSqlCharForString(Row("kokyaku_long_cd")))

            ' del_kbn is always written as '0', the value the name and list lookups require, so
            ' each inserted row is visible to them.
            sql.AppendLine(",'0' ")
            '新規の場合
            If model = 1 Then
                ' ConvertSqlDate sets the registration date only for new rows, while koshin_ymd
                ' below gets it on every insert.
                sql.AppendLine("," & SqlHelper.ConvertSqlDate())
            Else
                sql.AppendLine("," & SqlHelper.GetSqlCharForString(Row("toroku_ymd")))
            End If


            ' The koshin_ columns always record the current SystemContext login, whatever the row
            ' holds.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine("," & SqlHelper.ConvertSqlDate())
            sql.AppendLine(") ")

            Try
                pq = dAccess.CreatePreparedQuery(sql.ToString)
                ' Runs on the caller's dAccess; nothing here commits or rolls back, so that stays
                ' with the caller.
                pq.ExecuteNoQuery()
                bRet = True
                Return bRet

            Catch ex As Exception
                Throw ex
            Finally
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try

        End Function

#End Region

#Region "トランザクション管理"

        '***********************************************************************
        '* Method Name: GetKokyakuGroupLongCdDataCnt
        '* Description: グループ配達先の件数を取得する
        '* Create: 2011/05/25
        '* Update: 
        '***********************************************************************
        Public Function GetKokyakuGroupLongCdDataCnt(ByVal dAccess As DataAccess, ByVal todoke_group_cd As String) As Integer

            Dim dt As New DataTable
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing

            sql.AppendLine(" SELECT                  ")
            sql.AppendLine("  COUNT(1)  AS CNT        ")
            sql.AppendLine(" FROM                    ")
            sql.AppendLine("   T070GrpDlivryPlcMst AS  MK     ")
            sql.AppendLine(" WHERE 1 = 1             ")
            '対象会社
            sql.AppendLine(" AND MK.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))

            sql.AppendLine(" AND MK.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                '【lgcode】 login_group_id = "" ※login_group_id=" " or login_group_id = "@ ※login_group_id='@'
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(String.Empty.PadRight(1)))

                '指定なしの場合は、いつでもログインユーザID "@@@@@@@@@@"
                sql.AppendLine(" AND MK.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                '【lgcode】 共通の場合は、すべてのSQLのグループコードをログイングループID
                sql.AppendLine(" AND MK.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))

            End If

            sql.AppendLine(" AND MK.todoke_group_cd = " & SqlHelper.GetSqlCharForString(todoke_group_cd))

            Try
                pq = dAccess.CreatePreparedQuery(sql.ToString)
                pq.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try

            ' COUNT without GROUP BY always returns exactly one row, so Rows(0) exists; the value
            ' is converted to Integer on return, for example 0 for a group with no rows yet.
            Return dt.Rows(0).Item(0)

        End Function
#End Region


#Region "届け先データの取得"

        ''' <summary>
        ''' Returns the group name for groupCd among rows with del_kbn '0' in the current scope, or
        ''' String.Empty when none match. A Nothing or empty groupCd drops the code filter. The name
        ''' then comes from the first row of a DISTINCT result that has no ORDER BY.
        ''' </summary>
        Public Function GetTodokeGroupNameByCode(ByVal groupCd As String) As String
            Dim dt As New DataTable
            Dim row As DataRow = Nothing
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing

            sql.Append(" SELECT  DISTINCT                                         ")
            sql.Append(" T070GrpDlivryPlcMst.todoke_group_nm as [todoke_group_nm] ")
            sql.Append(" FROM T070GrpDlivryPlcMst                                 ")
            sql.Append(" WHERE 1=1                                                ")
            sql.Append(" AND T070GrpDlivryPlcMst.del_kbn = '0'                    ")

            sql.Append(" AND T070GrpDlivryPlcMst.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))

            sql.Append(" AND T070GrpDlivryPlcMst.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                '【lgcode】 「ユーザー共通項目選択＝する」の時には、login_group_id  = " " １行による検索にのっとり、半角スペースでの検索を行ってください。
                'login_group_id = "" ※login_group_id=" " or login_group_id = "@ ※login_group_id='@'
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_group_id = " & SqlHelper.GetSqlCharForString(String.Empty.PadRight(1)))
                '指定なしの場合は、いつでもログインユーザID "@@@@@@@@@@"
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            Else
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            End If

            If Not String.IsNullOrEmpty(groupCd) Then
                sql.Append(" AND T070GrpDlivryPlcMst.todoke_group_cd = " & SqlHelper.GetSqlCharForString(groupCd))
            End If

            Try
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                pq.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try

            ' Only the first row is read; with no rows the method returns String.Empty instead of
            ' failing on Rows(0).
            If dt.Rows.Count > 0 Then
                Return DBHelper.GetString(dt.Rows(0)(0)) '名称を返す 
            Else
                Return String.Empty
            End If

        End Function
        '***********************************************************************
        '* Method Name: GetTodokeGroupList
        '* Description: 全データを検索する
        '* Create: 2011/06/10
        '* Update: 
        '***********************************************************************
        Public Shared Function GetTodokeGroupList() As DataTable
            ' Returns one row per distinct code/name pair among non-deleted rows in the current
            ' scope, with columns aliased code and name. A code whose rows carry different names
            ' appears once per name.
            Dim dt As New DataTable
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing

            sql.Append(" SELECT DISTINCT     ")
            sql.Append(" T070GrpDlivryPlcMst.todoke_group_cd  as [code] ")
            sql.Append(",T070GrpDlivryPlcMst.todoke_group_nm  as [name] ")
            sql.Append(" FROM                ")
            sql.Append(" T070GrpDlivryPlcMst ")
            sql.Append(" WHERE 1 = 1         ")
            sql.Append(" AND T070GrpDlivryPlcMst.del_kbn = '0'   ")
            '会社ID

            sql.AppendLine(" AND T070GrpDlivryPlcMst.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))

            sql.AppendLine(" AND T070GrpDlivryPlcMst.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                '【lgcode】 login_group_id = "" ※login_group_id=" " or login_group_id = "@ ※login_group_id='@'
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_group_id = " & SqlHelper.GetSqlCharForString(String.Empty.PadRight(1)))
                '指定なしの場合は、いつでもログインユーザID "@@@@@@@@@@"
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            Else
                '共通の場合は【lgcode】 そのグループコードを使う
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))

            End If

            Try
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                pq.Fill(dt)
                ' The table is returned from inside Try, and pq is disposed in Finally before the
                ' caller receives it.
                Return dt

            Catch ex As Exception
                Throw ex
            Finally
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try
        End Function


        Public Shared Function GetTodokeGroupNm(ByVal todoke_group_cd As String) As String
            Dim row As DataRow = Nothing
            Dim sql As New StringBuilder
            Dim pq As PreparedQuery = Nothing

            sql.AppendLine(" SELECT DISTINCT     ")
            sql.AppendLine(" T070GrpDlivryPlcMst.todoke_group_nm  as [name] ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070GrpDlivryPlcMst ")
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND T070GrpDlivryPlcMst.del_kbn = '0'   ")
            '会社ID
            sql.AppendLine(" AND T070GrpDlivryPlcMst.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND T070GrpDlivryPlcMst.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            If SystemContext.CommonCust = 0 Then
                '【lgcode】 login_group_id = "" ※login_group_id=" " or login_group_id = "@ ※login_group_id='@'
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_group_id = " & SqlHelper.GetSqlCharForString(String.Empty.PadRight(1)))
                '指定なしの場合は、いつでもログインユーザID "@@@@@@@@@@"
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            Else
                '共通の場合は【lgcode】 そのグループコードを使う
                sql.AppendLine(" AND T070GrpDlivryPlcMst.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))

            End If
            sql.AppendLine(" AND T070GrpDlivryPlcMst.todoke_group_cd = " & SqlHelper.GetSqlCharForString(todoke_group_cd))

            Try
                pq = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                row = pq.GetFirstRow()

                ' Without this check, reading row("name") from Nothing would throw.
                If row Is Nothing Then
                    Return String.Empty
                End If
                Return DBHelper.GetString(row("name"))

            Catch ex As Exception
                Throw ex
            Finally
                If Not pq Is Nothing Then
                    pq.Dispose()
                End If
            End Try
        End Function

#End Region

#End Region

    End Class
End Namespace

' Reads product master rows from T070PdtMst, with every query limited to the session's member ID
' and PC ID from SystemContext. SystemContext.CommonPdt then picks one of two scopes: a single
' user's own products, or products shared by a login group. Code lookups return either one DataRow
' or a DataTable, and the DataTable version adds display names from T070CodMst. The list search
' builds LIKE filters and leaves out products registered as set products in T070GrpPdtMst.
' GetPostRow copies a fetched row into ProductRow, and every query method builds its SQL text,
' runs it through a PreparedQuery and disposes that query in Finally.
Option Strict Off
Option Explicit On

Imports System.Text
Imports Byd
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
''' <summary>
''' The class keeps no state. Every lookup is Shared except the two GetShohinList overloads, so a
''' caller must create an instance before it can search the list.
''' </summary>
Public Class T070PdtMst
    ''' <summary>
    ''' 主キー検索
    ''' </summary>
    ''' <param name="shohin_cd">商品コード</param>
    ''' <returns>Dataオブジェクト</returns>
    ''' <remarks></remarks>
    Public Shared Function FindByPrimaryKey(ByVal shohin_cd As String) _
        As DataRow

        ' Passing Nothing makes the two-argument overload run the query on the shared
        ' DataAccess.GetInstance connection.
        Return FindByPrimaryKey(shohin_cd, Nothing)
    End Function

    ''' <summary>
    ''' 主キー検索
    ''' </summary>
    ''' <param name="shohin_cd">商品コード</param>
    ''' <returns>Dataオブジェクト</returns>
    ''' <remarks></remarks>
    Public Shared Function FindByPrimaryKey(ByVal shohin_cd As String, ByVal dAccess As Byd.Connection.DataAccess) _
        As DataRow

        'デフォルト戻り値なし
        Dim dr As DataRow = Nothing

        ' The statement is built as plain text, and each value is quoted by
        ' SqlHelper.GetSqlCharForString before it is concatenated in. The finished string is what
        ' the prepared query receives.
        Dim builder As New StringBuilder
        ' The query is declared outside Try so that Finally can reach it and dispose it.
        Dim query As Byd.Connection.PreparedQuery = Nothing

        builder.AppendLine(" SELECT              ") '
        builder.AppendLine(" *                   ") '
        builder.AppendLine(" FROM                ") '
        builder.AppendLine(" T070PdtMst          ") '
        builder.AppendLine(" WHERE 1 = 1         ") '
        ' Every method here repeats this member, PC and login scope. Each copy must stay in step
        ' with the others, or the same product could be found by one lookup and not by another.
        builder.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        builder.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        ' When CommonPdt is 0, a row must have a single-space login_group_id and the current
        ' LoginUserID. Otherwise it must match LoginGroupID, with any login_user_id. For example,
        ' with CommonPdt = 1 and group G1, a row saved under group G1 by user U2 is found by user
        ' U1.
        If SystemContext.CommonPdt = 0 Then
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
            builder.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Else
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If
        ' Exact match on the product code, with no del_kbn filter, so a row flagged as deleted is
        ' still returned here.
        builder.AppendLine(" AND shohin_cd = " & SqlHelper.GetSqlCharForString(shohin_cd)) '

        Try
            ' With a caller-supplied DataAccess, the lookup runs on that object instead of the
            ' shared instance.
            If dAccess Is Nothing Then
                query = Byd.Connection.DataAccess.GetInstance.CreatePreparedQuery(builder.ToString)
            Else
                query = dAccess.CreatePreparedQuery(builder.ToString)
            End If

            '変換処理
            dr = query.GetFirstRow
            'データ取得
            Return dr

        Catch ex As Exception
            ' Any error reaches the caller, and Finally still disposes the query first.
            Throw ex
        Finally
            ' If CreatePreparedQuery fails, query is still Nothing, so the check stops Dispose
            ' from being called on nothing.
            If Not (query Is Nothing) Then
                query.Dispose()
            End If
        End Try

    End Function
    ''' <summary>
    ''' 主キー検索
    ''' </summary>
    ''' <param name="shohin_cd">商品コード</param>
    ''' <returns>Dataオブジェクト</returns>
    ''' <remarks></remarks>
    Public Shared Function FindDataByPrimaryKey( _
            ByVal shohin_cd As String _
          ) As DataTable
        'デフォルト戻り値なし
        Dim dt As New DataTable
        ' Uses the same scope rules as FindByPrimaryKey. It differs by returning a DataTable with
        ' an explicit column list and two joined display names.
        Dim builder As New StringBuilder
        Dim query As Byd.Connection.PreparedQuery = Nothing

        ' The output columns are named one by one, so a column added to T070PdtMst does not appear
        ' here until it is added to this list.
        builder.AppendLine(" SELECT              ") '
        builder.AppendLine("com_member_id") 'ｺﾐｭﾆｹｰｼｮﾝ会員ID
        builder.AppendLine(",com_pc_id") 'クライアントPC識別ID
        builder.AppendLine(",login_group_id") ' ログイン情報ID
        builder.AppendLine(",login_user_id") 'ログイン情報ID
        builder.AppendLine(",shohin_cd") '商品種別コード
        builder.AppendLine(",shohin_nm") '商品種別名称
        builder.AppendLine(",shohin_kn") '商品種別名称（カナ）
        builder.AppendLine(",size_kbn") 'サイズ区分
        builder.AppendLine(",shohin_suryo") '商品数量
        builder.AppendLine(",shohin_jyuryo") '商品重量
        builder.AppendLine(",shohin_tanka") '商品金額
        builder.AppendLine(",horei_sbt") '保冷種別
        ' The alias lets callers read the cooling-type name as horei_sbt_nm rather than a bare
        ' code_nm, which both joins would otherwise produce.
        builder.AppendLine(",m_horei.code_nm as horei_sbt_nm") '保冷種別名称
        builder.AppendLine(",kakitome_security_sbt") '書留／セキュリティ／特定記録種別
        builder.AppendLine(",m_kakitome.code_nm as kakitome_security_sbt_nm") '書留／セキュリティ／特定記録種別名称
        builder.AppendLine(",over_25kg_kbn") '２５ｋｇ超過区分
        builder.AppendLine(",waremono_kbn") '割れ物区分
        builder.AppendLine(",namamono_kbn") '生物区分
        builder.AppendLine(",binrui_kbn") '便類区分
        builder.AppendLine(",sakasama_ng_kbn") '逆さま厳禁区分  ※キャンペーン期間中は入力不可
        builder.AppendLine(",shitadumi_ng_kbn") '下積み厳禁区分   ※キャンペーン期間中は入力不可
        builder.AppendLine(",trans_shohin_suryo") '搬入時商品数量
        builder.AppendLine(",trans_yuso_kosu") '搬入時郵送個数
        builder.AppendLine(",saki_commember_id") '差出人情報_会員ID
        builder.AppendLine(",saki_pc_id") '差出人情報_PC識別ID
        builder.AppendLine(",saki_login_user_id") '差出人情報_ログインユーザID
        builder.AppendLine(",shohin_biko01") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko02") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko03") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko04") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko05") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko06") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko07") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko08") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko09") '商品備考（１～１０）
        builder.AppendLine(",shohin_biko10") '商品備考（１～１０）
        builder.AppendLine(",del_kbn") '削除区分
        ' Only toroku_ymd, koshin_ymd and tax_rate_kbn carry the H prefix. The other columns are
        ' left unqualified.
        builder.AppendLine(",H.toroku_ymd") '登録日
        builder.AppendLine(",koshin_login_group_id") '更新時ログイン情報ID
        builder.AppendLine(",koshin_login_user_id") '更新時ログインユーザID
        builder.AppendLine(",H.koshin_ymd") '更新日
        builder.AppendLine(",H.tax_rate_kbn") '税率適用区分
        builder.AppendLine(" FROM                ") '
        ' This opening parenthesis groups T070PdtMst with the first join. It is closed by the
        ' second ")" at the end of the m_horei condition, so the m_kakitome join is applied to
        ' that grouped result.
        builder.AppendLine(" (T070PdtMst AS H         ") '

        ' A LEFT OUTER JOIN keeps a product whose horei_sbt has no code entry, with horei_sbt_nm
        ' then null. Because the syscode1 test sits in the ON clause, it picks the code category
        ' without removing such products.
        builder.AppendLine(" LEFT OUTER JOIN T070CodMst AS m_horei ") '
        builder.AppendLine(" ON (H.horei_sbt = m_horei.code_no ") '
        builder.AppendLine(" AND m_horei.syscode1 = " & SqlHelper.GetSqlCharForString("保冷種別") & " ))") '
        ' T070CodMst
        builder.AppendLine(" LEFT OUTER JOIN T070CodMst AS m_kakitome ") '
        ' The same pattern as the m_horei join, but the code category is the
        ' registered-mail/security type.
        builder.AppendLine(" ON (H.kakitome_security_sbt = m_kakitome.code_no ") '
        builder.AppendLine(" AND m_kakitome.syscode1 = " & SqlHelper.GetSqlCharForString("書留／セキュリティ／特定記録種別") & ")") '
        builder.AppendLine(" WHERE 1 = 1         ") '
        ' These filter columns carry no table prefix and are read from the product table.
        builder.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        builder.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        If SystemContext.CommonPdt = 0 Then
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
            builder.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Else
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If
        builder.AppendLine(" AND shohin_cd = " & SqlHelper.GetSqlCharForString(shohin_cd)) '

        Try
            ' Unlike FindByPrimaryKey, there is no DataAccess parameter, so this always runs on
            ' the shared instance.
            query = Byd.Connection.DataAccess.GetInstance.CreatePreparedQuery(builder.ToString)
            '変換処理
            query.Fill(dt)
            'データ取得
            Return dt

        Catch ex As Exception
            Throw ex
        Finally
            If Not (query Is Nothing) Then
                query.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' 商品検索
    ''' </summary>
    Function GetShohinList( _
            ByVal shohin_cd As String _
            , ByVal shohin_nm As String _
            , ByVal selshohin_cd As String _
            , ByVal selshohin_nm As String _
            , ByVal mode_start As Boolean _
        ) As DataTable

        '最終的にはカナもいるが、今は無いのでｶﾅは無し
        Return GetShohinList(shohin_cd, shohin_nm, selshohin_cd, selshohin_nm, "", "", mode_start)
    End Function

    ''' <summary>
    ''' 商品検索
    ''' </summary>
    Function GetShohinList( _
        ByVal shohin_cd As String, _
        ByVal shohin_nm As String, _
        ByVal selshohin_cd As String, _
        ByVal selshohin_nm As String, _
        ByVal shohin_kana As String, _
        ByVal selshohin_kana As String, _
        ByVal mode_start As Boolean _
    ) As DataTable

        'デフォルト戻り値なし
        Dim dt As New DataTable
        ' Search entry point. Each non-empty text argument adds its own LIKE filter, and the
        ' filters are combined with AND.
        Dim builder As New StringBuilder
        Dim query As Byd.Connection.PreparedQuery = Nothing
        ' When mode_start is True, the result is capped at 50 rows. Because ORDER BY shohin_cd
        ' comes later in the same statement, those are the 50 lowest codes that match.
        If mode_start = True Then
            builder.AppendLine(" SELECT TOP 50       ") '
        Else
            builder.AppendLine(" SELECT              ") '
        End If
        builder.AppendLine(" *                   ") '
        builder.AppendLine(" FROM                ") '
        builder.AppendLine(" T070PdtMst          ") '
        builder.AppendLine(" WHERE 1 = 1         ") '
        builder.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        builder.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        If SystemContext.CommonPdt = 0 Then
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
            builder.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Else
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If

        ' An empty shohin_cd adds no code filter at all, so every in-scope code matches.
        If shohin_cd <> "" Then
            Dim tmp_shohin_cd As String = SqlHelper.GetSqlCharForString(shohin_cd)
            ' "1" appends % for a prefix match and "2" wraps both sides for a partial match. Any
            ' other value keeps the text as typed, so LIKE works as an exact match unless the
            ' input holds its own wildcards. For example, "A1" with mode "1" becomes 'A1%', which
            ' matches A10 and A1B.
            Select Case selshohin_cd
                Case "1" '前方一致
                    ' The % is added before quoting so that it ends up inside the string literal.
                    tmp_shohin_cd = SqlHelper.GetSqlCharForString(shohin_cd & "%")
                Case "2" '部分一致
                    tmp_shohin_cd = SqlHelper.GetSqlCharForString("%" & shohin_cd & "%")
            End Select
            ' Append rather than AppendLine keeps the following clauses on the same line. The
            ' leading space separates this clause from the text before it.
            builder.Append(" AND shohin_cd LIKE " & tmp_shohin_cd) '
        End If

        ' Product names use the same empty-skip and "1"/"2" match-mode rules as the code filter.
        If shohin_nm <> "" Then
            Dim tmp_shohin_nm As String = SqlHelper.GetSqlCharForString(shohin_nm)
            Select Case selshohin_nm
                Case "1" '前方一致
                    tmp_shohin_nm = SqlHelper.GetSqlCharForString(shohin_nm & "%")
                Case "2" '部分一致
                    tmp_shohin_nm = SqlHelper.GetSqlCharForString("%" & shohin_nm & "%")
            End Select
            builder.Append(" AND shohin_nm LIKE " & tmp_shohin_nm) '
        End If
        '商品カナが追加された時のコードですが、現段階ではまだ来ていません。
        If shohin_kana <> "" Then
            ' Same rules for the kana column. The five-argument overload passes "" here, so
            ' through that overload this filter is never added.
            Dim tmp_shohin_kana As String = SqlHelper.GetSqlCharForString(shohin_kana)
            Select Case selshohin_kana
                Case "1" '前方一致
                    tmp_shohin_kana = SqlHelper.GetSqlCharForString(shohin_kana & "%")
                Case "2" '部分一致
                    tmp_shohin_kana = SqlHelper.GetSqlCharForString("%" & shohin_kana & "%")
            End Select
            builder.Append(" AND shohin_kn LIKE " & tmp_shohin_kana) '
        End If
        ' The list shows only rows with del_kbn '0', unlike the primary-key lookups, which do not
        ' check del_kbn.
        builder.AppendLine("AND del_kbn = '0'")
        ' Leaves out any product whose code appears as setshohin_cd in T070GrpPdtMst for the same
        ' member, PC and login user. The outer table has no alias, so the correlation refers to it
        ' as T070PdtMst.
        builder.Append("AND NOT EXISTS(             ")
        builder.Append("SELECT * FROM T070GrpPdtMst ")
        builder.Append("WHERE T070PdtMst.shohin_cd = T070GrpPdtMst.setshohin_cd ")
        builder.Append(" AND T070PdtMst.com_member_id = T070GrpPdtMst.com_member_id ")
        builder.Append(" AND T070PdtMst.com_pc_id = T070GrpPdtMst.com_pc_id ")
        builder.Append("AND T070PdtMst.login_user_id = T070GrpPdtMst.login_user_id ")
        builder.Append(") ")

        ' The sort order also decides which rows survive the TOP 50 cap.
        builder.Append(" ORDER BY  shohin_cd   ") '

        Try
            ' The shared DataAccess instance is used, and Fill loads every returned row into dt.
            query = Byd.Connection.DataAccess.GetInstance.CreatePreparedQuery(builder.ToString)

            '変換処理
            query.Fill(dt)
            'データ取得
            Return dt

        Catch ex As Exception
            Throw ex
        Finally
            If Not (query Is Nothing) Then
                query.Dispose()
            End If
        End Try

    End Function


    ''' <summary>
    ''' 商品名検索
    ''' </summary>
    Public Shared Function GetShohinDataFromName(ByVal shohin_nm As String) As DataTable

        'デフォルト戻り値なし
        Dim dt As New DataTable
        ' Looks a product up by exact name under the same scope. Names are not the key, so the
        ' table can hold several rows for one name.
        Dim builder As New StringBuilder
        Dim query As Byd.Connection.PreparedQuery = Nothing

        builder.AppendLine(" SELECT              ") '
        builder.AppendLine(" *                   ") '
        builder.AppendLine(" FROM                ") '
        builder.AppendLine(" T070PdtMst          ") '
        builder.AppendLine(" WHERE 1 = 1         ") '
        builder.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        builder.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        If SystemContext.CommonPdt = 0 Then
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
            builder.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Else
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If
        ' No wildcards are added and del_kbn is not checked here.
        builder.AppendLine(" AND shohin_nm = " & SqlHelper.GetSqlCharForString(shohin_nm)) '

        Try
            query = Byd.Connection.DataAccess.GetInstance.CreatePreparedQuery(builder.ToString)

            '変換処理
            query.Fill(dt)
            'データ取得
            Return dt

        Catch ex As Exception
            Throw ex
        Finally
            If Not (query Is Nothing) Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Copies one product row into a ProductRow, passing each column through
    ''' Core.ReplaceNullValueAsString with an empty-string fallback. The row must contain every
    ''' column read here, including tax_rate_kbn. Rows from SELECT * or from FindDataByPrimaryKey's
    ''' column list qualify. A row without one of these columns makes the DataRow indexer throw.
    ''' </summary>
    Public Shared Function GetPostRow(ByVal dr As DataRow) _
        As ProductRow

        ' Quantity, weight and price are carried as strings here, so any numeric conversion is up
        ' to the caller.
        Return New ProductRow With {
            .shohin_cd = Core.ReplaceNullValueAsString(dr("shohin_cd"), "") _
            , .shohin_nm = Core.ReplaceNullValueAsString(dr("shohin_nm"), "") _
            , .shohin_kn = Core.ReplaceNullValueAsString(dr("shohin_kn"), "") _
            , .size_kbn = Core.ReplaceNullValueAsString(dr("size_kbn"), "") _
            , .shohin_suryo = Core.ReplaceNullValueAsString(dr("shohin_suryo"), "") _
            , .shohin_jyuryo = Core.ReplaceNullValueAsString(dr("shohin_jyuryo"), "") _
            , .shohin_tanka = Core.ReplaceNullValueAsString(dr("shohin_tanka"), "") _
            , .horei_sbt = Core.ReplaceNullValueAsString(dr("horei_sbt"), "") _
            , .kakitome_security_sbt = Core.ReplaceNullValueAsString(dr("kakitome_security_sbt"), "") _
            , .over_25kg_kbn = Core.ReplaceNullValueAsString(dr("over_25kg_kbn"), "") _
            , .waremono_kbn = Core.ReplaceNullValueAsString(dr("waremono_kbn"), "") _
            , .namamono_kbn = Core.ReplaceNullValueAsString(dr("namamono_kbn"), "") _
            , .binrui_kbn = Core.ReplaceNullValueAsString(dr("binrui_kbn"), "") _
            , .sakasama_ng_kbn = Core.ReplaceNullValueAsString(dr("sakasama_ng_kbn"), "") _
            , .shitadumi_ng_kbn = Core.ReplaceNullValueAsString(dr("shitadumi_ng_kbn"), "") _
            , .trans_shohin_suryo = Core.ReplaceNullValueAsString(dr("trans_shohin_suryo"), "") _
            , .trans_yuso_kosu = Core.ReplaceNullValueAsString(dr("trans_yuso_kosu"), "") _
            , .saki_commember_id = Core.ReplaceNullValueAsString(dr("saki_commember_id"), "") _
            , .saki_pc_id = Core.ReplaceNullValueAsString(dr("saki_pc_id"), "") _
            , .saki_login_user_id = Core.ReplaceNullValueAsString(dr("saki_login_user_id"), "") _
            , .shohin_biko01 = Core.ReplaceNullValueAsString(dr("shohin_biko01"), "") _
            , .shohin_biko02 = Core.ReplaceNullValueAsString(dr("shohin_biko02"), "") _
            , .shohin_biko03 = Core.ReplaceNullValueAsString(dr("shohin_biko03"), "") _
            , .shohin_biko04 = Core.ReplaceNullValueAsString(dr("shohin_biko04"), "") _
            , .shohin_biko05 = Core.ReplaceNullValueAsString(dr("shohin_biko05"), "") _
            , .shohin_biko06 = Core.ReplaceNullValueAsString(dr("shohin_biko06"), "") _
            , .shohin_biko07 = Core.ReplaceNullValueAsString(dr("shohin_biko07"), "") _
            , .shohin_biko08 = Core.ReplaceNullValueAsString(dr("shohin_biko08"), "") _
            , .shohin_biko09 = Core.ReplaceNullValueAsString(dr("shohin_biko09"), "") _
            , .shohin_biko10 = Core.ReplaceNullValueAsString(dr("shohin_biko10"), "") _
            , .tax_rate_kbn = Core.ReplaceNullValueAsString(dr("tax_rate_kbn"), "")
         }

    End Function

    ''' <summary>
    ''' 主キー検索
    ''' </summary>
    ''' <param name="shohin_cd">商品コード</param>
    ''' <returns>Dataオブジェクト</returns>
    ''' <remarks></remarks>
    Public Shared Function FindByPrimaryKeyNotSetShohin(ByVal shohin_cd As String, ByVal dAccess As Byd.Connection.DataAccess) _
        As DataRow

        'デフォルト戻り値なし
        Dim dr As DataRow = Nothing

        ' Identical to FindByPrimaryKey except for the NOT EXISTS clause. A code that is
        ' registered as a set product is treated the same as a code that does not exist.
        Dim builder As New StringBuilder
        Dim query As Byd.Connection.PreparedQuery = Nothing

        builder.AppendLine(" SELECT              ") '
        builder.AppendLine(" *                   ") '
        builder.AppendLine(" FROM                ") '
        builder.AppendLine(" T070PdtMst          ") '
        builder.AppendLine(" WHERE 1 = 1         ") '
        builder.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        builder.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        If SystemContext.CommonPdt = 0 Then
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(Space(1)))
            builder.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        Else
            'ログイン情報ID
            builder.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        End If
        builder.AppendLine(" AND shohin_cd = " & SqlHelper.GetSqlCharForString(shohin_cd)) '
        ' The set-product check matches on member, PC and login_user_id but not on login_group_id,
        ' in both CommonPdt modes.
        builder.Append(" AND NOT EXISTS(             ")
        builder.Append(" SELECT * FROM T070GrpPdtMst ")
        builder.Append(" WHERE T070PdtMst.shohin_cd = T070GrpPdtMst.setshohin_cd ")
        builder.Append(" AND T070PdtMst.com_member_id = T070GrpPdtMst.com_member_id ")
        builder.Append(" AND T070PdtMst.com_pc_id = T070GrpPdtMst.com_pc_id ")
        ' This is the same correlation as the list search, so a product hidden from GetShohinList
        ' is also not found here.
        builder.Append(" AND T070PdtMst.login_user_id = T070GrpPdtMst.login_user_id ")
        builder.Append(" ) ")

        Try
            ' As in FindByPrimaryKey, Nothing selects the shared instance, and a supplied
            ' DataAccess is used as given.
            If dAccess Is Nothing Then
                query = Byd.Connection.DataAccess.GetInstance.CreatePreparedQuery(builder.ToString)
            Else
                query = dAccess.CreatePreparedQuery(builder.ToString)
            End If

            '変換処理
            dr = query.GetFirstRow
            'データ取得
            Return dr

        Catch ex As Exception
            Throw ex
        Finally
            If Not (query Is Nothing) Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' A value type made up only of string fields. Assigning it copies every field, so changing a
    ''' copy leaves the original unchanged.
    ''' </summary>
    Public Structure ProductRow
        Public shohin_cd As String
        Public shohin_nm As String
        Public shohin_kn As String
        Public size_kbn As String
        ''' <summary>
        ''' Numeric columns are stored as text, and a null in the database arrives here as an empty
        ''' string.
        ''' </summary>
        Public shohin_suryo As String
        Public shohin_jyuryo As String
        Public shohin_tanka As String
        Public horei_sbt As String
        Public kakitome_security_sbt As String
        Public over_25kg_kbn As String
        Public waremono_kbn As String
        Public namamono_kbn As String
        Public binrui_kbn As String
        Public sakasama_ng_kbn As String
        Public shitadumi_ng_kbn As String
        Public trans_shohin_suryo As String
        Public trans_yuso_kosu As String
        Public saki_commember_id As String
        Public saki_pc_id As String
        Public saki_login_user_id As String
        ''' <summary>
        ''' The ten remark fields map one-to-one to shohin_biko01 through shohin_biko10.
        ''' </summary>
        Public shohin_biko01 As String
        Public shohin_biko02 As String
        Public shohin_biko03 As String
        Public shohin_biko04 As String
        Public shohin_biko05 As String
        Public shohin_biko06 As String
        Public shohin_biko07 As String
        Public shohin_biko08 As String
        Public shohin_biko09 As String
        Public shohin_biko10 As String
        ''' <summary>
        ''' Filled from tax_rate_kbn, which GetPostRow reads and which FindDataByPrimaryKey selects
        ''' from the product table.
        ''' </summary>
        Public tax_rate_kbn As String
    End Structure

End Class
End Namespace

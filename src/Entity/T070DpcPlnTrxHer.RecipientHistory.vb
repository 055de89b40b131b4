Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Text

Namespace Entity
    Partial Public Class T070DpcPlnTrxHer

#Region "依頼人・依頼元履歴情報を取得"
        ''' <summary>
        ''' 依頼人・依頼元履歴情報を取得します。
        ''' </summary>
        ''' <param name="kokyakuNm">差出人・依頼人名称</param>
        ''' <param name="kokyakuNmKbn">差出人・依頼人名称検索パターン</param>
        ''' <param name="kokyakuTel">差出人・依頼人電話番号</param>
        ''' <param name="kokyakuTelKbn">差出人・依頼人電話検索パターン</param>
        ''' <param name="cnt">依頼人・依頼元履歴情報取得件数</param>
        ''' <returns>依頼人・依頼元履歴データテーブル</returns>
        ''' <remarks>依頼人・依頼元履歴情報を取得する</remarks>
        Public Shared Function GetRirekiData(ByVal kokyakuNm As String, ByVal kokyakuNmKbn As String, ByVal kokyakuTel As String, ByVal kokyakuTelKbn As String, ByVal cnt As Integer) As DataTable
            'SQL文
            Dim sql As New StringBuilder
            Dim sWhere As New StringBuilder
            Dim query As PreparedQuery = Nothing
            Dim dt As New DataTable
            Dim dra As DataRow() = Nothing
            Try
                Dim i As Integer
                ' The grouped query is built inside a derived table, closed at the end by ") AS
                ' X", so that the outer SELECT can sort on the aggregated koshin_ymd column.
                sql.AppendLine(" SELECT * FROM ( ")
                sql.AppendLine(" SELECT ")
                sql.AppendLine(" MIN(T070DpcPlnTrxHer_1.todoke_customerbar_cd) AS todoke_customerbar_cd ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_key_cd ")
                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                    ' Stripping hyphens, with the same expression repeated in GROUP BY, puts zip
                    ' codes written with and without them into one group; for example '123-4567'
                    ' and '1234567' both become '1234567'.
                    sql.AppendLine(",replace(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,'-','') as todoke_kokyaku_zip")
                Else
                    ' This dialect branch uses iif, instr and mid. When a hyphen is present it
                    ' joins characters 1 to 3 and 5 to 8: '123-4567' gives '123' + '4567' =
                    ' '1234567', which assumes the hyphen sits at position 4. A zip with no hyphen
                    ' passes through unchanged.
                    sql.AppendLine(",iif(instr(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,'-')>0,mid(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,1,3) + mid(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,5,4),T070DpcPlnTrxHer_1.todoke_kokyaku_zip) as todoke_kokyaku_zip")
                End If
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_adr3 ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku1_nm ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku2_nm ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyakukana1_kn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyakukana2_kn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_keisho_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_tel ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail1_adr ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail1_sbt ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail2_adr ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail2_sbt ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kyokudome_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kyokudome_zip ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_saihaitatsumail_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kyokudomemail_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_jis ")
                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                    ' kokyaku_nm joins both name fields after trimming trailing spaces. NULL is
                    ' turned into '' first so that a missing part does not make the whole result
                    ' NULL; for example 'Yamada  ' and 'Taro' give 'YamadaTaro'.
                    sql.AppendLine(",isnull(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm),'') " & _
                                   " + ISNULL(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm),'') AS kokyaku_nm  ")
                    ' kokyaku_adr is built the same way from the three address lines, in order
                    ' adr1, adr2, adr3.
                    sql.AppendLine(",isnull(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr1),'') " & _
                                   " + ISNULL(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr2),'') " & _
                                   " + ISNULL(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr3),'') AS kokyaku_adr  ")
                Else
                    ' Same concatenation as the SQL Server branch, with IIf(... Is Null, '', ...)
                    ' doing the job of isnull.
                    sql.AppendLine(",IIf(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm)) " & _
                                   " + IIf(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm)) AS kokyaku_nm  ")
                    sql.AppendLine(",IIf(T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr1)) " & _
                                   " + IIf(T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr2)) " & _
                                   " + IIf(T070DpcPlnTrxHer_1.todoke_kokyaku_adr3 Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr3)) AS kokyaku_adr  ")
                End If
                ' Each group is ranked by the latest update date among its rows. The outer ORDER
                ' BY sorts on that value, newest first.
                sql.AppendLine(" ,MAX(T070DpcPlnTrxHer_3.koshin_ymd) AS koshin_ymd")
                ' Listing three tables and joining them in WHERE makes an inner join. A row of _1
                ' appears only if _2 and _3 each have a row with the same seven key columns.
                sql.AppendLine(" FROM                ")
                sql.AppendLine(" T070DpcPlnTrxHer_1  ")
                sql.AppendLine(",T070DpcPlnTrxHer_2  ")
                sql.AppendLine(",T070DpcPlnTrxHer_3  ")
                sql.AppendLine(" WHERE               ")
                ' 1=1 lets every following condition, including the optional filters, start with
                ' AND.
                sql.AppendLine(" 1=1                 ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")
                ' Only _1 is filtered by the session's member, PC, group and user IDs from
                ' SystemContext; the join conditions carry the same values to _2 and _3.
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id= " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

                ' A name that is empty or Nothing skips this filter, since VB compares Nothing as
                ' equal to "".
                If kokyakuNm <> "" Then
                    ' '1' appends % for a prefix match and '2' wraps the text in % for a partial
                    ' match. Any other value keeps the text without added wildcards, so LIKE
                    ' compares it whole. kokyakuNm is overwritten with the quoted literal that is
                    ' appended after LIKE.
                    Select Case kokyakuNmKbn
                        Case "1" '前方一致
                            kokyakuNm = SqlHelper.GetSqlCharForString(kokyakuNm & "%")
                        Case "2" '部分一致
                            kokyakuNm = SqlHelper.GetSqlCharForString("%" & kokyakuNm & "%")
                        Case Else
                            kokyakuNm = SqlHelper.GetSqlCharForString(kokyakuNm)
                    End Select
                    ' The filter runs on the same joined expression as kokyaku_nm, so a search can
                    ' span both name fields: the prefix 'YamadaT' matches 'Yamada' + 'Taro'.
                    If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                        sql.AppendLine(" AND isnull(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm),'') " & _
                                       " + ISNULL(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm),'') LIKE " & kokyakuNm)
                    Else
                        sql.AppendLine(" AND IIf(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm)) " & _
                                       " + IIf(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm)) LIKE " & kokyakuNm)
                    End If
                End If
                ' The phone filter follows the same rules as the name filter, with kokyakuTelKbn
                ' choosing the wildcard form and an empty kokyakuTel skipping it.
                If kokyakuTel <> "" Then
                    Select Case kokyakuTelKbn
                        Case "1" '前方一致
                            kokyakuTel = SqlHelper.GetSqlCharForString(kokyakuTel & "%")
                        Case "2" '部分一致
                            kokyakuTel = SqlHelper.GetSqlCharForString("%" & kokyakuTel & "%")
                        Case Else
                            kokyakuTel = SqlHelper.GetSqlCharForString(kokyakuTel)
                    End Select
                    If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                        ' The stored phone is matched as it is, with no rtrim, and NULL is
                        ' compared as an empty string.
                        sql.AppendLine(" AND isnull(T070DpcPlnTrxHer_1.todoke_kokyaku_tel,'') LIKE " & kokyakuTel)
                    Else
                        sql.AppendLine(" AND IIf(T070DpcPlnTrxHer_1.todoke_kokyaku_tel IS NULL,'',T070DpcPlnTrxHer_1.todoke_kokyaku_tel) LIKE " & kokyakuTel)
                    End If
                End If
                ' Each entry here repeats a non-aggregate SELECT expression, and the two lists
                ' must be changed together or the query fails or groups differently. Rows merge
                ' into one result row only when all of these columns agree.
                sql.AppendLine(" GROUP BY ")
                sql.AppendLine(" T070DpcPlnTrxHer_1.todoke_kokyaku_key_cd ")
                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                    sql.AppendLine(",replace(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,'-','') ")
                Else
                    sql.AppendLine(",iif(instr(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,'-')>0,mid(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,1,3) + mid(T070DpcPlnTrxHer_1.todoke_kokyaku_zip,5,4),T070DpcPlnTrxHer_1.todoke_kokyaku_zip) ")
                End If
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_adr3 ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku1_nm ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku2_nm ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyakukana1_kn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyakukana2_kn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_keisho_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_tel ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail1_adr ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail1_sbt ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail2_adr ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_mail2_sbt ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kyokudome_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kyokudome_zip ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_haitatsumail_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_saihaitatsumail_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kyokudomemail_kbn ")
                sql.AppendLine(",T070DpcPlnTrxHer_1.todoke_kokyaku_jis ")
                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                    ' These repeat the kokyaku_nm and kokyaku_adr expressions. Because they are
                    ' built only from columns already grouped, they do not split any group
                    ' further.
                    sql.AppendLine(",isnull(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm),'') " & _
                                   " + ISNULL(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm),'')  " & _
                                   " ")
                    sql.AppendLine(",isnull(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr1),'') " & _
                                   " + ISNULL(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr2),'') " & _
                                   " + ISNULL(rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr3),'')  " & _
                                   " ")
                Else
                    sql.AppendLine(",IIf(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku1_nm)) " & _
                                   " + IIf(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku2_nm))  " & _
                                   " ")
                    sql.AppendLine(",IIf(T070DpcPlnTrxHer_1.todoke_kokyaku_adr1 Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr1)) " & _
                                   " + IIf(T070DpcPlnTrxHer_1.todoke_kokyaku_adr2 Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr2)) " & _
                                   " + IIf(T070DpcPlnTrxHer_1.todoke_kokyaku_adr3 Is Null,'',rtrim(T070DpcPlnTrxHer_1.todoke_kokyaku_adr3))  " & _
                                   " ")
                End If
                sql.AppendLine(" ) AS X")
                sql.AppendLine(" ORDER BY koshin_ymd DESC ")

                'クエリを発行する
                Using accessor As DataAccess = DataAccess.GetInstance
                    '指定した件数取得
                    i = cnt
                    ' A count of 0 is raised to 1, so asking for zero still returns the newest
                    ' entry when any exist.
                    If i = 0 Then
                        i = 1
                    End If
                    'Sqlの作成
                    query = accessor.CreatePreparedQuery(sql.ToString)
                    '依頼人・依頼元履歴情報を取得する
                    If query.Fill(dt) > 0 Then
                    End If
                End Using
                ' i holds the clamped count, the last index the loop removes.
                '取得件数が超えた場合
                If dt.Rows.Count > i Then
                    ' Fill has loaded every matching group, and the limit is applied here by
                    ' removing rows from the end of the sorted table, keeping indexes 0 to i-1.
                    ' For example, with 5 rows and cnt 3, c runs 4 then 3, leaving the 3 newest.
                    For c As Integer = dt.Rows.Count - 1 To i Step -1
                        dt.Rows.RemoveAt(c)
                    Next
                End If
            Catch ex As Exception
                Throw ex
            Finally
                ' query was created inside the Using block but is disposed here, after the
                ' accessor. If CreatePreparedQuery never ran or failed, query is still Nothing and
                ' nothing is disposed.
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            ' An empty DataTable comes back when no rows match.
            Return dt
        End Function
#End Region

#Region "管理Noを取得"
        ''' <summary>
        ''' 管理Noを取得する
        ''' </summary>
        ''' <param name="tsuiseki_no">追跡No</param>
        Public Shared Function GetKanNoByTsuisekiNo(ByVal tsuiseki_no As String) As String
            ' DR receives the single row of the aggregate query below.
            Dim DR As DataRow = Nothing
            Dim returnData As String

            'SQL文
            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing
            ' String.Empty is what comes back if GetFirstRow yields no row.
            returnData = String.Empty

            Try
                sql.AppendLine(" SELECT                                      ")
                ' MAX turns all rows sharing the tsuiseki_no into one kanri_no, the greatest under
                ' the column's ordering.
                sql.AppendLine(" MAX(T070DpcPlnTrxHer_1.kanri_no) as kanri_no   ")
                sql.AppendLine(" FROM  ")
                ' Same seven-column inner join as in GetRirekiData, so a match needs rows in all
                ' three tables.
                sql.AppendLine(" T070DpcPlnTrxHer_1  ")
                sql.AppendLine(",T070DpcPlnTrxHer_2  ")
                sql.AppendLine(",T070DpcPlnTrxHer_3  ")
                sql.AppendLine(" WHERE               ")
                sql.AppendLine(" 1=1                 ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")
                ' Unlike GetRirekiData, only the member and PC IDs are filtered, not the login
                ' group or user, so rows of any user on that member and PC can match.
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.tsuiseki_no = " & SqlHelper.GetSqlCharForString(tsuiseki_no))
                ' A match is skipped unless its _3 row has del_kbn '0'.
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")

                'クエリを発行する
                query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                ' An aggregate with no GROUP BY yields one row even when nothing matches, so DR is
                ' normally set and kanri_no can then be DBNull; the conversion of that value is
                ' left to DBHelper.GetString.
                DR = query.GetFirstRow()

                'レコードの存在チェック
                If DR IsNot Nothing Then
                    '管理Noを取得
                    returnData = DBHelper.GetString(DR.Item("kanri_no"))
                End If

            Catch ex As Exception
                Throw ex
            Finally
                ' Disposing in Finally releases the query on both the normal path and the
                ' exception path.
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            ' The result is either the converted kanri_no or String.Empty.
            Return returnData
        End Function
#End Region

    End Class
End Namespace

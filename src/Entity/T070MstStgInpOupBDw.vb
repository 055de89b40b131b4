' Reads and rewrites per-user output field settings kept in T070MstStgInpOupBDw. Every query and
' delete is limited to the SystemContext identity values com_member_id, com_pc_id, login_user_id
' and login_group_id, and inserts are stamped with those same values. The query functions build
' SQL text and join the settings to the field definitions in T070MstDefInpOupDbs and to the
' auxiliary settings in T070MstStgAuxInpOupBDw. Each one fills a new DataTable through
' DataAccess.GetInstance and disposes the query in Finally. UpdateData replaces a filter's saved
' rows by calling DeleteData and then inserting each DataTable row, all on the DataAccess the
' caller passes. Null fallbacks are written in two SQL forms, chosen by
' SystemContext.SysInfo.SQLType 0 or 1.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    ''' <summary>
    ''' 出力データ設定 T070_出力データ設定B
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T070MstStgInpOupBDw

        ' ************************************************
        ' SQL文定数宣言
        ' ************************************************

        ''' <summary>
        ''' 出力データ設定テーブルデータ検索
        ''' </summary>
        ''' <param name="filter_nm"></param>
        ''' <param name="data_ptn"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SelectInOutBTbl(ByVal filter_nm As String,
                                               ByVal data_ptn As String,
                                               ByVal io_kbn As String) As DataTable
            ' Returns one row per base setting joined to its field definition, with auxiliary
            ' columns attached. When io_kbn is "2", one base field can yield several rows, one for
            ' each auxiliary row that matches it.
            Dim tmp_dt As New DataTable
            Dim prepared_query As PreparedQuery = Nothing
            Dim sql As New System.Text.StringBuilder
            sql.AppendLine(" SELECT ")
            ' For io_kbn "2" the auxiliary field_nm is used when present, because the join below
            ' can match auxiliary rows with suffixed names such as "ADDR#2". For other io_kbn
            ' values the base name is always used.
            If io_kbn = "2" Then
                ' Both branches pick IO_BS.field_nm unless it is null and fall back to
                ' IO_B.field_nm. The SQLType 0 form uses iif with a one-argument ISNULL; the
                ' SQLType 1 form uses the two-argument ISNULL.
                If SystemContext.SysInfo.SQLType = 0 Then
                    sql.AppendLine(" iif(ISNULL(IO_BS.field_nm),IO_B.field_nm,IO_BS.field_nm) AS field_nm ")
                ElseIf SystemContext.SysInfo.SQLType = 1 Then
                    sql.AppendLine(" ISNULL(IO_BS.field_nm,IO_B.field_nm) AS field_nm ")
                End If
            Else
                sql.AppendLine("  IO_B.field_nm AS field_nm")
            End If

            ' hd_kbn is returned under the alias hb_kbn, the same alias SelectInOutBTbl3 gives it
            ' as HB_KBN.
            sql.AppendLine("  ,IO_B.hd_kbn AS hb_kbn")
            ' The position falls back to the auxiliary column_seq_no only when the base item_pos
            ' is null. For example, item_pos null with column_seq_no 5 gives 5, while a base
            ' item_pos of 0 is not null and stays 0.
            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine(", iif(ISNULL(IO_B.item_pos),IO_BS.column_seq_no,IO_B.item_pos) AS item_pos ")
            ElseIf SystemContext.SysInfo.SQLType = 1 Then
                sql.AppendLine(", ISNULL(IO_B.item_pos,IO_BS.column_seq_no) AS item_pos ")
            End If
            sql.AppendLine(", IO_B.item_len AS item_len")
            sql.AppendLine(", IO_B.format_kbn AS format_kbn")
            sql.AppendLine(", IO_B.header_break AS header_break")
            sql.AppendLine(", IO_B.check_not_null AS check_not_null")
            sql.AppendLine(", IO_B.check_repeat AS check_repeat")
            sql.AppendLine(", IO_B.trim_kbn AS trim_kbn")
            sql.AppendLine(", IO_B.item_fix AS item_fix")
            ' item_fix is selected twice, as item_fix and item_fix1, so the result carries two
            ' columns that start with the same value.
            sql.AppendLine(", IO_B.item_fix AS item_fix1")

            ' 補助テーブルは固定
            If io_kbn = "2" Then
                ' renban is the expression SqlHelper.NvlFunction builds from IO_BS.renban and the
                ' numeric literal 1. The ORDER BY below uses the same expression.
                sql.AppendLine(", " & SqlHelper.NvlFunction("IO_BS.renban", SqlHelper.GetSqlCharForNumber("1")) & " AS renban")
                sql.AppendLine(", IO_BS.split_srt AS split_srt")
                sql.AppendLine(", IO_BS.split_len AS split_len")
                sql.AppendLine(", IO_BS.item_fix as bs_item_fix")
                sql.AppendLine(", IO_BS.column_len as column_len")
                If SystemContext.SysInfo.SQLType = 0 Then
                    ' Row and split numbers become 1 when the auxiliary value is null. This also
                    ' covers base rows that have no auxiliary match at all.
                    sql.AppendLine(", iif(ISNULL(IO_BS.column_row_no),1,IO_BS.column_row_no) AS column_row_no ")
                    sql.AppendLine(", iif(ISNULL(IO_BS.column_split_no),1,IO_BS.column_split_no) AS column_split_no ")
                ElseIf SystemContext.SysInfo.SQLType = 1 Then
                    sql.AppendLine(", ISNULL(IO_BS.column_row_no,1) AS column_row_no ")
                    sql.AppendLine(", ISNULL(IO_BS.column_split_no,1) AS column_split_no ")
                End If
                sql.AppendLine(", IO_BS.format_kbn as bs_format_kbn")
                sql.AppendLine(", IO_BS.trim_kbn as bs_trim_kbn")
            Else
                ' For other io_kbn values the auxiliary position is returned separately as
                ' BS_ITEM_POS rather than only through the merged item_pos. The row and split
                ' number columns are not returned.
                sql.AppendLine(", IO_BS.column_seq_no AS BS_ITEM_POS")
                sql.AppendLine(", " & SqlHelper.NvlFunction("IO_BS.renban", SqlHelper.GetSqlCharForNumber("1")) & " AS renban")
                sql.AppendLine(", IO_BS.split_srt AS split_srt")
                sql.AppendLine(", IO_BS.split_len AS split_len")
                sql.AppendLine(", IO_BS.item_fix as bs_item_fix")
            End If

            sql.AppendLine(", IO_DBS.field_type AS field_type")
            sql.AppendLine(", IO_DBS.field_janm AS field_janm")
            sql.AppendLine(", IO_DBS.table_nm AS table_nm")
            sql.AppendLine(", IO_DBS.field_size_sys AS field_size_sys")
            sql.AppendLine(", IO_DBS.field_size_deci AS field_size_deci")
            sql.AppendLine(", IO_DBS.order_no AS order_no")
            ' Every row gets a constant RET_INF column of 0.
            sql.AppendLine(", 0 AS RET_INF")

            ' The inner join is grouped in parentheses before the outer join is added. A base row
            ' is dropped unless a definition row has the same io_kbn and field_nm.
            sql.AppendLine(" FROM (T070MstStgInpOupBDw AS IO_B  ")
            sql.AppendLine(" INNER JOIN T070MstDefInpOupDbs AS IO_DBS")
            sql.AppendLine("     ON IO_B.io_kbn = IO_DBS.io_kbn AND IO_B.field_nm = IO_DBS.field_nm) ")
            ' The auxiliary join matches on all identity columns and filter_nm. Auxiliary rows of
            ' another member, PC, group, user or filter therefore never attach.
            sql.AppendLine(" LEFT OUTER JOIN T070MstStgAuxInpOupBDw AS IO_BS  ")
            sql.AppendLine("     ON IO_B.com_member_id = IO_BS.com_member_id ")
            sql.AppendLine("     AND IO_B.com_pc_id = IO_BS.com_pc_id ")
            sql.AppendLine("     AND IO_B.login_group_id = IO_BS.login_group_id ")
            sql.AppendLine("     AND IO_B.login_user_id = IO_BS.login_user_id ")
            sql.AppendLine("     AND IO_B.filter_nm = IO_BS.filter_nm   ")

            If io_kbn = "2" Then
                ' With standard LIKE semantics, base field_nm "ADDR" matches auxiliary "ADDR" and
                ' also "ADDR#2", because "ADDR#2#" is like "ADDR#%". It does not match "ADDRESS",
                ' because "ADDRESS#" does not start with "ADDR#". rtrim drops trailing blanks
                ' before "#" is appended.
                sql.AppendLine("     AND (IO_B.field_nm = IO_BS.field_nm OR rtrim(IO_BS.field_nm) + '#' like rtrim(IO_B.field_nm) +'#%') ")
            Else
                sql.AppendLine("     AND IO_B.field_nm = IO_BS.field_nm  ")
            End If
            sql.AppendLine("     AND IO_B.io_kbn = IO_BS.io_kbn ")

            ' WHERE 1=1 lets every following condition, fixed or optional, begin with AND.
            sql.AppendLine(" WHERE 1=1 ")
            sql.AppendLine(" AND IO_B.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND IO_B.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND IO_B.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine(" AND IO_B.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))

            'AND
            If filter_nm <> "" Then
                ' An empty filter_nm adds no condition, so settings of every filter for this
                ' identity are returned.
                sql.AppendLine(" AND IO_B.filter_nm = " & SqlHelper.GetSqlCharForString(filter_nm))
            End If

            ' data_ptn restricts rows by the definition's filter_sbt; an empty value adds no
            ' restriction.
            If data_ptn <> "" Then
                sql.AppendLine("  AND IO_DBS.filter_sbt = " & SqlHelper.GetSqlCharForString(data_ptn))
            End If

            ' IsNullOrEmpty means Nothing also skips this condition. For Nothing, the earlier
            ' io_kbn = "2" checks are simply false, so the non-"2" columns are chosen.
            If Not String.IsNullOrEmpty(io_kbn) Then
                sql.AppendLine(" AND IO_B.io_kbn = " & SqlHelper.GetSqlCharForString(io_kbn))
            End If
            ' Only definitions that name a table are returned.
            sql.AppendLine("  AND IO_DBS.table_nm IS NOT NULL ")

            ' A setting is kept only if it has a nonzero item_pos, an auxiliary column_seq_no, or
            ' a non-empty item_fix in either table. A row with item_pos 0, no auxiliary match and
            ' a blank item_fix is dropped.
            sql.AppendLine("  AND (")
            sql.AppendLine(" (IO_B.item_pos IS NOT NULL AND IO_B.item_pos <> 0) ")
            sql.AppendLine(" OR IO_BS.column_seq_no IS NOT NULL ")
            sql.AppendLine(" OR " & SqlHelper.NvlFunction("IO_B.item_fix", "''") & " <> ''")
            sql.AppendLine(" OR " & SqlHelper.NvlFunction("IO_BS.item_fix", "''") & " <> ''")
            sql.AppendLine(") ")

            sql.AppendLine(" ORDER BY")
            sql.AppendLine("  IO_DBS.field_nm")
            ' Sorting by field name and then renban keeps each field's auxiliary rows together and
            ' in renban order.
            sql.AppendLine(", " & SqlHelper.NvlFunction("IO_BS.renban", SqlHelper.GetSqlCharForNumber("1")))

            ' The query is disposed in Finally whether Fill succeeds or throws, and any exception
            ' reaches the caller.
            Try
                prepared_query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                prepared_query.Fill(tmp_dt)
            Catch exp As Exception
                Throw exp
            Finally
                If Not prepared_query Is Nothing Then
                    prepared_query.Dispose()
                End If
            End Try
            Return tmp_dt
        End Function

        '-----------------------------------2020/05/20 印機能改造 start
        'from/toは印以外より取得するよう変更
        Public Shared Function SelectInOutBTbl2(ByVal filter_nm As String,
                                               ByVal data_ptn As String,
                                               ByVal io_kbn As String) As DataTable
            ' Returns a distinct list of the positioned fields, ordered by the definition's
            ' ORDER_NO, each with an empty INPUT_VALUE. Unlike SelectInOutBTbl, it excludes
            ' settings that have only a fixed value, and auxiliary rows join only on an exact
            ' field_nm.
            Dim tmp_dt As New DataTable
            Dim prepared_query As PreparedQuery = Nothing
            Dim sql As New System.Text.StringBuilder

            ' DISTINCT folds the repeats that arise when several auxiliary rows join one base row,
            ' since no auxiliary columns are selected. ORDER_NO is selected because ORDER BY with
            ' DISTINCT may only use selected columns.
            sql.AppendLine("SELECT DISTINCT")
            sql.AppendLine(" IO_DBS.ORDER_NO, ")
            sql.AppendLine(" IO_B.FIELD_NM AS FIELD_NM")
            sql.AppendLine(",IO_DBS.FIELD_JANM AS FIELD_JANM")
            sql.AppendLine(",IO_DBS.TABLE_NM AS TABLE_NM")
            sql.AppendLine(",IO_DBS.FIELD_TYPE AS FIELD_TYPE")
            sql.AppendLine(",IO_B.CHECK_REPEAT AS CHECK_REPEAT")
            sql.AppendLine(",IO_B.FORMAT_KBN AS FORMAT_KBN")
            ' INPUT_VALUE starts as an empty string in every row.
            sql.AppendLine(",'' AS INPUT_VALUE")

            sql.AppendLine(" FROM (T070MstStgInpOupBDw AS IO_B  ")
            sql.AppendLine(" INNER JOIN T070MstDefInpOupDbs AS IO_DBS")
            sql.AppendLine("     ON IO_B.io_kbn = IO_DBS.io_kbn AND IO_B.field_nm = IO_DBS.field_nm) ")
            sql.AppendLine(" LEFT OUTER JOIN T070MstStgAuxInpOupBDw AS IO_BS  ")
            sql.AppendLine("     ON IO_B.com_member_id = IO_BS.com_member_id ")
            sql.AppendLine("     AND IO_B.com_pc_id = IO_BS.com_pc_id ")
            sql.AppendLine("     AND IO_B.login_group_id = IO_BS.login_group_id ")
            sql.AppendLine("     AND IO_B.login_user_id = IO_BS.login_user_id ")
            sql.AppendLine("     AND IO_B.filter_nm = IO_BS.filter_nm   ")
            sql.AppendLine("     AND IO_B.field_nm = IO_BS.field_nm  ")
            sql.AppendLine(" AND IO_B.io_kbn = IO_BS.io_kbn ")

            sql.AppendLine(" WHERE 1 = 1 ")
            sql.AppendLine(" AND IO_B.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND IO_B.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND IO_B.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine(" AND IO_B.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            ' This is the same position test as SelectInOutBTbl but without the item_fix
            ' alternatives.
            sql.AppendLine(" AND ((IO_B.item_pos IS NOT NULL AND IO_B.item_pos <> 0) OR IO_BS.column_seq_no IS NOT NULL) ")

            If filter_nm <> "" Then
                sql.AppendLine(" AND IO_B.filter_nm = " & SqlHelper.GetSqlCharForString(filter_nm))
            End If

            If Not String.IsNullOrEmpty(io_kbn) Then
                sql.AppendLine(" AND IO_B.io_kbn = " & SqlHelper.GetSqlCharForString(io_kbn))
            End If

            If data_ptn <> "" Then
                sql.AppendLine("  AND IO_DBS.filter_sbt = " & SqlHelper.GetSqlCharForString(data_ptn))
            End If
            sql.AppendLine(" ORDER BY IO_DBS.ORDER_NO")

            Try
                prepared_query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                prepared_query.Fill(tmp_dt)
            Catch exp As Exception
                Throw exp
            Finally
                If Not prepared_query Is Nothing Then
                    prepared_query.Dispose()
                End If
            End Try
            Return tmp_dt
        End Function

        ''' <summary>
        ''' Starts from the field definitions rather than the settings, so every definition for the
        ''' io_kbn and data_ptn appears. Where the current user has no setting for a definition, the
        ''' setting columns are null.
        ''' </summary>
        Public Shared Function SelectInOutBTbl3(ByVal filter_nm As String,
                              ByVal data_ptn As String,
                              ByVal io_kbn As String) As DataTable
            Dim tmp_dt As New DataTable
            Dim prepared_query As PreparedQuery = Nothing
            Dim sb As New System.Text.StringBuilder

            sb.AppendLine("SELECT DISTINCT")
            sb.AppendLine(" IO_DBS.ORDER_NO, ")
            ' FIELD_NM comes from IO_DBS because the IO_B columns are null for definitions without
            ' a setting.
            sb.AppendLine(" IO_DBS.FIELD_NM AS FIELD_NM")
            sb.AppendLine(",IO_B.hd_kbn AS HB_KBN")
            sb.AppendLine(",IO_B.ITEM_POS AS ITEM_POS")
            sb.AppendLine(",IO_B.ITEM_LEN AS ITEM_LEN")
            sb.AppendLine(",IO_B.FORMAT_KBN AS FORMAT_KBN")
            sb.AppendLine(",IO_B.CHECK_NOT_NULL AS CHECK_NOT_NULL")
            sb.AppendLine(",IO_B.CHECK_REPEAT AS CHECK_REPEAT")
            sb.AppendLine(",IO_B.ITEM_FIX AS ITEM_FIX")
            sb.AppendLine(",IO_B.TRIM_KBN AS TRIM_KBN")
            sb.AppendLine(",IO_B.HEADER_BREAK AS HEADER_BREAK")
            sb.AppendLine(",IO_DBS.FIELD_JANM AS FIELD_JANM")
            sb.AppendLine(",IO_DBS.FIELD_TYPE AS FIELD_TYPE")
            sb.AppendLine(",IO_DBS.FIELD_SIZE_SYS AS FIELD_SIZE_SYS")
            sb.AppendLine(",IO_DBS.FIELD_SIZE_DECI AS FIELD_SIZE_DECI")
            sb.AppendLine(",IO_DBS.TABLE_NM AS TABLE_NM")
            ' Every row gets CHECK_S set to '-1'.
            sb.AppendLine(",'-1' AS CHECK_S ")
            sb.Append(" from ")
            sb.Append(" T070MstDefInpOupDbs AS IO_DBS")
            ' The identity and filter conditions sit inside the derived table. Placed in the outer
            ' WHERE, they would discard the definitions that have no matching setting.
            sb.Append(" left join (")
            sb.Append("select")
            sb.Append("  iob.com_member_id")
            sb.Append(", iob.com_pc_id")
            sb.Append(", iob.login_group_id")
            sb.Append(", iob.login_user_id")
            sb.Append(", iob.filter_nm")
            sb.Append(", iob.io_kbn")
            sb.Append(", iob.field_nm as field_nm")
            sb.Append(", iob.hd_kbn")
            sb.Append(", iob.item_pos as item_pos")
            sb.Append(", iob.item_len as item_len")
            sb.Append(", iob.format_kbn as format_kbn")
            sb.Append(", iob.check_not_null as check_not_null")
            sb.Append(", iob.check_repeat as check_repeat")
            sb.Append(", iob.item_fix as item_fix")
            sb.Append(", iob.trim_kbn as trim_kbn")
            sb.Append(", iob.header_break as header_break")
            sb.Append(" from ")
            sb.Append(" T070MstStgInpOupBDw as iob")
            ' This auxiliary join adds no columns. It can only repeat a base row, and the DISTINCT
            ' above folds such repeats.
            sb.Append(" left join T070MstStgAuxInpOupBDw as io_bs on (")
            sb.Append(" iob.com_member_id = io_bs.com_member_id ")
            sb.Append(" and iob.com_pc_id = io_bs.com_pc_id ")
            sb.Append(" and iob.login_group_id = io_bs.login_group_id ")
            sb.Append(" and iob.login_user_id = io_bs.login_user_id ")
            sb.Append(" and iob.filter_nm = io_bs.filter_nm ")
            sb.Append(" and iob.field_nm = io_bs.field_nm ")
            sb.Append(" and iob.io_kbn = io_bs.io_kbn ")
            sb.Append(")")
            sb.Append(" where ")
            sb.Append(" 1 = 1 ")
            sb.Append(" and iob.com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            sb.Append(" and iob.com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            sb.Append(" and iob.login_user_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            sb.Append(" and iob.login_group_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            If Not String.IsNullOrEmpty(filter_nm) Then
                sb.Append(" and iob.filter_nm = " & SqlHelper.GetSqlCharForString(filter_nm))
            End If

            If Not String.IsNullOrEmpty(io_kbn) Then
                sb.Append(" and iob.io_kbn = " & SqlHelper.GetSqlCharForString(io_kbn))
            End If
            sb.Append(") as IO_B on (")
            sb.Append(" io_b.field_nm = io_dbs.field_nm")
            sb.Append(" and io_b.io_kbn = io_dbs.io_kbn")
            sb.Append(")")
            sb.Append(" where ")
            sb.Append(" 1 = 1")
            ' io_kbn is also applied to the definitions. The io_kbn filter inside the derived
            ' table alone would still leave definitions of other io_kbn values in the result with
            ' null settings.
            If Not String.IsNullOrEmpty(io_kbn) Then
                sb.Append(" and IO_DBS.io_kbn = " & SqlHelper.GetSqlCharForString(io_kbn))
            End If

            ' data_ptn filters definitions by filter_sbt; an empty value returns definitions of
            ' every filter_sbt.
            If Not String.IsNullOrEmpty(data_ptn) Then
                sb.AppendLine(" and IO_DBS.filter_sbt = " & SqlHelper.GetSqlCharForString(data_ptn))
            End If

            '2020/10/12 オレンジTABLE対応でパフォーマンス対応
            sb.AppendLine(" ORDER BY IO_DBS.ORDER_NO")

            Try
                prepared_query = DataAccess.GetInstance.CreatePreparedQuery(sb.ToString)
                prepared_query.Fill(tmp_dt)
            Catch exp As Exception
                Throw exp
            Finally
                If Not prepared_query Is Nothing Then
                    prepared_query.Dispose()
                End If
            End Try
            Return tmp_dt
        End Function
        '-----------------------------------2020/05/20 印機能改造 end

        Public Shared Function SelectInOutBTblMaxPos(ByVal filter_nm As String, _
                                               ByVal data_ptn As String, _
                                               ByVal ioKubun As String) As DataTable
            ' Returns one row with one column, item_pos, holding the largest position among the
            ' current identity's settings. The auxiliary column_seq_no is used where the base
            ' item_pos is null. Under standard aggregate rules, no matching rows still gives one
            ' row, with a null item_pos.
            Dim tmp_dt As New DataTable
            Dim prepared_query As PreparedQuery = Nothing
            Dim sql As New System.Text.StringBuilder

            sql.AppendLine("select")
            ' Uses the same null fallback in each form as SelectInOutBTbl. For example, positions
            ' 3, 0, and null with column_seq_no 7 give a maximum of 7.
            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine("  max(iif(isnull(io_b.item_pos),io_bs.column_seq_no,io_b.item_pos)) as item_pos")
            ElseIf SystemContext.SysInfo.SQLType = 1 Then
                sql.AppendLine("  max(isnull(io_b.item_pos,io_bs.column_seq_no)) as item_pos")
            End If
            sql.AppendLine(" from ")
            ' This parenthesis groups the joined tables; the second closing parenthesis after the
            ' join conditions ends the group.
            sql.AppendLine("(")
            sql.AppendLine(" T070MstStgInpOupBDw as io_b ")
            sql.AppendLine(" left join T070MstStgAuxInpOupBDw as io_bs on (")
            sql.AppendLine(" io_b.com_member_id = io_bs.com_member_id")
            sql.AppendLine(" and io_b.com_pc_id = io_bs.com_pc_id")
            sql.AppendLine(" and io_b.login_user_id = io_bs.login_user_id")
            sql.AppendLine(" and io_b.login_group_id = io_bs.login_group_id")
            sql.AppendLine(" and io_b.filter_nm = io_bs.filter_nm")
            sql.AppendLine(" and io_b.field_nm = io_bs.field_nm")
            sql.AppendLine(" and io_b.io_kbn = io_bs.io_kbn")
            sql.AppendLine("))")
            sql.AppendLine(" where ")
            sql.AppendLine(" 1 = 1")
            sql.AppendLine(" and io_b.com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            sql.AppendLine(" and io_b.com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            sql.AppendLine(" and io_b.login_user_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            sql.AppendLine(" and io_b.login_group_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))

            ' An empty filter_nm takes the maximum over every filter of this identity.
            If filter_nm <> "" Then
                sql.AppendLine(" AND IO_B.filter_nm = " & SqlHelper.GetSqlCharForString(filter_nm))
            End If

            If Not String.IsNullOrEmpty(ioKubun) Then
                sql.AppendLine(" and io_b.io_kbn = " & SqlHelper.GetSqlCharForString(ioKubun))
            End If

            Try
                prepared_query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                prepared_query.Fill(tmp_dt)

            Catch exp As Exception
                Throw exp
            Finally
                'Disposeは、必ず呼ぶようにする（Usingステートメントを書くのと等価）
                If Not prepared_query Is Nothing Then
                    prepared_query.Dispose()
                End If
            End Try
            Return tmp_dt
        End Function
        ''' <summary>
        ''' データ取得
        ''' </summary>
        ''' <param name="filter_nm"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetDataByFilter(ByVal filter_nm As String, ByVal ioKubun As String) As DataTable
            ' Returns every column of the raw settings rows for the current identity and ioKubun,
            ' without joining the definition or auxiliary tables.
            Dim tmp_dt As New DataTable
            Dim prepared_query As PreparedQuery = Nothing
            Dim sql As New System.Text.StringBuilder
            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" *                   ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070MstStgInpOupBDw ")
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))

            If filter_nm <> "" Then
                sql.AppendLine(" AND filter_nm = " & SqlHelper.GetSqlCharForString(filter_nm))

            End If
            ' Unlike the other queries, the io_kbn condition is added even when ioKubun is empty.
            sql.AppendLine(" and io_kbn = " & SqlHelper.GetSqlCharForString(ioKubun))

            Try
                prepared_query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                prepared_query.Fill(tmp_dt)
            Catch exp As Exception
                Throw exp
            Finally
                If Not prepared_query Is Nothing Then
                    prepared_query.Dispose()
                End If
            End Try

            Return tmp_dt
        End Function

        ''' <summary>
        ''' データ更新
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="dt"></param>
        ''' <param name="ioKubun"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function UpdateData(ByVal dAccess As DataAccess, _
                                           ByVal dt As DataTable, _
                                           ByVal ioKubun As String, ByVal argFilterNM As String) As Boolean
            ' Replaces the current identity's rows for argFilterNM. It deletes them through
            ' DeleteData, then inserts one row per DataTable row, all on dAccess. It returns True
            ' once every insert has run, and any failure is rethrown.
            Dim sql As New System.Text.StringBuilder
            Dim prepared_query As PreparedQuery = Nothing
            Dim blnRet As Boolean = False
            Try
                ' The column list comes from the captions of dt, and each row's values are read by
                ' those captions. Every caption must therefore be both a column of dt and a column
                ' of the table.
                Dim columnStr As New System.Text.StringBuilder
                Dim count As Integer = 0
                For Each column As DataColumn In dt.Columns
                    ' IIf puts a comma in front of every caption after the first. For example,
                    ' captions a, b and c give the lines "a", ",b" and ",c".
                    columnStr.AppendLine(IIf(count = 0, "", ",").ToString() & column.Caption)
                    count += 1
                Next

                '該当データを削除
                DeleteData(dAccess, argFilterNM)

                ' Each row becomes its own INSERT in a fresh StringBuilder. The delete above is
                ' limited by identity and argFilterNM only, so saved rows of argFilterNM under
                ' other io_kbn values are removed as well.
                For Each row As DataRow In dt.Rows
                    sql = New System.Text.StringBuilder

                    sql.AppendLine("INSERT INTO T070MstStgInpOupBDw ")
                    sql.AppendLine("( ")
                    sql.AppendLine(columnStr.ToString)
                    sql.AppendLine(") VALUES ( ")
                    ' count restarts so the same comma rule applies inside VALUES, and values
                    ' follow the column list's order.
                    count = 0
                    For Each column As DataColumn In dt.Columns
                        ' Captions are trimmed and lower-cased before comparison, so
                        ' "COM_MEMBER_ID " is recognised. The identity columns and io_kbn take the
                        ' SystemContext values and ioKubun, never the row's own values, so every
                        ' row is saved under the current identity.
                        If (column.Caption.Trim().ToLower().Equals("com_member_id")) Then
                            sql.AppendLine(IIf(count = 0, "", ",").ToString() & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID, False, True))
                        ElseIf (column.Caption.Trim().ToLower().Equals("com_pc_id")) Then
                            sql.AppendLine(IIf(count = 0, "", ",").ToString() & SqlHelper.GetSqlCharForString(SystemContext.ComPcID, False, True))
                        ElseIf (column.Caption.Trim().ToLower().Equals("login_group_id")) Then
                            ' login_group_id passes False as the last argument to
                            ' GetSqlCharForString, where the other identity columns pass True.
                            sql.AppendLine(IIf(count = 0, "", ",").ToString() & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID, False, False))
                        ElseIf (column.Caption.Trim().ToLower().Equals("login_user_id")) Then
                            sql.AppendLine(IIf(count = 0, "", ",").ToString() & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID, False, True))
                        ElseIf (column.Caption.Trim().ToLower().Equals("io_kbn")) Then
                            sql.AppendLine(IIf(count = 0, "", ",").ToString() & SqlHelper.GetSqlCharForString(ioKubun))
                        Else
                            ' Every other column takes the row's value, looked up by caption.
                            sql.AppendLine(IIf(count = 0, "", ",").ToString() & SqlHelper.GetSqlCharForString(row(column.Caption), False, True))
                        End If

                        count += 1
                    Next
                    sql.AppendLine(") ")

                    ' Each insert's query is disposed and cleared as soon as it runs. Finally
                    ' therefore only disposes a query that was left open by an insert that threw.
                    prepared_query = dAccess.CreatePreparedQuery(sql.ToString)
                    prepared_query.ExecuteNoQuery()
                    prepared_query.Dispose()
                    prepared_query = Nothing
                Next

                blnRet = True
            Catch exp As Exception
                Throw exp
            Finally
                If Not prepared_query Is Nothing Then
                    prepared_query.Dispose()
                End If
            End Try
            Return blnRet
        End Function

        ''' <summary>
        ''' データ削除
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="filterNm"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DeleteData(ByVal dAccess As DataAccess, ByVal filterNm As String) As Boolean
            ' Deletes every settings row of the current identity for filterNm, across all io_kbn
            ' values. The filter condition is added even when filterNm is empty. Returns True once
            ' the statement has run; failures are rethrown and the query is disposed in Finally.
            Dim sql As New System.Text.StringBuilder
            Dim prepared_query As PreparedQuery = Nothing
            Dim blnRet As Boolean = False
            Try
                sql = New System.Text.StringBuilder

                sql.AppendLine("DELETE FROM T070MstStgInpOupBDw ")
                sql.AppendLine("WHERE  ")
                sql.AppendLine("com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine("AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
                sql.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
                sql.AppendLine("AND filter_nm =" & SqlHelper.GetSqlCharForString(filterNm))

                prepared_query = dAccess.CreatePreparedQuery(sql.ToString)
                prepared_query.ExecuteNoQuery()

                blnRet = True
            Catch exp As Exception
                Throw exp
            Finally
                If Not prepared_query Is Nothing Then
                    prepared_query.Dispose()
                End If
            End Try
            Return blnRet
        End Function
    End Class
End Namespace

Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection

Namespace Entity
    ''' <summary>
    ''' Holds one T070DpcPlnTrxBDw row in m_Detail and offers shared queries that return rows as
    ''' DataTables, plus instance and shared commands that insert or update rows by building SQL
    ''' text with literal values.
    ''' </summary>
    Public Class T070DpcPlnTrxBDw

        '========================================================================================
        '　変数定義
        '========================================================================================
        Public m_Detail As DetailRow

        '明細行
        Public Structure DetailRow
#Region " プロパティ "
            ''' <summary>
            ''' The first six fields, com_member_id through meisai_no, form the row key.
            ''' UpdateDetailData and UpdateDetailData_Kingaku match on exactly these six, and
            ''' GetT070DpcPlnTrxBDwData joins them into primary_key. Every field is a String,
            ''' including the ones written through GetSqlCharForNumber, so numeric values travel as
            ''' text until SqlHelper formats them.
            ''' </summary>
            Public com_member_id As String
            Public com_pc_id As String
            Public login_group_id As String
            Public login_user_id As String
            Public kanri_no As String
            Public meisai_no As String
            ''' <summary>
            ''' syuyaku_kanri_no is the first of the 23 non-key fields, which are the ones
            ''' PlnTrxBDwColumns lists, in the same order.
            ''' </summary>
            Public syuyaku_kanri_no As String
            Public shohin_cd As String
            Public shohin_nm As String
            Public shohin_suryo As String
            Public shohin_jyuryo As String
            Public shohin_tanka As String
            Public shohin_kingaku As String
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
            Public torikomi_syori_kbn As String
            ''' <summary>
            ''' CopyModel carries toroku_ymd and koshin_ymd over, but InsertDetailData and
            ''' UpdateDetailData ignore the values held here and write ConvertSqlDate() instead.
            ''' </summary>
            Public toroku_ymd As String
            Public koshin_ymd As String
            Public koshin_login_group_id As String
            Public koshin_login_user_id As String
            ''' <summary>
            ''' tax_rate_kbn is the last column in every column list and SQL statement in this
            ''' class. GetT070DpcPlnTrxBDwData_Disp returns it right-trimmed.
            ''' </summary>
            Public tax_rate_kbn As String

#End Region
        End Structure

#Region " プロパティ "
        ''' <summary>
        ''' Each Get builds a fresh list, so a caller can add or remove names without affecting
        ''' later callers.
        ''' </summary>
        Public Shared ReadOnly Property PlnTrxBDwColumns() As List(Of String)
            Get
                Return GetPlnTrxBDwColumns()
            End Get
        End Property

        ''' <summary>
        ''' Lists the 23 non-key columns in table order and leaves out the six key columns
        ''' (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no), which
        ''' are the columns UpdateDetailData matches on rather than sets.
        ''' </summary>
        Private Shared Function GetPlnTrxBDwColumns() As List(Of String)
            Dim columns As New List(Of String)
            columns.Add("syuyaku_kanri_no")
            columns.Add("shohin_cd")
            columns.Add("shohin_nm")
            columns.Add("shohin_suryo")
            columns.Add("shohin_jyuryo")
            columns.Add("shohin_tanka")
            columns.Add("shohin_kingaku")
            columns.Add("shohin_biko01")
            columns.Add("shohin_biko02")
            columns.Add("shohin_biko03")
            columns.Add("shohin_biko04")
            columns.Add("shohin_biko05")
            columns.Add("shohin_biko06")
            columns.Add("shohin_biko07")
            columns.Add("shohin_biko08")
            columns.Add("shohin_biko09")
            columns.Add("shohin_biko10")
            columns.Add("torikomi_syori_kbn")
            columns.Add("toroku_ymd")
            columns.Add("koshin_ymd")
            columns.Add("koshin_login_group_id")
            columns.Add("koshin_login_user_id")
            columns.Add("tax_rate_kbn")
            Return columns
        End Function
#End Region

        ''' <summary>
        ''' DetailRow is a structure, so all its String fields start as Nothing. No method in this
        ''' class reads m_Detail; the insert and update methods take their row as an argument
        ''' instead.
        ''' </summary>
        Public Sub New()
            Me.m_Detail = New DetailRow
        End Sub

        ''' <summary>
        ''' Selects all 29 columns of T070DpcPlnTrxBDw and adds a computed primary_key column.
        ''' argFrom and argWhere are pasted into the SQL as raw text, so each must be a valid SQL
        ''' fragment.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxBDwData(ByVal dAccess As DataAccess, ByVal argWhere As String, ByVal argFrom As String) As DataTable
            Dim dt As New DataTable
            Dim psq As PreparedQuery = Nothing
            Dim sql As New StringBuilder
            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" T070DpcPlnTrxBDw.com_member_id                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.com_pc_id                     ")
            sql.AppendLine(",T070DpcPlnTrxBDw.login_group_id                ")
            sql.AppendLine(",T070DpcPlnTrxBDw.login_user_id                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.kanri_no                      ")
            sql.AppendLine(",T070DpcPlnTrxBDw.meisai_no                     ")
            sql.AppendLine(",T070DpcPlnTrxBDw.syuyaku_kanri_no              ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_cd                     ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_nm                     ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_suryo                  ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_jyuryo                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_tanka                  ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_kingaku                ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko01                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko02                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko03                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko04                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko05                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko06                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko07                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko08                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko09                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.shohin_biko10                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.torikomi_syori_kbn            ")
            sql.AppendLine(",T070DpcPlnTrxBDw.toroku_ymd                    ")
            sql.AppendLine(",T070DpcPlnTrxBDw.koshin_ymd                    ")
            sql.AppendLine(",T070DpcPlnTrxBDw.koshin_login_group_id         ")
            sql.AppendLine(",T070DpcPlnTrxBDw.koshin_login_user_id          ")
            sql.AppendLine(",T070DpcPlnTrxBDw.tax_rate_kbn                  ")
            ' argFrom follows the table name directly, so it can add joins or comma-separated
            ' tables; an empty string leaves a plain single-table FROM.
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070DpcPlnTrxBDw  ")
            sql.AppendLine(argFrom)
            ' The fixed 1=1 lets argWhere be empty or a series of clauses that each start with
            ' AND, for example " AND kanri_no = 'K1'".
            sql.AppendLine(" WHERE               ")
            sql.AppendLine(" 1=1                 ")
            sql.AppendLine(argWhere)
            Try
                psq = dAccess.CreatePreparedQuery(sql.ToString)
                ' The primary_key column is added only when at least one row comes back, so an
                ' empty result table has no primary_key column.
                If psq.Fill(dt) > 0 Then
                    'プライマリーキーの設定
                    dt.Columns.Add("primary_key")
                    ' Builds primary_key by concatenating the six key columns with no separator.
                    ' For example, com_member_id "M", com_pc_id "P", login_group_id "G",
                    ' login_user_id "U", kanri_no "K" and meisai_no 3 give "MPGUK3" followed by
                    ' eight spaces.
                    For Each dr As DataRow In dt.Rows
                        dr("primary_key") = dr("com_member_id").ToString()
                        dr("primary_key") += dr("com_pc_id").ToString()
                        dr("primary_key") += dr("login_group_id").ToString()
                        dr("primary_key") += dr("login_user_id").ToString()
                        dr("primary_key") += dr("kanri_no").ToString()
                        ' Only meisai_no is padded, on the right, to width 9, so its text fills a
                        ' fixed-width tail at the end of the key. Values longer than 9 characters
                        ' are kept whole, not cut.
                        dr("primary_key") += dr("meisai_no").ToString().PadRight(9)
                    Next
                End If
            Catch ex As Exception
                ' Any failure from the query or the key loop goes back to the caller. The Finally
                ' block still disposes the query first.
                Throw ex
            Finally
                ' psq is still Nothing if CreatePreparedQuery itself threw, which is why it is
                ' checked before Dispose.
                If psq IsNot Nothing Then
                    psq.Dispose()
                End If
            End Try
            Return dt
        End Function

        ''' <summary>
        ''' Returns one row per distinct (com_member_id, com_pc_id, login_group_id, login_user_id,
        ''' kanri_no) among T070DpcPlnTrxBDw rows with meisai_no of 1 or less that have matching
        ''' T070DpcPlnTrxHer_1/_2/_3 rows. The result has no meisai_no column, so its rows cannot be
        ''' passed to UpdateDetailData_Kingaku.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxBDwData_Disp(ByVal dAccess As DataAccess, ByVal argWhere As String) As DataTable
            Dim dt As New DataTable
            Dim psq As PreparedQuery = Nothing
            Dim sql As New StringBuilder
            sql.AppendLine(" SELECT ")
            sql.AppendLine(" T070DpcPlnTrxBDw.com_member_id                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.com_pc_id                     ")
            sql.AppendLine(",T070DpcPlnTrxBDw.login_group_id                ")
            sql.AppendLine(",T070DpcPlnTrxBDw.login_user_id                 ")
            sql.AppendLine(",T070DpcPlnTrxBDw.kanri_no                      ")
            ' The two branches write the same null-to-empty rule in two SQL dialects, chosen by
            ' SystemContext.SysInfo.SQLType. Value 1 uses the two-argument ISNULL, and every other
            ' value uses IIF with a one-argument ISNULL test. A new column added to one branch
            ' must also be added to the other.
            If SystemContext.SysInfo.SQLType = 1 Then
                sql.AppendLine(",ISNULL(T070DpcPlnTrxBDw.shohin_cd,'') as shohin_cd                                 ")
                sql.AppendLine(",ISNULL(T070DpcPlnTrxBDw.shohin_nm,'') as shohin_nm                                 ")
                sql.AppendLine(",ISNULL(T070DpcPlnTrxBDw.shohin_suryo,'') as shohin_suryo                                 ")
                sql.AppendLine(",ISNULL(RTRIM(T070DpcPlnTrxBDw.tax_rate_kbn),'') as tax_rate_kbn                                 ")
            Else
                ' Same four columns and aliases as the SQLType = 1 branch, so the DataTable has
                ' the same shape whichever branch runs.
                sql.AppendLine(",IIF(ISNULL(T070DpcPlnTrxBDw.shohin_cd),'',T070DpcPlnTrxBDw.shohin_cd) AS shohin_cd ")
                sql.AppendLine(",IIF(ISNULL(T070DpcPlnTrxBDw.shohin_nm),'',T070DpcPlnTrxBDw.shohin_nm) AS shohin_nm ")
                sql.AppendLine(",IIF(ISNULL(T070DpcPlnTrxBDw.shohin_suryo),'',T070DpcPlnTrxBDw.shohin_suryo) AS shohin_suryo ")
                ' tax_rate_kbn is right-trimmed in both branches, so trailing spaces in the stored
                ' value are dropped.
                sql.AppendLine(",IIF(ISNULL(T070DpcPlnTrxBDw.tax_rate_kbn),'',rtrim(T070DpcPlnTrxBDw.tax_rate_kbn)) AS tax_rate_kbn ")
            End If
            ' The four tables are listed with commas and joined only by the WHERE conditions
            ' below. Removing any of those conditions turns the query into a cross product.
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070DpcPlnTrxHer_1  ")
            sql.AppendLine(",T070DpcPlnTrxHer_2  ")
            sql.AppendLine(",T070DpcPlnTrxHer_3  ")
            sql.AppendLine(",T070DpcPlnTrxBDw    ")
            sql.AppendLine(" WHERE               ")
            sql.AppendLine(" 1=1                 ")
            ' Her_1 is matched to Her_2 and to Her_3 on seven columns, including meisai_no and
            ' meisai_eda_no.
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
            ' T070DpcPlnTrxBDw is matched to Her_1 on only five key columns, not meisai_no. Each
            ' qualifying detail row therefore repeats once for every matching Her_1/Her_2/Her_3
            ' combination under the same kanri_no, and the loop below removes those repeats.
            sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxBDw.com_member_id ")
            sql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxBDw.com_pc_id ")
            sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxBDw.login_group_id ")
            sql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxBDw.login_user_id ")
            sql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxBDw.kanri_no ")
            ' Only rows with meisai_no of 1 or less are kept. If both meisai_no 0 and 1 exist for
            ' a key, both reach the duplicate removal below.
            sql.AppendLine(" AND T070DpcPlnTrxBDw.meisai_no <=1   ")
            ' argWhere is appended after the join conditions, so it must begin with AND and may
            ' refer to any of the four tables.
            sql.AppendLine(argWhere)
            ' Sorting on the five key columns puts rows with equal keys next to each other, which
            ' the duplicate check in the loop depends on. Rows that share a key come back in no
            ' defined order, so which of them is kept depends on the database.
            sql.AppendLine(" ORDER BY  ")
            sql.AppendLine(" T070DpcPlnTrxBDw.com_member_id  ")
            sql.AppendLine(",T070DpcPlnTrxBDw.com_pc_id      ")
            sql.AppendLine(",T070DpcPlnTrxBDw.login_group_id ")
            sql.AppendLine(",T070DpcPlnTrxBDw.login_user_id  ")
            sql.AppendLine(",T070DpcPlnTrxBDw.kanri_no       ")
            Try
                psq = dAccess.CreatePreparedQuery(sql.ToString)
                ' Duplicate removal runs only when rows came back. An empty result is returned
                ' without the primary_key and flg columns.
                If psq.Fill(dt) > 0 Then
                    ' Content holds the previous row's primary_key so that each row can be
                    ' compared with the one before it.
                    Dim Content As String = ""
                    dt.Columns.Add("primary_key")
                    dt.Columns.Add("flg")
                    ' primary_key here joins the five columns of the ORDER BY and does not include
                    ' meisai_no, unlike GetT070DpcPlnTrxBDwData. Rows that differ only in
                    ' meisai_no therefore count as duplicates.
                    For Each dr As DataRow In dt.Rows
                        dr("flg") = "0"
                        dr("primary_key") = dr("com_member_id").ToString()
                        dr("primary_key") += dr("com_pc_id").ToString()
                        dr("primary_key") += dr("login_group_id").ToString()
                        dr("primary_key") += dr("login_user_id").ToString()
                        dr("primary_key") += dr("kanri_no").ToString()
                        ' A row whose key equals the previous row's key gets flg "1". For keys
                        ' arriving as X, X, Y, the flags are 0, 1, 0, and two rows survive.
                        If Content.Equals(dr("primary_key").ToString()) Then
                            dr("flg") = "1"
                        End If
                        Content = dr("primary_key").ToString()
                    Next
                    ' Keeps only the flg "0" rows and re-sorts them by the concatenated
                    ' primary_key string, which can differ from the SQL column-by-column order.
                    Dim dv As New DataView(dt, "flg = '0'", "primary_key", DataViewRowState.CurrentRows)
                    ' ToTable returns a new table that still contains the helper columns
                    ' primary_key and flg, the second being "0" on every row.
                    dt = dv.ToTable()
                End If
            Catch ex As Exception
                Throw ex
            Finally
                If psq IsNot Nothing Then
                    psq.Dispose()
                End If
            End Try
            Return dt
        End Function

        ''' <summary>
        ''' Inserts the given DetailRow as one new row. It uses only the detail argument, not
        ''' m_Detail. Values are embedded as literals by SqlHelper, and any failure is passed back
        ''' to the caller after the query is disposed.
        ''' </summary>
        Public Sub InsertDetailData(ByVal dAccess As DataAccess, ByVal detail As DetailRow)

            Dim sql As New StringBuilder
            Dim psq As PreparedQuery = Nothing
            Dim result As Integer = 0

            Try
                sql = New StringBuilder()

                ' The 29 column names here must stay in the same order as the 29 values after
                ' VALUES. If one is added or moved without the other, values land in the wrong
                ' columns.
                sql.AppendLine("INSERT INTO T070DpcPlnTrxBDw ")
                sql.AppendLine("(")
                sql.AppendLine("com_member_id         ")
                sql.AppendLine(",com_pc_id             ")
                sql.AppendLine(",login_group_id        ")
                sql.AppendLine(",login_user_id         ")
                sql.AppendLine(",kanri_no              ")
                sql.AppendLine(",meisai_no             ")
                sql.AppendLine(",syuyaku_kanri_no      ")
                sql.AppendLine(",shohin_cd             ")
                sql.AppendLine(",shohin_nm             ")
                sql.AppendLine(",shohin_suryo          ")
                sql.AppendLine(",shohin_jyuryo         ")
                sql.AppendLine(",shohin_tanka          ")
                sql.AppendLine(",shohin_kingaku        ")
                sql.AppendLine(",shohin_biko01         ")
                sql.AppendLine(",shohin_biko02         ")
                sql.AppendLine(",shohin_biko03         ")
                sql.AppendLine(",shohin_biko04         ")
                sql.AppendLine(",shohin_biko05         ")
                sql.AppendLine(",shohin_biko06         ")
                sql.AppendLine(",shohin_biko07         ")
                sql.AppendLine(",shohin_biko08         ")
                sql.AppendLine(",shohin_biko09         ")
                sql.AppendLine(",shohin_biko10         ")
                sql.AppendLine(",torikomi_syori_kbn    ")
                sql.AppendLine(",toroku_ymd            ")
                sql.AppendLine(",koshin_ymd            ")
                sql.AppendLine(",koshin_login_group_id ")
                sql.AppendLine(",koshin_login_user_id  ")
                sql.AppendLine(",tax_rate_kbn          ")
                sql.AppendLine(")VALUES(")
                ' The five string key fields use the single-argument GetSqlCharForString, while
                ' the non-key strings below pass False, True. The key fields therefore get
                ' whatever default formatting that overload applies.
                sql.AppendLine(SqlHelper.GetSqlCharForString(detail.com_member_id))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.com_pc_id))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.login_group_id))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.login_user_id))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.kanri_no))
                ' meisai_no, the quantity and amount fields go through GetSqlCharForNumber, so
                ' they are written as numeric literals, not quoted text.
                sql.AppendLine("," + SqlHelper.GetSqlCharForNumber(detail.meisai_no))
                ' syuyaku_kanri_no and the other non-key strings are formatted with the False,
                ' True arguments, the same form UpdateDetailData uses when setting them.
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.syuyaku_kanri_no, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_cd, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_nm, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForNumber(detail.shohin_suryo))
                sql.AppendLine("," + SqlHelper.GetSqlCharForNumber(detail.shohin_jyuryo))
                sql.AppendLine("," + SqlHelper.GetSqlCharForNumber(detail.shohin_tanka))
                sql.AppendLine("," + SqlHelper.GetSqlCharForNumber(detail.shohin_kingaku))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko01, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko02, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko03, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko04, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko05, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko06, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko07, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko08, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko09, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.shohin_biko10, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.torikomi_syori_kbn, False, True))
                ' toroku_ymd and koshin_ymd both take ConvertSqlDate(), so a new row starts with
                ' both date columns set to the same value. Whatever the caller put in
                ' detail.toroku_ymd or detail.koshin_ymd is ignored.
                sql.AppendLine("," + SqlHelper.ConvertSqlDate() + " ")
                sql.AppendLine("," + SqlHelper.ConvertSqlDate() + " ")
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.koshin_login_group_id, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.koshin_login_user_id, False, True))
                sql.AppendLine("," + SqlHelper.GetSqlCharForString(detail.tax_rate_kbn, False, True))
                sql.AppendLine(")")

                ' The complete INSERT text goes to CreatePreparedQuery with no parameters, because
                ' every value is already inlined.
                psq = dAccess.CreatePreparedQuery(sql.ToString)
                psq.ExecuteNoQuery()

            Catch ex As Exception
                Throw ex
            Finally
                If psq IsNot Nothing Then
                    psq.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Overwrites the non-key columns of the single row identified by the six key fields of
        ''' detail. toroku_ymd is not in the SET list, so it keeps its stored value. If no row
        ''' matches, the statement changes nothing and no error is raised here.
        ''' </summary>
        Public Sub UpdateDetailData(ByVal dAccess As DataAccess, ByVal detail As DetailRow)
            Dim sql As New StringBuilder
            Dim psq As PreparedQuery = Nothing
            Dim result As Integer = 0
            Try
                sql = New StringBuilder

                ' The SET list has 22 of the 23 columns from PlnTrxBDwColumns, leaving out
                ' toroku_ymd. Its order matches InsertDetailData, so a new column should be added
                ' in both places.
                sql.AppendLine("UPDATE T070DpcPlnTrxBDw SET")
                sql.AppendLine("syuyaku_kanri_no	   =" + SqlHelper.GetSqlCharForString(detail.syuyaku_kanri_no, False, True))
                sql.AppendLine(",shohin_cd				=" + SqlHelper.GetSqlCharForString(detail.shohin_cd, False, True))
                sql.AppendLine(",shohin_nm				=" + SqlHelper.GetSqlCharForString(detail.shohin_nm, False, True))
                sql.AppendLine(",shohin_suryo			=" + SqlHelper.GetSqlCharForNumber(detail.shohin_suryo))
                sql.AppendLine(",shohin_jyuryo			=" + SqlHelper.GetSqlCharForNumber(detail.shohin_jyuryo))
                sql.AppendLine(",shohin_tanka			=" + SqlHelper.GetSqlCharForNumber(detail.shohin_tanka))
                sql.AppendLine(",shohin_kingaku		=" + SqlHelper.GetSqlCharForNumber(detail.shohin_kingaku))
                sql.AppendLine(",shohin_biko01			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko01, False, True))
                sql.AppendLine(",shohin_biko02			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko02, False, True))
                sql.AppendLine(",shohin_biko03			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko03, False, True))
                sql.AppendLine(",shohin_biko04			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko04, False, True))
                sql.AppendLine(",shohin_biko05			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko05, False, True))
                sql.AppendLine(",shohin_biko06			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko06, False, True))
                sql.AppendLine(",shohin_biko07			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko07, False, True))
                sql.AppendLine(",shohin_biko08			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko08, False, True))
                sql.AppendLine(",shohin_biko09			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko09, False, True))
                sql.AppendLine(",shohin_biko10			=" + SqlHelper.GetSqlCharForString(detail.shohin_biko10, False, True))
                sql.AppendLine(",torikomi_syori_kbn	=" + SqlHelper.GetSqlCharForString(detail.torikomi_syori_kbn, False, True))
                ' koshin_ymd is set from ConvertSqlDate() at update time rather than from
                ' detail.koshin_ymd.
                sql.AppendLine(",koshin_ymd			=" + SqlHelper.ConvertSqlDate() + " ")
                sql.AppendLine(",koshin_login_group_id =" + SqlHelper.GetSqlCharForString(detail.koshin_login_group_id, False, True))
                sql.AppendLine(",koshin_login_user_id	=" + SqlHelper.GetSqlCharForString(detail.koshin_login_user_id, False, True))
                sql.AppendLine(",tax_rate_kbn	        =" + SqlHelper.GetSqlCharForString(detail.tax_rate_kbn, False, True))

                ' The WHERE clause uses all six key columns. Here the string keys are formatted
                ' with False, True, unlike the single-argument form InsertDetailData uses for the
                ' same keys.
                sql.AppendLine("WHERE 1=1")
                sql.AppendLine("AND com_member_id	=" + SqlHelper.GetSqlCharForString(detail.com_member_id, False, True))
                sql.AppendLine("AND com_pc_id		=" + SqlHelper.GetSqlCharForString(detail.com_pc_id, False, True))
                sql.AppendLine("AND login_group_id =" + SqlHelper.GetSqlCharForString(detail.login_group_id, False, True))
                sql.AppendLine("AND login_user_id	=" + SqlHelper.GetSqlCharForString(detail.login_user_id, False, True))
                sql.AppendLine("AND kanri_no		=" + SqlHelper.GetSqlCharForString(detail.kanri_no, False, True))
                ' meisai_no is compared as a number, matching how InsertDetailData wrote it.
                sql.AppendLine("AND meisai_no		=" + SqlHelper.GetSqlCharForNumber(detail.meisai_no))

                psq = dAccess.CreatePreparedQuery(sql.ToString)
                psq.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                If psq IsNot Nothing Then
                    psq.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Returns a new DetailRow with each of the 29 fields assigned from SourceModel. DetailRow
        ''' is a structure of immutable strings, so the result shares no changeable state with the
        ''' source.
        ''' </summary>
        Public Function CopyModel(ByVal SourceModel As DetailRow) As DetailRow

            Return New DetailRow With _
                    {
            .com_member_id = SourceModel.com_member_id,
            .com_pc_id = SourceModel.com_pc_id,
            .login_group_id = SourceModel.login_group_id,
            .login_user_id = SourceModel.login_user_id,
            .kanri_no = SourceModel.kanri_no,
            .meisai_no = SourceModel.meisai_no,
            .syuyaku_kanri_no = SourceModel.syuyaku_kanri_no,
            .shohin_cd = SourceModel.shohin_cd,
            .shohin_nm = SourceModel.shohin_nm,
            .shohin_suryo = SourceModel.shohin_suryo,
            .shohin_jyuryo = SourceModel.shohin_jyuryo,
            .shohin_tanka = SourceModel.shohin_tanka,
            .shohin_kingaku = SourceModel.shohin_kingaku,
            .shohin_biko01 = SourceModel.shohin_biko01,
            .shohin_biko02 = SourceModel.shohin_biko02,
            .shohin_biko03 = SourceModel.shohin_biko03,
            .shohin_biko04 = SourceModel.shohin_biko04,
            .shohin_biko05 = SourceModel.shohin_biko05,
            .shohin_biko06 = SourceModel.shohin_biko06,
            .shohin_biko07 = SourceModel.shohin_biko07,
            .shohin_biko08 = SourceModel.shohin_biko08,
            .shohin_biko09 = SourceModel.shohin_biko09,
            .shohin_biko10 = SourceModel.shohin_biko10,
            .torikomi_syori_kbn = SourceModel.torikomi_syori_kbn,
            .toroku_ymd = SourceModel.toroku_ymd,
            .koshin_ymd = SourceModel.koshin_ymd,
            .koshin_login_group_id = SourceModel.koshin_login_group_id,
            .koshin_login_user_id = SourceModel.koshin_login_user_id,
                    .tax_rate_kbn = SourceModel.tax_rate_kbn}

        End Function

        ''' <summary>
        ''' Sets only shohin_kingaku on the one row whose six key columns match drDetail. drDetail
        ''' must contain com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no and
        ''' meisai_no, as rows from GetT070DpcPlnTrxBDwData do. Otherwise reading the missing column
        ''' throws before any SQL runs.
        ''' </summary>
        Public Shared Sub UpdateDetailData_Kingaku(ByVal dAccess As DataAccess, ByVal shohin_kingaku As Decimal, ByVal drDetail As DataRow)
            Dim sql As New StringBuilder
            Dim psq As PreparedQuery = Nothing
            Dim result As Integer = 0
            Try
                sql = New StringBuilder

                sql.AppendLine("UPDATE T070DpcPlnTrxBDw SET")
                ' The Decimal goes through GetSqlCharForNumber, so it is written as a numeric
                ' literal, not quoted text.
                sql.AppendLine("shohin_kingaku		=" + SqlHelper.GetSqlCharForNumber(shohin_kingaku))

                sql.AppendLine("WHERE 1=1")
                ' Key values are read straight from the DataRow as Object and formatted with the
                ' single-argument GetSqlCharForString.
                sql.AppendLine("AND com_member_id	=" + SqlHelper.GetSqlCharForString(drDetail("com_member_id")))
                sql.AppendLine("AND com_pc_id		=" + SqlHelper.GetSqlCharForString(drDetail("com_pc_id")))
                sql.AppendLine("AND login_group_id =" + SqlHelper.GetSqlCharForString(drDetail("login_group_id")))
                sql.AppendLine("AND login_user_id	=" + SqlHelper.GetSqlCharForString(drDetail("login_user_id")))
                sql.AppendLine("AND kanri_no		=" + SqlHelper.GetSqlCharForString(drDetail("kanri_no")))
                ' meisai_no is compared as a number, like the key matching in UpdateDetailData, so
                ' only the single detail line with that meisai_no is changed.
                sql.AppendLine("AND meisai_no		=" + SqlHelper.GetSqlCharForNumber(drDetail("meisai_no")))

                psq = dAccess.CreatePreparedQuery(sql.ToString)
                psq.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                If psq IsNot Nothing Then
                    psq.Dispose()
                End If
            End Try
        End Sub

    End Class
End Namespace

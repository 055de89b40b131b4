' Reads and rewrites rows of the T070MstStgInpOupHer table for the member, PC, login group and
' login user held in SystemContext, and builds a joined field-settings table on top of it. Each
' query is built as SQL text with values quoted by SqlHelper.GetSqlCharForString and run through a
' PreparedQuery that a Finally block disposes; any exception is rethrown to the caller. The read
' methods use the shared DataAccess.GetInstance(), while UpdateData and DeleteData take a
' caller-supplied DataAccess, so the delete and the inserts that follow it run on the connection
' the caller controls. UpdateData calls DeleteData first, so saving a setting replaces every row
' stored under its data_nm for the current session.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports C1.Win.C1TrueDBGrid

Namespace Entity

    Public Class T070MstStgInpOupHer

#Region "Insertテーブル取得"

        ''' <summary>
        ''' 入出力データ設定ヘッダの取得
        ''' </summary>
        ''' <param name="inpOupKbn"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetMstStgInpOupHerData(ByVal inpOupKbn As String) As DataTable
            ' Passing an empty string makes the two-argument overload skip the data_ptn condition,
            ' so every pattern for the given io_kbn is returned.
            Return GetMstStgInpOupHerData(inpOupKbn, "")
        End Function

        ''' <summary>
        ''' Returns the header rows for one io_kbn, optionally narrowed to one data_ptn, limited to
        ''' the current member/PC/group/user and sorted by display_seq and then data_nm. An empty
        ''' dataPtn means no pattern filter. dataPtn must not be Nothing, because Equals is called
        ''' on it.
        ''' </summary>
        Public Shared Function GetMstStgInpOupHerData(ByVal inpOupKbn As String, ByVal dataPtn As String) As DataTable
            Dim dt As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sqlTxt As StringBuilder = New StringBuilder()

            'SQL
            sqlTxt.AppendLine(" SELECT               ")
            sqlTxt.AppendLine(" com_member_id        ")
            sqlTxt.AppendLine(" ,com_pc_id           ")
            sqlTxt.AppendLine(" ,login_group_id      ")
            sqlTxt.AppendLine(" ,login_user_id       ")
            sqlTxt.AppendLine(" ,data_nm             ")
            sqlTxt.AppendLine(" ,io_kbn              ")
            sqlTxt.AppendLine(" ,display_seq         ")
            sqlTxt.AppendLine("  ,filter_sbt         ")

            '接続先DB別のSQLを構成
            If SystemContext.SysInfo.SQLType <> 1 Then  'SQL Server以外
                sqlTxt.AppendLine(" ,IIF(filter_sbt='1','簡易編集',IIF(filter_sbt='2','詳細編集','')) AS filter_sbt_nm  ")
            Else
                sqlTxt.AppendLine(" ,CASE filter_sbt WHEN '1' THEN '簡易編集' WHEN '2' THEN '詳細編集' ELSE '' END AS filter_sbt_nm ")
            End If

            sqlTxt.AppendLine(" ,data_ptn            ")
            sqlTxt.AppendLine(" ,data_form           ")
            sqlTxt.AppendLine(" ,header_umu          ")
            sqlTxt.AppendLine(" ,colheader_line_cnt  ")
            sqlTxt.AppendLine(" ,kaigyo_kbn          ")
            sqlTxt.AppendLine(" ,kugiri_kbn          ")
            sqlTxt.AppendLine(" ,custom_separator    ")
            sqlTxt.AppendLine(" ,kakomi_kbn          ")
            sqlTxt.AppendLine(" ,number_boxed_kbn    ")
            sqlTxt.AppendLine(" ,file_path           ")
            sqlTxt.AppendLine(" ,sheet_nm            ")
            sqlTxt.AppendLine(" ,data_type           ")
            sqlTxt.AppendLine(" ,rec_len             ")
            sqlTxt.AppendLine(" ,charset             ")
            sqlTxt.AppendLine(" ,kotei_pos           ")
            sqlTxt.AppendLine(" ,kotei_len           ")
            sqlTxt.AppendLine(" ,kotei_reccnt        ")
            sqlTxt.AppendLine(" ,kotei_itemcnt       ")
            sqlTxt.AppendLine(" ,rech_pos            ")
            sqlTxt.AppendLine(" ,rech_size           ")
            sqlTxt.AppendLine(" ,rech_kbn            ")
            sqlTxt.AppendLine(" ,recb_kbn            ")
            sqlTxt.AppendLine(" ,yuubin_sbt_trs_kbn  ")
            sqlTxt.AppendLine(" ,todokesaki_upd_kbn  ")
            sqlTxt.AppendLine(" ,goirainushi_upd_kbn ")
            sqlTxt.AppendLine(" ,syukasaki_upd_kbn   ")
            sqlTxt.AppendLine(" ,shohin_upd_kbn      ")
            sqlTxt.AppendLine(" ,torikomi_cnd_kbn    ")
            sqlTxt.AppendLine(" ,ins_ymd             ")
            sqlTxt.AppendLine(" ,upd_ymd             ")
            sqlTxt.AppendLine(" ,format_sbt          ")
            sqlTxt.AppendLine("FROM                     ")
            sqlTxt.AppendLine(" T070MstStgInpOupHer     ")
            ' Because of WHERE 1 = 1, every following condition can start with AND, so the
            ' optional data_ptn clause can be added or left out without changing the other lines.
            sqlTxt.AppendLine(" WHERE 1 = 1             ")
            sqlTxt.AppendLine(" AND io_kbn  =" + SqlHelper.GetSqlCharForString(inpOupKbn))
            If Not dataPtn.Equals("") Then
                sqlTxt.AppendLine(" AND data_ptn  =" + SqlHelper.GetSqlCharForString(dataPtn))
            End If

            ' These four context conditions limit the read to the current session's rows. They use
            ' the same key values that DeleteData removes and that UpdateData writes.
            sqlTxt.AppendLine("		AND com_member_id   =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sqlTxt.AppendLine("		AND com_pc_id       =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sqlTxt.AppendLine("		AND login_group_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sqlTxt.AppendLine("		AND login_user_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sqlTxt.AppendLine(" ORDER BY")
            sqlTxt.AppendLine("   display_seq,data_nm")

            Try
                ' Queryオブジェクト生成
                query = DataAccess.GetInstance().CreatePreparedQuery(sqlTxt.ToString())

                'SQL実行と取得したデータをDataTableに設定
                query.Fill(dt)

            Catch ex As Exception
                Throw ex
            Finally
                ' The query is disposed whether Fill succeeded or threw. It is still Nothing if
                ' CreatePreparedQuery itself failed, which is why it is checked first.
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            ' When nothing matches, the caller gets an empty DataTable rather than Nothing.
            Return dt
        End Function

        ''' <summary>
        ''' 指定した入出力データ設定名称のデータ取得
        ''' </summary>
        ''' <param name="dataNm"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetMstStgInpOupHerDataByKey(ByVal dataNm As String) As DataTable
            ' Selects every column for a single data_nm within the current member/PC/group/user
            ' scope. This is the same set of rows that DeleteData would remove for that name. An
            ' unknown name yields an empty table.
            Dim dt As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sqlTxt As StringBuilder = New StringBuilder()

            'SQL
            sqlTxt.AppendLine(" SELECT *                ")
            sqlTxt.AppendLine("FROM                     ")
            sqlTxt.AppendLine(" T070MstStgInpOupHer     ")
            sqlTxt.AppendLine(" WHERE 1 = 1             ")
            sqlTxt.AppendLine(" AND data_nm  =" + SqlHelper.GetSqlCharForString(dataNm))
            sqlTxt.AppendLine("	AND com_member_id   =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sqlTxt.AppendLine("	AND com_pc_id       =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sqlTxt.AppendLine("	AND login_group_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sqlTxt.AppendLine("	AND login_user_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))



            Try
                ' Queryオブジェクト生成
                query = DataAccess.GetInstance().CreatePreparedQuery(sqlTxt.ToString())

                'SQL実行と取得したデータをDataTableに設定
                query.Fill(dt)

            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return dt
        End Function

        ''' <summary>
        ''' 表示順の最大番号を取る処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetMaxDisplaySeq() As Integer
            ' Unlike the other reads, this MAX query has no member/PC/group/user condition, so the
            ' result covers every row in the table, whoever owns it.
            Dim dt As New DataTable
            Dim result As Integer
            Dim query As PreparedQuery = Nothing
            Dim sqlTxt As StringBuilder = New StringBuilder()

            ' result stays 0 unless the query returns a row.
            result = 0
            'SQL
            sqlTxt.AppendLine(" SELECT                  ")
            sqlTxt.AppendLine("  Max(display_seq) AS display_seq  ")
            sqlTxt.AppendLine("FROM                     ")
            sqlTxt.AppendLine(" T070MstStgInpOupHer     ")

            Try
                ' Queryオブジェクト生成
                query = DataAccess.GetInstance().CreatePreparedQuery(sqlTxt.ToString())

                'SQL実行と取得したデータをDataTableに設定
                query.Fill(dt)
                If dt.Rows.Count > 0 Then

                    ' An aggregate query returns one row even when the table is empty, and its
                    ' value is then NULL. Converting that value, NULL included, is left to
                    ' DBHelper.GetInt.
                    result = DBHelper.GetInt(dt.Rows(0).Item("display_seq"))
                End If
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return result
        End Function

#End Region

#Region "Insert T070MstStgInpOupHer"

        ''' <summary>
        ''' nameでfilterオブジェクトの値を更新処理
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="dt"></param>
        ''' <remarks></remarks>
        Public Shared Function UpdateData(ByVal dAccess As DataAccess, ByVal dt As DataTable) As Boolean

            ' Replaces the stored header for one data_nm. It builds the INSERT column list from
            ' the captions of dt's columns, deletes the existing rows under the first row's
            ' data_nm, and then inserts one row per DataRow. Captions are used verbatim as table
            ' column names, so they must match the table. Returns True only after every insert has
            ' run; otherwise the exception propagates.
            Dim query As PreparedQuery = Nothing
            Dim sqlTxt As StringBuilder = New StringBuilder()
            Dim result As Boolean = False
            Try
                'INSERT対象のカラム一覧を作成
                Dim sqlColTxt As StringBuilder = New StringBuilder()
                Dim colIdx As Integer = 0 'カラム順
                ' Example: columns captioned data_nm, io_kbn and display_seq produce the lines
                ' "data_nm", ",io_kbn" and ",display_seq". Only the first has no leading comma,
                ' because colIdx is 0 there.
                For Each col As DataColumn In dt.Columns
                    sqlColTxt.AppendLine(IIf(colIdx = 0, "", ",").ToString + col.Caption)
                    colIdx = colIdx + 1
                Next

                'すべての既存レコードを削除する
                If dt.Rows.Count > 0 Then
                    DeleteData(dAccess, DBHelper.GetString(dt.Rows(0).Item("data_nm")))
                End If
                For Each drs As DataRow In dt.Rows

                    ' A fresh builder for each row keeps each INSERT a single statement.
                    sqlTxt = New StringBuilder()
                    sqlTxt.AppendLine("INSERT INTO T070MstStgInpOupHer ")
                    sqlTxt.AppendLine("( ")
                    sqlTxt.AppendLine(sqlColTxt.ToString())
                    sqlTxt.AppendLine(") VALUES ( ")
                    colIdx = 0 'カラム順
                    ' Values are emitted in the same column order as sqlColTxt, so the column list
                    ' and the VALUES list line up position by position.
                    For Each col As DataColumn In dt.Columns


                        ' Captions are trimmed and lower-cased before comparison, so a caption
                        ' such as "COM_MEMBER_ID" is still treated as a key column. The four key
                        ' columns always take their values from SystemContext, never from the row,
                        ' so the inserted rows belong to the current session whatever dt contains.
                        If (col.Caption.Trim.ToLower.Equals("com_member_id")) Then
                            sqlTxt.AppendLine(IIf(colIdx = 0, "", ",").ToString + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID, False, True))

                        ElseIf (col.Caption.Trim.ToLower.Equals("com_pc_id")) Then
                            sqlTxt.AppendLine(IIf(colIdx = 0, "", ",").ToString + SqlHelper.GetSqlCharForString(SystemContext.ComPcID, False, True))

                        ElseIf (col.Caption.Trim.ToLower.Equals("login_group_id")) Then
                            sqlTxt.AppendLine(IIf(colIdx = 0, "", ",").ToString + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID, False, False))

                        ElseIf (col.Caption.Trim.ToLower.Equals("login_user_id")) Then
                            sqlTxt.AppendLine(IIf(colIdx = 0, "", ",").ToString + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID, False, True))

                        Else
                            ' Every other column takes its value from the current row, looked up
                            ' by caption.
                            sqlTxt.AppendLine(IIf(colIdx = 0, "", ",").ToString + SqlHelper.GetSqlCharForString((drs(col.Caption)), False, True))
                        End If

                        colIdx = colIdx + 1
                    Next
                    sqlTxt.AppendLine(") ")

                    ' Each INSERT gets its own PreparedQuery. It is disposed and set to Nothing
                    ' right after it runs, so the Finally block only disposes a query left open by
                    ' a failure.
                    query = dAccess.CreatePreparedQuery(sqlTxt.ToString())
                    query.ExecuteNoQuery()
                    query.Dispose()
                    query = Nothing
                Next
                result = True
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return result
        End Function


        ''' <summary>
        ''' nameでfilterオブジェクトの値を削除処理
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="filterNm"></param>
        ''' <remarks></remarks>
        Public Shared Function DeleteData(ByVal dAccess As DataAccess, ByVal filterNm As String) As Boolean

            ' Removes every row whose data_nm equals filterNm within the current
            ' member/PC/group/user scope. It runs on the caller's DataAccess, so UpdateData's
            ' delete and inserts share one connection. Matching zero rows is not an error, and
            ' True is returned whenever the statement executes.
            Dim query As PreparedQuery = Nothing
            Dim sqlTxt As StringBuilder = New StringBuilder()
            Dim result As Boolean = False
            Try
                sqlTxt = New StringBuilder()
                sqlTxt.AppendLine("DELETE FROM T070MstStgInpOupHer ")
                sqlTxt.AppendLine("WHERE  ")
                sqlTxt.AppendLine("com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sqlTxt.AppendLine("AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sqlTxt.AppendLine("AND login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
                sqlTxt.AppendLine("AND login_user_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
                sqlTxt.AppendLine("AND data_nm =" + SqlHelper.GetSqlCharForString(filterNm))

                query = dAccess.CreatePreparedQuery(sqlTxt.ToString())
                query.ExecuteNoQuery()
                result = True
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return result
        End Function


#End Region

#Region "設定値　取得テーブル取得"
        ''' <summary>
        ''' 詳細情報設定テーブル取得
        ''' </summary>
        ''' <param name="dataNm">データ名称</param>
        ''' <param name="filterSbt">フィルタ種別</param>
        ''' <param name="ioKubun">入出力区分</param>
        ''' <returns>データテーブル</returns>
        ''' <remarks></remarks>
        Public Shared Function GetMstStgInpOupDetailSet(ByVal dataNm As String, ByVal filterSbt As String, ByVal ioKubun As String) As DataTable
            ' Returns one row per field definition in T070MstDefInpOupDbs (TMD) for the given
            ' filterSbt and ioKubun, sorted by order_no, with the stored settings for dataNm
            ' attached where they exist. TMS is a derived table that joins T070MstStgInpOupBDw
            ' rows (B) to their header rows (H) on the four session keys and B.filter_nm =
            ' H.data_nm, restricted to the current session and ioKubun. SSM supplies field_type
            ' from T070SigStgMst through CODE_NO.
            Dim sqlTxt As StringBuilder = New StringBuilder()            '実行するSQL文一覧
            Dim query As DataAccess = DataAccess.GetInstance()              'クエリー実行オブジェクト
            'SQL生成
            Dim dtDetSet = New DataTable()


            ' DISTINCT collapses identical rows that the two joins can produce when several
            ' setting rows match one field with the same values.
            sqlTxt.AppendLine("	SELECT DISTINCT ")
            sqlTxt.AppendLine("	TMD.field_janm ")
            sqlTxt.AppendLine("	, TMD.field_nm ")
            sqlTxt.AppendLine("	, SSM.CONSTANT01 AS field_type ")
            sqlTxt.AppendLine("	, TMD.field_size_sys ")
            sqlTxt.AppendLine("	, TMS.hd_kbn ")
            sqlTxt.AppendLine("	, TMS.item_pos ")
            sqlTxt.AppendLine("	, TMS.item_len ")
            ' Both branches default format_kbn, header_break, check_not_null and check_repeat to 0
            ' when they are NULL, as happens for a field with no stored setting; format_kbn is
            ' then right-trimmed. SQLType 0 uses IIF with one-argument ISNULL, and any other value
            ' uses two-argument ISNULL.
            If SystemContext.SysInfo.SQLType = 0 Then
                sqlTxt.AppendLine("	, RTRIM(IIF(ISNULL(TMS.format_kbn),0,TMS.format_kbn)) as format_kbn ")
                sqlTxt.AppendLine("	, IIF(ISNULL(TMS.header_break),0,TMS.header_break) AS header_break ")
                sqlTxt.AppendLine("	, IIF(ISNULL(TMS.check_not_null),0,TMS.check_not_null) AS check_not_null ")
                sqlTxt.AppendLine("	, IIF(ISNULL(TMS.check_repeat),0,TMS.check_repeat) AS check_repeat ")
            Else
                sqlTxt.AppendLine("	, RTRIM(ISNULL(TMS.format_kbn,0)) as format_kbn ")
                sqlTxt.AppendLine("	, ISNULL(TMS.header_break, 0) AS header_break ")
                sqlTxt.AppendLine("	, ISNULL(TMS.check_not_null, 0) AS check_not_null ")
                sqlTxt.AppendLine("	, ISNULL(TMS.check_repeat,0) AS check_repeat ")
            End If
            sqlTxt.AppendLine("	, TMS.trim_kbn ")
            sqlTxt.AppendLine("	, TMS.item_fix ")
            sqlTxt.AppendLine("	, TMD.order_no ")
            ' These four columns are empty text in every row; the query itself never fills them.
            sqlTxt.AppendLine("	, '' AS auxinfo ")
            sqlTxt.AppendLine("	, '' AS chk_sel ")
            sqlTxt.AppendLine("	, '' AS set_value ")
            sqlTxt.AppendLine("	, '' AS set_value_val ")
            sqlTxt.AppendLine("	FROM ")
            sqlTxt.AppendLine("	(T070MstDefInpOupDbs AS TMD                 ")
            sqlTxt.AppendLine("	LEFT OUTER JOIN ( 						    ")
            sqlTxt.AppendLine("	SELECT                                      ")
            sqlTxt.AppendLine("	B.hd_kbn                                    ")
            sqlTxt.AppendLine("	,B.item_pos                                 ")
            sqlTxt.AppendLine("	,B.item_len                                 ")
            sqlTxt.AppendLine("	,B.format_kbn                               ")
            sqlTxt.AppendLine("	,B.header_break                           ")
            sqlTxt.AppendLine("	,B.check_not_null                         ")
            sqlTxt.AppendLine("	,B.check_repeat                           ")
            sqlTxt.AppendLine("	,B.trim_kbn                               ")
            sqlTxt.AppendLine("	,B.item_fix                               ")
            sqlTxt.AppendLine("	,B.field_nm                               ")
            sqlTxt.AppendLine("	,H.data_ptn                               ")
            sqlTxt.AppendLine("	,H.data_nm                                ")
            sqlTxt.AppendLine("	FROM T070MstStgInpOupBDw AS B             ")
            sqlTxt.AppendLine("	,T070MstStgInpOupHer AS H                 ")
            sqlTxt.AppendLine("	WHERE                                     ")
            sqlTxt.AppendLine("	H.com_member_id = B.com_member_id         ")
            sqlTxt.AppendLine("	AND H.com_pc_id = B.com_pc_id             ")
            sqlTxt.AppendLine("	AND H.login_group_id = B.login_group_id     ")
            sqlTxt.AppendLine("	AND H.login_user_id = B.login_user_id       ")
            sqlTxt.AppendLine("	AND H.com_member_id   =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sqlTxt.AppendLine("	AND H.com_pc_id       =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sqlTxt.AppendLine("	AND H.login_group_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sqlTxt.AppendLine("	AND H.login_user_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sqlTxt.AppendLine("	AND B.io_kbn = " + SqlHelper.GetSqlCharForString(ioKubun))
            sqlTxt.AppendLine("	AND B.filter_nm = H.data_nm )               ")
            sqlTxt.AppendLine("	AS TMS                                      ")
            ' A setting is matched to a field by field_nm, only when the field's filter_sbt equals
            ' the header's data_ptn, and only for the requested dataNm. Because dataNm is in the
            ' ON clause rather than WHERE, fields with no stored setting still appear, with NULL
            ' setting columns.
            sqlTxt.AppendLine("	ON (TMS.field_nm = TMD.field_nm             ")
            sqlTxt.AppendLine("	AND TMD.filter_sbt = TMS.data_ptn           ")
            sqlTxt.AppendLine("	AND TMS.data_nm = " + SqlHelper.GetSqlCharForString(dataNm) + "))          ")
            sqlTxt.AppendLine("	LEFT OUTER JOIN T070SigStgMst AS SSM  ")
            sqlTxt.AppendLine("	ON (SSM.CODE_NO = TMD.field_type  ")
            sqlTxt.AppendLine("	AND SSM.SYS_CODE_ID = '23')  ")

            'where
            sqlTxt.AppendLine("	WHERE TMD.filter_sbt = " + SqlHelper.GetSqlCharForString(filterSbt))
            ' Only TMD is filtered here, so which fields are returned depends on filterSbt and
            ' ioKubun alone, not on whether dataNm has any stored rows.
            sqlTxt.AppendLine("	AND TMD.io_kbn = " + SqlHelper.GetSqlCharForString(ioKubun))
            'order by
            sqlTxt.AppendLine("	ORDER BY TMD.ORDER_NO ")

            Dim preQuery As PreparedQuery = Nothing
            Try
                'SQL実行オブジェクト生成
                preQuery = query.CreatePreparedQuery(sqlTxt.ToString())
                ' The filled table is returned even when it has no rows.
                preQuery.Fill(dtDetSet)
            Catch ex As Exception
                Throw ex

            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try
            Return dtDetSet


        End Function

#End Region


    End Class


End Namespace

Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports System.Text

Namespace Entity
Public Class T070MstStgAuxInpOupBDw
    ''' <summary>
    ''' Returns the rows saved under one filter name and io_kbn value for the current member, PC,
    ''' user and group, with every value embedded into the SQL text through
    ''' SqlHelper.GetSqlCharForString. No matching rows gives an empty table, not Nothing.
    ''' </summary>
    Public Shared Function GetDataByFilter(ByVal filter_nm As String, ByVal ioKubun As String) As DataTable
        Dim dt As New DataTable
        Dim sql As New StringBuilder
        Dim q As PreparedQuery = Nothing
        sql.AppendLine(" SELECT              ")
        sql.AppendLine(" *                   ")
        sql.AppendLine(" FROM                ")
        sql.AppendLine(" T070MstStgAuxInpOupBDw ")
        ' "1 = 1" lets each following condition begin with AND.
        sql.AppendLine(" WHERE 1 = 1         ")
        sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sql.AppendLine(" AND filter_nm = " & SqlHelper.GetSqlCharForString(filter_nm))
        sql.AppendLine(" and io_kbn = " & SqlHelper.GetSqlCharForString(ioKubun))
        Try
            q = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            q.Fill(dt)
        Catch ex As Exception
            Throw ex
        Finally
            ' Finally disposes the query whether Fill succeeded or threw.
            If q IsNot Nothing Then
                q.Dispose()
            End If
        End Try
        Return dt
    End Function
    ''' <summary>
    ''' Replaces the stored rows for argFilterNM with the rows of dt. It deletes first, then inserts
    ''' one row per DataRow, all through the caller's dAccess. It returns True once every insert has
    ''' run; any failure is rethrown, so a normal return never gives False.
    ''' </summary>
    Public Shared Function UpdateData(ByVal dAccess As DataAccess, ByVal dt As DataTable, ByVal argFilterNM As String) As Boolean
        'init
        Dim sql As New StringBuilder
        Dim q As PreparedQuery = Nothing
        Dim bln As Boolean = False

        Try
            'SqlコンマTextの生成
            Dim idxColumn As Integer = 0
            Dim sqlFieldKomaText As New StringBuilder

            ' Column names come from each column's Caption, not ColumnName. For columns a, b, c
            ' this yields "a", ",b", ",c" on separate lines.
            For Each c As DataColumn In dt.Columns
                sqlFieldKomaText.AppendLine((IIf(idxColumn = 0, "", ",")).ToString + c.Caption)
                idxColumn = idxColumn + 1
            Next

            '削除処理
            Call DeleteData(dAccess, argFilterNM)

            ' DeleteData matches only the context columns and the filter name, not io_kbn, so rows
            ' of every io_kbn under this filter are removed. With an empty dt the delete still
            ' runs and nothing is inserted.
            For Each r As DataRow In dt.Rows

                sql = New StringBuilder
                sql.AppendLine("INSERT INTO T070MstStgAuxInpOupBDw ")
                sql.AppendLine("( ")
                sql.AppendLine(sqlFieldKomaText.ToString)
                sql.AppendLine(") VALUES ( ")

                idxColumn = 0
                ' Values must follow the same column order as the field list, so this loop walks
                ' dt.Columns exactly as the first one did.
                For Each c As DataColumn In dt.Columns
                    ' The four context columns are matched after trimming and lower-casing the
                    ' caption. They always take the SystemContext value, whatever the row holds.
                    ' login_group_id is the only one passed False as the third argument.
                    If c.Caption.Trim.ToLower.Equals("com_member_id") Then
                        sql.AppendLine((IIf(idxColumn = 0, "", ",")).ToString + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID, False, True))
                    ElseIf c.Caption.Trim.ToLower.Equals("com_pc_id") Then
                        sql.AppendLine((IIf(idxColumn = 0, "", ",")).ToString + SqlHelper.GetSqlCharForString(SystemContext.ComPcID, False, True))
                    ElseIf c.Caption.Trim.ToLower.Equals("login_group_id") Then
                        sql.AppendLine((IIf(idxColumn = 0, "", ",")).ToString + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID, False, False))
                    ElseIf c.Caption.Trim.ToLower.Equals("login_user_id") Then
                        sql.AppendLine((IIf(idxColumn = 0, "", ",")).ToString + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID, False, True))
                    Else
                        ' Every other column takes the row's own value, looked up by caption.
                        sql.AppendLine((IIf(idxColumn = 0, "", ",")).ToString + SqlHelper.GetSqlCharForString(r.Item(c.Caption), False, True))
                    End If
                    idxColumn = idxColumn + 1
                Next

                sql.AppendLine(") ")

                'クエリーを実行
                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()
                q.Dispose()
                ' Clearing q after disposing keeps Finally from disposing the same query twice. If
                ' an insert throws mid-loop, Finally disposes the query still open.
                q = Nothing

            Next

            bln = True
        Catch ex As Exception
            Throw ex
        Finally
            If q IsNot Nothing Then
                q.Dispose()
            End If
        End Try
        Return bln
    End Function

    ''' <summary>
    ''' Deletes the rows for the current member, PC, group and user under filterNm. It returns True
    ''' once the statement has run, and errors propagate to the caller.
    ''' </summary>
    Public Shared Function DeleteData(ByVal dAccess As DataAccess, ByVal filterNm As String) As Boolean
        Dim sql As New StringBuilder
        Dim q As PreparedQuery = Nothing
        Dim bln As Boolean = False
        Try
            sql = New StringBuilder
            sql.AppendLine("DELETE FROM T070MstStgAuxInpOupBDw ")
            sql.AppendLine("WHERE  ")
            sql.AppendLine("com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine("AND login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine("AND login_user_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine("AND filter_nm =" + SqlHelper.GetSqlCharForString(filterNm))

            'クエリーを実行
            q = dAccess.CreatePreparedQuery(sql.ToString)
            q.ExecuteNoQuery()
            bln = True
        Catch ex As Exception
            Throw ex
        Finally
            If q IsNot Nothing Then
                q.Dispose()
            End If
        End Try
        Return bln
    End Function
End Class
End Namespace

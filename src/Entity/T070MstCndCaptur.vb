Imports Byd.Logger
Imports System.Text
Imports Byd.Connection


Namespace Entity
    ''' <summary>
    ''' Reads and replaces capture-condition rows of T070MstCndCaptur, keyed by filter name plus the
    ''' four SystemContext identifiers. UpdateData replaces a filter's rows by calling DeleteData
    ''' first and then inserting one row per DataTable row.
    ''' </summary>
    Public Class T070MstCndCaptur


        ''' <summary>
        ''' マスタ取得 
        ''' </summary>
        ''' <param name="filter_nm"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetMstCndCapturData(ByVal filter_nm As String) As DataTable

            ' Returns the rows for filter_nm that belong to the current member, PC, login group
            ' and login user. If nothing matches, the result is an empty DataTable that still
            ' carries the selected columns.
            Dim ret As New DataTable
            Dim sb As New StringBuilder
            Dim Query As PreparedQuery = Nothing

            sb.AppendLine(" SELECT               ")
            sb.AppendLine(" com_member_id        ")  '契約者ID
            sb.AppendLine(" ,com_pc_id           ")  '端末契約ID
            sb.AppendLine(" ,login_group_id      ")  '所属機関ID
            sb.AppendLine(" ,login_user_id       ")  '所属者ID
            sb.AppendLine(" ,filter_nm           ")  'フィルター名
            sb.AppendLine(" ,seq_no              ")  '並び順
            sb.AppendLine(" ,cnt_limit           ")  '件数上限
            sb.AppendLine(" ,weight_limit        ")  '重量上限
            sb.AppendLine(" ,imp_exception_sbt   ")  '取込除外設定
            sb.AppendLine(" ,err_file_full_path  ")  '取込時エラーファイル保存先
            sb.AppendLine(" ,ins_ymd             ")  '登録日
            sb.AppendLine(" ,upd_ymd             ")  '更新日
            sb.AppendLine("FROM                  ")
            sb.AppendLine(" T070MstCndCaptur     ")
            sb.AppendLine(" WHERE 1 = 1             ")

            sb.AppendLine(" AND filter_nm  =" & Utility.SqlHelper.GetSqlCharForString(filter_nm))
            sb.AppendLine("	AND com_member_id   =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            sb.AppendLine("	AND com_pc_id       =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            sb.AppendLine("	AND login_group_id  =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            sb.AppendLine("	AND login_user_id =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))

            ' Sorting by seq_no returns the rows in their stored display order.
            sb.AppendLine(" ORDER BY")
            sb.AppendLine("   seq_no")

            Try
                Query = DataAccess.GetInstance.CreatePreparedQuery(sb.ToString)
                ' Fill loads into the locally created table, which is returned after the query is
                ' disposed.
                Query.Fill(ret)
            Catch ex As Exception
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try

            Return ret
        End Function

        ''' <summary>
        ''' インポート時にテーブルにデータを挿入
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function UpdateData(dAccess As DataAccess, _
                                         dt As DataTable, _
                                         filterNm As String) As Boolean
            ' Works through the caller's dAccess instead of DataAccess.GetInstance. The delete and
            ' all inserts therefore run on whatever the caller supplies. The method returns True
            ' only after every row is inserted; a failure rethrows instead of returning False.
            Dim sb As New StringBuilder
            Dim Query As PreparedQuery = Nothing
            Dim ret As Boolean = False

            Try

                'カラム名
                Dim strColmn As New System.Text.StringBuilder
                ' Builds the column list once from the Caption of each column, adding a comma
                ' before every column except the first. Example: captions A, B and C produce "A",
                ' ",B" and ",C" on separate lines. The captions must therefore be real column
                ' names of the table.
                Dim j As Integer = 0

                For Each col As DataColumn In dt.Columns
                    strColmn.AppendLine(IIf(j = 0, "", ",").ToString & col.Caption)
                    j += 1
                Next

                '既存のフィルターのレコードを削除する
                DeleteData(dAccess, filterNm)

                'レコード行
                For Each row As DataRow In dt.Rows

                    ' Runs after DeleteData has removed the rows stored under filterNm. Each row's
                    ' filter_nm value is taken from dt's own column, not from filterNm, so the two
                    ' should agree for the replacement to line up.
                    sb = New StringBuilder
                    sb.AppendLine("INSERT INTO T070MstCndCaptur ")
                    sb.AppendLine("( ")
                    sb.AppendLine(strColmn.ToString)
                    sb.AppendLine(") VALUES ( ")

                    ' j is reset for each row so the first value has no leading comma, matching
                    ' the column list built above.
                    j = 0
                    For Each col As DataColumn In dt.Columns
                        ' The four key columns are filled from SystemContext whatever the row
                        ' contains. The caption is trimmed and lower-cased before comparing, so
                        ' "COM_MEMBER_ID " also matches. login_group_id is the only one formatted
                        ' with False as the third argument.
                        If (col.Caption.Trim().ToLower().Equals("com_member_id")) Then
                            sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID, False, True))
                        ElseIf (col.Caption.Trim().ToLower().Equals("com_pc_id")) Then
                            sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID, False, True))
                        ElseIf (col.Caption.Trim().ToLower().Equals("login_group_id")) Then
                            sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID, False, False))
                        ElseIf (col.Caption.Trim().ToLower().Equals("login_user_id")) Then
                            sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID, False, True))
                        Else
                            ' Every other column takes the row's value by caption, so dt's
                            ' captions must match its own column names.
                            sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(row.Item(col.Caption), False, True))
                        End If
                        j += 1
                    Next

                    sb.AppendLine(") ")


                    'Insert実行
                    Query = dAccess.CreatePreparedQuery(sb.ToString)
                    ' Each row's query is disposed and set to Nothing right after it runs. This
                    ' releases it before the next row is built, and the Finally block only
                    ' disposes a query whose execution failed.
                    Query.ExecuteNoQuery()
                    Query.Dispose()
                    Query = Nothing

                Next

                ' Reached only when DeleteData and every insert have succeeded. With an empty dt,
                ' this still returns True after the delete.
                ret = True


            Catch ex As Exception
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try

            Return ret

        End Function

        ''' <summary>
        ''' 会員、パソコン固有のデータを削除する
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function DeleteData(dAccess As DataAccess, _
                         filterNm As String) As Boolean

            ' Deletes this filter's rows for the current member, PC, login group and login user
            ' through the caller's dAccess. It returns True on success and rethrows any failure.
            Dim sb As New StringBuilder
            Dim Query As PreparedQuery = Nothing
            Dim ret As Boolean = False

            Try

                sb = New StringBuilder
                sb.AppendLine("DELETE FROM T070MstCndCaptur ")
                sb.AppendLine("WHERE  ")
                sb.AppendLine("com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
                sb.AppendLine("AND com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
                sb.AppendLine("AND login_group_id =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
                sb.AppendLine("AND login_user_id =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
                sb.AppendLine("AND filter_nm =" & Utility.SqlHelper.GetSqlCharForString(filterNm))

                'Delete実行
                Query = dAccess.CreatePreparedQuery(sb.ToString)
                Query.ExecuteNoQuery()
                ret = True

            Catch ex As Exception
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try
            Return ret

        End Function

    End Class
End Namespace

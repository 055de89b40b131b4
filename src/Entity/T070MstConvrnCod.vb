Imports Byd.Logger
Imports System.Text
Imports Byd.Connection


Namespace Entity
    ''' <summary>
    ''' Reads and replaces code-conversion rows of T070MstConvrnCod, scoped to a filter name and the
    ''' four SystemContext identifiers. The select adds a del_flag column that does not exist in the
    ''' table, and UpdateData drops that column by name before inserting.
    ''' </summary>
    Public Class T070MstConvrnCod


        ''' <summary>
        ''' Names the computed column added by GetMstConvrnCodData. UpdateData compares captions
        ''' against it exactly, case included, to keep it out of both the column list and the
        ''' values.
        ''' </summary>
        Private Const del_flag As String = "del_flag"

        ''' <summary>
        ''' exchange_sbt defaults to an empty string, which means no filter on exchange_code_sbt.
        ''' Any other value adds an equality condition on that column.
        ''' </summary>
        Public Shared Function GetMstConvrnCodData(ByVal filter_nm As String, Optional ByVal exchange_sbt As String = "") As DataTable

            Dim ret As New DataTable
            Dim sb As New StringBuilder
            Dim Query As PreparedQuery = Nothing

            sb.AppendLine(" SELECT               ")
            sb.AppendLine(" com_member_id        ")  '契約者ID
            sb.AppendLine(" ,com_pc_id           ")  '端末契約ID
            sb.AppendLine(" ,login_group_id      ")  '所属機関ID
            sb.AppendLine(" ,login_user_id       ")  '所属者ID
            sb.AppendLine(" ,filter_nm           ")  'フィルター名
            sb.AppendLine(" ,exchange_code_sbt   ")  '変換項目区分
            sb.AppendLine(" ,henkanmae_cd        ")  '変換前コード
            sb.AppendLine(" ,henkanato1_cd       ")  '変換後コード１
            sb.AppendLine(" ,ins_ymd             ")  '登録日
            sb.AppendLine(" ,upd_ymd             ")  '更新日
            ' A constant 0 column that is not stored in the table. It travels with the returned
            ' DataTable and is skipped on insert.
            sb.AppendLine(" ,0 AS del_flag      ")  '削除フラグ
            sb.AppendLine("FROM                  ")
            sb.AppendLine(" T070MstConvrnCod     ")
            sb.AppendLine(" WHERE 1 = 1             ")

            sb.AppendLine(" AND filter_nm  =" & Utility.SqlHelper.GetSqlCharForString(filter_nm))

            If exchange_sbt <> String.Empty Then
                sb.AppendLine(" AND exchange_code_sbt  =" & Utility.SqlHelper.GetSqlCharForString(exchange_sbt))
            End If
            ' The four identifier conditions restrict the result to the current member, PC, group
            ' and user, as in DeleteData.
            sb.AppendLine("	AND com_member_id   =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            sb.AppendLine("	AND com_pc_id       =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            sb.AppendLine("	AND login_group_id  =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            sb.AppendLine("	AND login_user_id =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))

            Try
                Query = DataAccess.GetInstance.CreatePreparedQuery(sb.ToString)

                ' An empty result still yields a DataTable with the selected columns, including
                ' del_flag.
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
            ' Replaces the rows for filterNm through the caller's dAccess: first DeleteData, then
            ' one INSERT per row of dt. It returns True only when all statements succeed, and
            ' rethrows on failure.
            Dim sb As New StringBuilder
            Dim Query As PreparedQuery = Nothing
            Dim ret As Boolean = False

            Try

                'カラム名
                Dim strColmn As New System.Text.StringBuilder
                ' j counts only columns that are not skipped, so the comma logic holds even if
                ' del_flag comes first. Example: captions del_flag, A and B produce "A" and ",B".
                Dim j As Integer = 0

                For Each col As DataColumn In dt.Columns
                    If (col.Caption <> del_flag) Then
                        strColmn.AppendLine(IIf(j = 0, "", ",").ToString & col.Caption)
                        j += 1
                    End If
                Next

                '既存のフィルターのレコードを削除する
                DeleteData(dAccess, filterNm)

                'レコード行
                For Each row As DataRow In dt.Rows

                    ' Rows stored under filterNm have already been deleted here. The inserted
                    ' filter_nm value comes from dt's column, not from filterNm.
                    sb = New StringBuilder
                    sb.AppendLine("INSERT INTO T070MstConvrnCod ")
                    sb.AppendLine("( ")
                    sb.AppendLine(strColmn.ToString)
                    sb.AppendLine(") VALUES ( ")

                    ' Values must skip exactly the same del_flag column as the column list, so the
                    ' count and order of values match the count and order of columns.
                    j = 0
                    For Each col As DataColumn In dt.Columns
                        If (col.Caption <> del_flag) Then
                            ' A DBNull or empty henkanmae_cd is written back as String.Empty into
                            ' the caller's DataTable. After the call, those cells are no longer
                            ' DBNull.
                            If (col.Caption = "henkanmae_cd") Then
                                '変換前コードはNULL許可のため、空文字の場合はnullをセットする
                                If (IsDBNull(row.Item(col.Caption)) OrElse row.Item(col.Caption).Equals(String.Empty)) Then
                                    row.Item(col.Caption) = String.Empty
                                End If
                            End If
                            ' The key columns are filled from SystemContext regardless of the
                            ' row's contents. The caption is trimmed and lower-cased before
                            ' comparing.
                            If (col.Caption.Trim().ToLower().Equals("com_member_id")) Then
                                sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID, False, True))
                            ElseIf (col.Caption.Trim().ToLower().Equals("com_pc_id")) Then
                                sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID, False, True))
                            ElseIf (col.Caption.Trim().ToLower().Equals("login_group_id")) Then
                                sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID, False, False))
                            ElseIf (col.Caption.Trim().ToLower().Equals("login_user_id")) Then
                                sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID, False, True))
                            ElseIf (col.Caption.Trim().ToLower().Equals("henkanmae_cd")) Then
                                '変換前コードはNULL許可のため、空文字の場合はnullをセットする
                                sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(row.Item(col.Caption), False, False))
                            Else
                                ' Other columns take the row's own value, formatted with True as
                                ' the third argument; henkanmae_cd and login_group_id are the only
                                ' ones passed False.
                                sb.AppendLine(IIf(j = 0, "", ",").ToString & Utility.SqlHelper.GetSqlCharForString(row.Item(col.Caption), False, True))
                            End If
                            j += 1

                        End If
                    Next

                    sb.AppendLine(") ")


                    'Insert実行
                    Query = dAccess.CreatePreparedQuery(sb.ToString)
                    ' Executes this row's insert. A failure stops the loop, leaving the earlier
                    ' rows inserted and the old rows already deleted, unless the caller's dAccess
                    ' undoes them.
                    Query.ExecuteNoQuery()
                    ' Disposing and clearing Query here releases each statement before the next
                    ' row is built, and the Finally block only disposes a query whose execution
                    ' failed.
                    Query.Dispose()
                    Query = Nothing

                Next

                ' Reached only after every insert has run. With an empty dt, this still returns
                ' True after the delete.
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

            ' Deletes all rows of filterNm for the current member, PC, group and user, across
            ' every exchange_code_sbt. It returns True on success and rethrows any failure.
            Dim sb As New StringBuilder
            Dim Query As PreparedQuery = Nothing
            Dim ret As Boolean = False

            Try

                sb = New StringBuilder
                sb.AppendLine("DELETE FROM T070MstConvrnCod ")
                sb.AppendLine("WHERE  ")
                sb.AppendLine("com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
                sb.AppendLine("AND com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
                sb.AppendLine("AND login_group_id =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
                sb.AppendLine("AND login_user_id =" & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
                ' Unlike the optional filter in GetMstConvrnCodData, the delete has no
                ' exchange_code_sbt condition, so one call clears every conversion type of the
                ' filter.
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

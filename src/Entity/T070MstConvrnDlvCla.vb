' Reads and rewrites the rows of T070MstConvrnDlvCla for one filter name, always limited to the
' current member, PC, login group and login user taken from SystemContext. GetMstConvrnDlvClaData
' selects those rows and adds a constant del_flag column, using the shared DataAccess instance.
' UpdateData replaces the stored rows with the contents of a DataTable. It first calls DeleteData,
' then builds one INSERT per row, leaving out del_flag and overriding some columns. Both write
' methods run on the DataAccess the caller passes in.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Text

Namespace Entity
Public Class T070MstConvrnDlvCla

    ''' <summary>
    ''' Caption of the constant column that the select adds. UpdateData skips any column with this
    ''' caption, so it never reaches the INSERT column list.
    ''' </summary>
    Const del_flag As String = "del_flag"
    ''' <summary>
    ''' マスタデータ
    ''' </summary>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMstConvrnDlvClaData(ByVal filter_nm As String, _
                                            Optional ByVal exchange_sbt As String = "") As DataTable

        'Return value 
        Dim dt As New DataTable

        'SQL文字列
        Dim sql As StringBuilder

        '実行
        Dim q As PreparedQuery = Nothing

        'SQL文字列作成
        sql = New StringBuilder()
        sql.AppendLine(" SELECT               ")
        sql.AppendLine(" com_member_id        ")
        sql.AppendLine(" ,com_pc_id           ")
        sql.AppendLine(" ,login_group_id      ")
        sql.AppendLine(" ,login_user_id       ")
        sql.AppendLine(" ,filter_nm           ")
        sql.AppendLine(" ,exchange_sbt        ")
        sql.AppendLine(" ,haiso_sbt           ")
        sql.AppendLine(" ,dest_yubin_sbt      ")
        sql.AppendLine(" ,dest_horei_sbt      ")
        sql.AppendLine(" ,dest_moto_chaku_sbt ")
        sql.AppendLine(" ,dest_daibiki_sbt    ")
        sql.AppendLine(" ,dest_sec_sbt        ")
        ' rtrim strips trailing blanks from dest_comprint_no, so callers get the value without
        ' padding.
        sql.AppendLine(" ,rtrim(dest_comprint_no) as dest_comprint_no    ")
        sql.AppendLine(" ,ins_ymd             ")
        sql.AppendLine(" ,upd_ymd             ")
        ' Every returned row gets del_flag = 0, a column that does not exist in the table. This is
        ' why UpdateData must exclude it.
        sql.AppendLine(" ,0 AS " + del_flag + " ")
        sql.AppendLine("FROM                  ")
        sql.AppendLine(" T070MstConvrnDlvCla  ")
        ' 1 = 1 lets every following condition start with AND, including the optional exchange_sbt
        ' one.
        sql.AppendLine(" WHERE 1 = 1             ")
        sql.AppendLine(" AND filter_nm  =" & SqlHelper.GetSqlCharForString(filter_nm))
        ' An empty exchange_sbt (the default) drops this condition, so rows of every exchange_sbt
        ' for the filter are returned.
        If exchange_sbt <> String.Empty Then
            sql.AppendLine(" AND exchange_sbt  =" & SqlHelper.GetSqlCharForString(exchange_sbt))
        End If

        ' These four keys are the same ones DeleteData matches, so a read and a later rewrite
        ' cover the same set of rows.
        sql.AppendLine("	AND com_member_id   =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine("	AND com_pc_id       =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        sql.AppendLine("	AND login_group_id  =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        sql.AppendLine("	AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

        Try
            ' This read uses the shared DataAccess instance, not one supplied by a caller.
            q = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            q.Fill(dt)
        Catch ex As Exception
            Throw ex
        Finally
            ' q is still Nothing if CreatePreparedQuery throws, hence the check before Dispose.
            If Not q Is Nothing Then q.Dispose()
        End Try

        ' When nothing matches, dt is an empty table, not Nothing.
        Return dt

    End Function
    ''' <summary>
    ''' マスタ更新処理
    ''' </summary>
    ''' <returns>True:処理成功/False:処理失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateData(ByVal dAccess As DataAccess, ByVal dt As DataTable, ByVal filterNm As String) As Boolean
        'SQL文字列
        Dim sql As New StringBuilder
        Dim q As PreparedQuery = Nothing

        Dim ret As Boolean = False

        Try

            Dim fieldList As StringBuilder = New StringBuilder()
            Dim intFieldCnt As Integer = 0

            ' The column list is built once from the captions, excluding del_flag. The value loop
            ' below walks the same columns with the same exclusion, which keeps each value aligned
            ' with its column. For example, columns com_member_id, filter_nm, del_flag give the
            ' list "com_member_id" then ",filter_nm".
            For Each col As DataColumn In dt.Columns

                If col.Caption <> del_flag Then
                    ' Only the first kept column gets no leading comma.
                    fieldList.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & col.Caption)
                    intFieldCnt = intFieldCnt + 1
                End If

            Next

            ' All stored rows for filterNm and the current user keys are removed before inserting,
            ' so afterwards the table holds exactly dt's rows. An empty dt just clears them.
            ' DeleteData's result is not checked; its failures arrive as exceptions.
            DeleteData(dAccess, filterNm)

            For Each dr As DataRow In dt.Rows

                sql = New StringBuilder()
                sql.AppendLine("INSERT INTO T070MstConvrnDlvCla ")
                sql.AppendLine("( ")
                sql.AppendLine(fieldList.ToString())
                sql.AppendLine(") VALUES ( ")

                ' The counter is reset so that the comma rule restarts for each row's VALUES list.
                intFieldCnt = 0
                For Each col As DataColumn In dt.Columns

                    If col.Caption <> del_flag Then
                        ' The four identity columns take SystemContext values whatever the row
                        ' holds, so every inserted row belongs to the current user and PC.
                        If col.Caption.Trim().ToLower().Equals("com_member_id") = True Then
                            sql.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID, False, True))
                        ElseIf col.Caption.Trim().ToLower().Equals("com_pc_id") = True Then
                            sql.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & SqlHelper.GetSqlCharForString(SystemContext.ComPcID, False, True))
                        ElseIf col.Caption.Trim().ToLower().Equals("login_group_id") = True Then
                            sql.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID, False, False))
                        ElseIf col.Caption.Trim().ToLower().Equals("login_user_id") = True Then
                            sql.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID, False, True))
                        ElseIf col.Caption.Trim().ToLower().Equals("dest_daibiki_sbt") = True Then
                            ' dest_daibiki_sbt is always stored as "0", ignoring the row's value.
                            sql.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & SqlHelper.GetSqlCharForString("0", False, True))
                        ElseIf col.Caption.Trim().ToLower().Equals("haiso_sbt") = True Then
                            ' haiso_sbt is passed with False as the third argument, as
                            ' login_group_id is, unlike the other row columns.
                            sql.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & SqlHelper.GetSqlCharForString(dr(col.Caption), False, False))
                        Else
                            sql.AppendLine(IIf(intFieldCnt = 0, "", ",").ToString & SqlHelper.GetSqlCharForString(dr(col.Caption), False, True))

                        End If
                        intFieldCnt = intFieldCnt + 1
                    End If
                Next

                sql.AppendLine(") ")

                ' The insert runs on the caller's dAccess, the same one DeleteData used.
                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()
                ' Each query is disposed and q is reset to Nothing, so the Finally block does not
                ' dispose the same object twice.
                q.Dispose()
                q = Nothing

            Next
            ' ret becomes True only after every insert has run. Any failure leaves through the
            ' rethrow instead of returning False.
            ret = True

        Catch ex As Exception
            Throw ex
        Finally
            If Not q Is Nothing Then q.Dispose()
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' マスタ更新処理 データ削除
    ''' </summary>
    ''' <returns>True:処理成功/False:処理失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteData(ByVal dAccess As DataAccess, ByVal filterNm As String) As Boolean
        'SQL文字列
        Dim sql As New StringBuilder
        Dim q As PreparedQuery = Nothing

        Dim ret As Boolean = False

        Try

            sql = New StringBuilder()
            sql.AppendLine("DELETE FROM T070MstConvrnDlvCla ")
            sql.AppendLine("WHERE  ")
            ' Matches all four identity keys plus filterNm, but not exchange_sbt. Rows of other
            ' users, PCs and filters are left untouched.
            sql.AppendLine("com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine("AND filter_nm =" & SqlHelper.GetSqlCharForString(filterNm))

            q = dAccess.CreatePreparedQuery(sql.ToString)
            q.ExecuteNoQuery()

            ' Reached only when the delete ran without an exception.
            ret = True

        Catch ex As Exception
            Throw ex
        Finally
            If Not q Is Nothing Then q.Dispose()
        End Try

        Return ret
    End Function

End Class
End Namespace

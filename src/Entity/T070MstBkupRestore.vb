Imports Byd
Imports Byd.Connection
Imports Byd.Logger
Namespace Entity

    ''' <summary>
    ''' Holds shared methods for the backup settings row of T070MstBkupRestore. Each statement takes
    ''' com_member_id and com_pc_id from Configuration.SystemContext rather than from the caller, so
    ''' callers can only read or change rows for the current member and PC.
    ''' </summary>
    Public Class T070MstBkupRestore

        ''' <summary>
        ''' Takes no arguments because the key comes from SystemContext. It returns whatever
        ''' GetFirstRow yields for the matching rows.
        ''' </summary>
        Public Shared Function FindByPrimaryKey() As DataRow
            Dim sql As New Text.StringBuilder
            Dim pQuery As PreparedQuery = Nothing

            sql.Append(" SELECT              ")
            sql.Append(" *                   ")
            sql.Append(" FROM                ")
            sql.Append(" T070MstBkupRestore     ")
            ' "1 = 1" lets every following condition start with AND, so conditions can be added or
            ' removed without special-casing the first one.
            sql.Append(" WHERE 1 = 1         ")
            sql.Append(" AND com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            sql.Append(" AND com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))

            ' The Finally block disposes the prepared query whether creation, the read or neither
            ' fails. The exception is rethrown to the caller unchanged in type.
            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                Return pQuery.GetFirstRow
            Catch ex As Exception
                Throw ex
            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Dispose()
                End If
            End Try
        End Function

        ' Insertion
        Public Shared Sub InsertData(ByVal hs As Hashtable)
            ' Passes False, so a plain insert stores NULL in last_backup_ymd.
            InsertData(hs, False)
        End Sub

        ''' <summary>
        ''' The column list and the VALUES list must stay in the same order: member, PC, the two kbn
        ''' values, path, hoji_date, last backup date, registration date, update date, group and
        ''' user. Adding a column means adding it at the same position in both lists.
        ''' </summary>
        Public Shared Sub InsertData(ByVal hs As Hashtable, Execute As Boolean)
            Dim sql As New Text.StringBuilder()
            Dim pQuery As PreparedQuery = Nothing

            sql.AppendLine(" INSERT INTO T070MstBkupRestore              ")
            sql.AppendLine("  (com_member_id   ")
            sql.AppendLine(" ,com_pc_id   ")
            sql.AppendLine(" ,startup_backup_kbn   ")
            sql.AppendLine(" ,exit_backup_kbn   ")
            sql.AppendLine(" ,backup_path   ")
            sql.AppendLine(" ,hoji_date  ")
            sql.AppendLine(" ,last_backup_ymd   ")
            sql.AppendLine(" ,toroku_ymd   ")
            sql.AppendLine(" ,koshin_ymd   ")
            sql.AppendLine(" ,koshin_login_group_id ")
            sql.AppendLine(" ,kosin_login_user_id)  ")

            sql.AppendLine(" VALUES( ")
            ' The key values are read from SystemContext, so any com_member_id or com_pc_id entry
            ' in hs is ignored.
            sql.AppendLine(Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID)) 'com_member_id
            sql.AppendLine("," & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID)) 'com_pc_id
            sql.AppendLine("," & Utility.SqlHelper.GetSqlCharForString(hs("startup_backup_kbn"))) 'startup_backup_kbn
            sql.AppendLine("," & Utility.SqlHelper.GetSqlCharForString(hs("exit_backup_kbn"))) 'exit_backup_kbn
            sql.AppendLine("," & Utility.SqlHelper.GetSqlCharForString(hs("backup_path"))) 'backup_path
            ' hoji_date is formatted with GetSqlCharForNumber, while the other hs values use the
            ' string formatter.
            sql.AppendLine("," & Utility.SqlHelper.GetSqlCharForNumber(hs("hoji_date"))) 'hoji_date
            ' With Execute True, last_backup_ymd gets the same ConvertSqlDate expression as
            ' toroku_ymd and koshin_ymd. Otherwise it is stored as NULL.
            If Execute Then
                sql.AppendLine("," & Utility.SqlHelper.ConvertSqlDate()) 'last_backup_ymd
            Else
                sql.AppendLine(",NULL")
            End If
            sql.AppendLine("," & Utility.SqlHelper.ConvertSqlDate()) 'toroku_ymd
            sql.AppendLine("," & Utility.SqlHelper.ConvertSqlDate()) 'koshin_ymd

            ' The updater's group and user are recorded from the logged-in context, not from hs.
            sql.AppendLine("," & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID)) '更新者のログイングループID
            sql.AppendLine("," & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID)) '更新者のログインユーザーID

            sql.AppendLine(" )                ")

            Try
                pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                pQuery.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Dispose()
                End If
            End Try

        End Sub

        'UPDATE
        Public Shared Sub UpdateData(ByVal hs As Hashtable)
            ' Passes False, so an ordinary update leaves last_backup_ymd untouched.
            UpdateData(hs, False)
        End Sub
        ''' <summary>
        ''' Only keys present in hs become SET clauses, so absent settings keep their stored values
        ''' instead of being overwritten with empty ones.
        ''' </summary>
        Public Shared Sub UpdateData(ByVal hs As Hashtable, Execute As Boolean)
            Dim sql As New Text.StringBuilder()
            Dim pQuery As PreparedQuery = Nothing

            ' Every fragment is prepended with a comma, and the Substring call later drops the
            ' first character. Example: if hs holds only backup_path and Execute is False,
            ' ",backup_path = X" becomes "backup_path = X". Callers must supply at least one of
            ' the four keys or pass Execute True; otherwise strSet is empty and Substring(1, -1)
            ' throws ArgumentOutOfRangeException.
            Dim strSet = String.Empty

            If hs.ContainsKey("startup_backup_kbn") Then
                strSet += ",startup_backup_kbn = " & Utility.SqlHelper.GetSqlCharForString(hs("startup_backup_kbn"))
            End If
            If hs.ContainsKey("exit_backup_kbn") Then
                strSet += ",exit_backup_kbn = " & Utility.SqlHelper.GetSqlCharForString(hs("exit_backup_kbn"))
            End If
            If hs.ContainsKey("backup_path") Then
                strSet += ",backup_path = " & Utility.SqlHelper.GetSqlCharForString(hs("backup_path"))
            End If
            If hs.ContainsKey("hoji_date") Then
                strSet += ",hoji_date = " & Utility.SqlHelper.GetSqlCharForNumber(hs("hoji_date"))
            End If
            If Execute Then
                strSet += ",last_backup_ymd = " & Utility.SqlHelper.ConvertSqlDate()
            End If

            '最初のコンマを削除する
            strSet = strSet.Substring(1, strSet.Length - 1)

            sql.AppendLine(" UPDATE T070MstBkupRestore SET             ")
            sql.AppendLine(strSet)
            ' The audit columns koshin_ymd, koshin_login_group_id and kosin_login_user_id are set
            ' on every update, even when only last_backup_ymd changes.
            sql.AppendLine(" ,koshin_ymd = " & Utility.SqlHelper.ConvertSqlDate())
            sql.AppendLine(" ,koshin_login_group_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginGroupID))
            sql.AppendLine(" ,kosin_login_user_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.LoginUserID))
            ' The update is scoped to the current member and PC, so it touches no other terminal's
            ' settings.
            sql.AppendLine(" WHERE com_member_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
            Try
                pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                pQuery.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Dispose()
                End If
            End Try
            Return
        End Sub


    End Class
End Namespace

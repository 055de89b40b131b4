' Reads, inserts and deletes rows of the T070DTplCnf table, each holding a template number, ten
' yobi values and audit fields. Rows are located by member ID, PC ID, user ID and entry type. The
' TplCnf structure carries a whole row into InsertData and its four filter values into DeleteData,
' while FindByPrimaryKey takes those values as separate arguments and returns the matches in a
' DataTable. Each statement is built as text from values rendered by SqlHelper, then run through a
' PreparedQuery that is disposed in a Finally block. Insert and delete run on a DataAccess passed
' in by the caller, while the lookup uses DataAccess.GetInstance.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
    ''' <summary>
    ''' FindByPrimaryKey is Shared, but InsertData and DeleteData are instance methods, so a caller
    ''' needs a T070DTplCnf object to write or delete rows.
    ''' </summary>
    Public Class T070DTplCnf
        ''' <summary>
        ''' 伝票テンプレート設定ワークテーブル行
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure TplCnf
            ''' <summary>
            ''' com_member_id, com_pc_id, login_user_id and entry_type are the values
            ''' FindByPrimaryKey and DeleteData filter on, and DeleteData reads only these four from
            ''' the structure.
            ''' </summary>
            Public com_member_id As String
            Public com_pc_id As String
            ''' <summary>
            ''' Written by InsertData but never used as a filter, so rows that differ only in this
            ''' value are found and deleted together.
            ''' </summary>
            Public login_group_id As String
            Public login_user_id As String
            ''' <summary>
            ''' FindByPrimaryKey drops this filter when the value is empty, but DeleteData always
            ''' filters on it.
            ''' </summary>
            Public entry_type As String
            ''' <summary>
            ''' InsertData renders this with SqlHelper.GetSqlCharForNumber; every other structure
            ''' field goes through GetSqlCharForString.
            ''' </summary>
            Public template_no As String
            ''' <summary>
            ''' yobi01 to yobi10 are copied into the columns of the same names by InsertData, with
            ''' no other handling here.
            ''' </summary>
            Public yobi01 As String
            Public yobi02 As String
            Public yobi03 As String
            Public yobi04 As String
            Public yobi05 As String
            Public yobi06 As String
            Public yobi07 As String
            Public yobi08 As String
            Public yobi09 As String
            Public yobi10 As String
            ''' <summary>
            ''' InsertData ignores toroku_ymd and koshin_ymd and writes SqlHelper.ConvertSqlDate()
            ''' into both columns instead.
            ''' </summary>
            Public toroku_ymd As String
            Public koshin_ymd As String
            ''' <summary>
            ''' Unlike the two date fields, these two update-user fields are inserted exactly as the
            ''' caller sets them.
            ''' </summary>
            Public koshin_login_group_id As String
            Public kosin_login_user_id As String
        End Structure

        ''' <summary>データ存在確認</summary>
        ''' <param name="com_member_id">サービス拡販カンパニーメンバーID</param>
        ''' <param name="com_pc_id">サービス拡販ＰＣ－ＩＤ</param>
        ''' <param name="login_user_id">ログイン利用者ＩＤ</param>
        ''' <param name="entry_type">入力区分</param>
        ''' <returns>テーブルオブジェクト</returns>
        Public Shared Function FindByPrimaryKey(ByVal com_member_id As String, _
                                                ByVal com_pc_id As String, _
                                                ByVal login_user_id As String, _
                                                ByVal entry_type As String) As System.Data.DataTable
            Dim ret As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" *                   ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070DTplCnf         ")
            ' The always-true 1 = 1 lets every following condition start with AND, so the optional
            ' entry_type clause can be appended or left out without changing the others.
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(com_member_id))
            sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(com_pc_id))
            sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(login_user_id))
            ' VB string comparison treats Nothing as equal to "", so both an empty string and
            ' Nothing skip this clause. The query then returns the rows of every entry type for
            ' the given member, PC and user.
            If entry_type <> "" Then
                sql.AppendLine(" AND entry_type = " & SqlHelper.GetSqlCharForString(entry_type))
            End If

            Try
                ' This uses the instance from DataAccess.GetInstance, not one supplied by the
                ' caller as the insert and delete methods do.
                query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                query.Fill(ret)
            Catch ex As Exception
                Throw ex
            Finally
                ' query is still Nothing if CreatePreparedQuery threw, so this check prevents a
                ' call on Nothing. Otherwise the query is disposed whether Fill succeeded or
                ' failed, and any exception still reaches the caller.
                If Not query Is Nothing Then
                    query.Dispose()
                End If
            End Try

            Return ret
        End Function

        ''' <summary>複合キーの一行を登録する</summary>
        ''' <param name="dAccess">DBアクセスインスタンス</param>
        ''' <param name="argTplCnf">伝票テンプレート項目配列</param>
        ''' <remarks>並び順は尊重されない</remarks>
        Public Sub InsertData(ByVal dAccess As DataAccess, _
                    ByVal argTplCnf As TplCnf)
            Dim query As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            sql.AppendLine("INSERT INTO T070DTplCnf ")
            sql.AppendLine("( ")
            sql.AppendLine("com_member_id           ")
            sql.AppendLine(",com_pc_id               ")
            sql.AppendLine(",login_group_id          ")
            sql.AppendLine(",login_user_id           ")
            sql.AppendLine(",entry_type              ")
            sql.AppendLine(",template_no             ")
            sql.AppendLine(",yobi01                  ")
            sql.AppendLine(",yobi02                  ")
            sql.AppendLine(",yobi03                  ")
            sql.AppendLine(",yobi04                  ")
            sql.AppendLine(",yobi05                  ")
            sql.AppendLine(",yobi06                  ")
            sql.AppendLine(",yobi07                  ")
            sql.AppendLine(",yobi08                  ")
            sql.AppendLine(",yobi09                  ")
            sql.AppendLine(",yobi10                  ")
            sql.AppendLine(",toroku_ymd              ")
            sql.AppendLine(",koshin_ymd              ")
            sql.AppendLine(",koshin_login_group_id   ")
            sql.AppendLine(",kosin_login_user_id     ")
            ' The VALUES list must stay in the same order as the 20 column names above. Adding a
            ' column means adding its value at the matching position.
            sql.AppendLine(")VALUES(")
            sql.AppendLine(SqlHelper.GetSqlCharForString(argTplCnf.com_member_id))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.com_pc_id))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.login_group_id))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.login_user_id))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.entry_type))
            ' template_no goes through GetSqlCharForNumber, the only number-rendered value in this
            ' statement.
            sql.AppendLine("," & SqlHelper.GetSqlCharForNumber(argTplCnf.template_no))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi01))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi02))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi03))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi04))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi05))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi06))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi07))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi08))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi09))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.yobi10))
            ' Both the registration date and the update date come from ConvertSqlDate(), so a new
            ' row gets the same helper-produced value in both columns.
            sql.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
            sql.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.koshin_login_group_id))
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argTplCnf.kosin_login_user_id))
            sql.AppendLine(")")
            Try
                ' This runs on the caller's dAccess rather than DataAccess.GetInstance, the same
                ' way DeleteData does.
                query = dAccess.CreatePreparedQuery(sql.ToString())
                query.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                ' Disposed whether or not ExecuteNoQuery failed. The Nothing check covers a
                ' failure inside CreatePreparedQuery.
                If Not query Is Nothing Then
                    query.Dispose()
                End If

            End Try
        End Sub

        ''' <summary>データを削除する</summary>
        ''' <param name="dAccess">DBアクセスインスタンス</param>
        ''' <param name="argTplCnf">伝票テンプレート項目配列</param>
        ''' <remarks>呼び出し元でコミットすること</remarks>
        Public Sub DeleteData(ByVal dAccess As DataAccess, _
                   ByVal argTplCnf As TplCnf)
            Dim query As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            sql.AppendLine("DELETE FROM T070DTplCnf ")
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(argTplCnf.com_member_id))
            sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(argTplCnf.com_pc_id))
            sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(argTplCnf.login_user_id))
            ' Unlike FindByPrimaryKey, entry_type is applied even when empty. login_group_id and
            ' template_no play no part in choosing the rows to delete.
            sql.AppendLine(" AND entry_type = " & SqlHelper.GetSqlCharForString(argTplCnf.entry_type))

            Try
                ' This uses the caller's dAccess; the method's remarks leave the commit to the
                ' caller.
                query = dAccess.CreatePreparedQuery(sql.ToString())
                query.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                ' query stays Nothing if CreatePreparedQuery threw, so only a created query is
                ' disposed, on both success and failure.
                If Not query Is Nothing Then
                    query.Dispose()
                End If
            End Try
        End Sub
    End Class
End Namespace

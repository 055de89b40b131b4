' Reads and writes the T070SysControl settings row for one member, PC, login group and user. The
' two readers take that four-part key from SystemContext, while InsertDefaultData and
' UpdateLoginGroup take it as arguments. Each method builds SQL text, runs it through a
' PreparedQuery and disposes the query in Finally. InsertDefaultData writes '0' into every
' numbered field except field17, which takes a value read from T070SigStgMst through its
' FindByPrimaryKey, so GetHoujiDays reads 0 from a freshly inserted row. UpdateLoginGroup runs on
' a DataAccess supplied by its caller rather than the one from GetInstance.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Byd.Connection
Imports Byd.Connection.PreparedQuery

Namespace Entity
''' <summary>
''' Shared methods only; the row being read or changed is chosen entirely by the four key values,
''' never by instance state.
''' </summary>
Public Class T070SysControl

#Region "システムコントロールマスタを取得"
    ''' <summary>
    ''' システムコントロールマスタを取得する
    ''' </summary>
    ''' <returns>対象行</returns>
    ''' <remarks></remarks>
    Public Shared Function FindByPrimaryKey() As DataRow

        Dim row As DataRow = Nothing

        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        ' Left as Nothing until CreatePreparedQuery succeeds so the Finally block only disposes a
        ' query that exists.
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------

        '****************************************************
        '   @機能      : システムコントロールマスタを取得する
        '
        '   @機能説明  : システムコントロールマスタTBLよりデータを取得します
        '
        '   @パラメータ: 
        '
        '<-- Callee   :
        '                / Callers - 
        '
        '   @戻り値    : 対象行
        '
        '   @備考      : 
        '****************************************************
        tsSQL.Append(" SELECT              ")
        tsSQL.Append(" *                   ")
        tsSQL.Append(" FROM                ")
        tsSQL.Append(" T070SysControl      ")
        ' Append adds no line breaks, so each piece carries its own leading and trailing spaces to
        ' keep words like WHERE and AND apart once concatenated.
        tsSQL.Append(" WHERE 1 = 1         ")

        '主キー' 
        tsSQL.Append(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        tsSQL.Append(" AND com_pc_id= " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        tsSQL.Append(" AND login_group_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        tsSQL.Append(" AND login_user_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            ' GetFirstRow's result is returned unchanged; GetHoujiDays shows the pattern of
            ' testing it for Nothing before use.
            row = rPreparedQuery.GetFirstRow()
            Return row

        Catch ex As Exception
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "登録されている後日配達日数を取得"
    ''' <summary>
    ''' 登録されている後日配達日数を取得する
    ''' </summary>
    ''' <returns>後日配達日数</returns>
    ''' <remarks></remarks>
    Public Shared Function GetHoujiDays() As Integer

        Dim row As DataRow = Nothing

        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------
        tsSQL.Append(" SELECT              ")
        ' Only field18 is selected, since that is the single value this method returns.
        tsSQL.Append(" field18             ")
        tsSQL.Append(" FROM                ")
        tsSQL.Append(" T070SysControl      ")
        tsSQL.Append(" WHERE 1 = 1         ")

        '主キー' 
        tsSQL.Append(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        tsSQL.Append(" AND com_pc_id= " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        tsSQL.Append(" AND login_group_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        tsSQL.Append(" AND login_user_id= " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            row = rPreparedQuery.GetFirstRow()
            ' With no settings row the method returns 0, the same value InsertDefaultData writes
            ' into field18, so a missing row and a fresh default row give callers the same answer.
            If row IsNot Nothing Then
                Return DBHelper.GetInt(row("field18"))
            Else
                Return 0
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "デフォルトデータを領域に設定するSQLを作成する"
    ''' <summary>
    ''' デフォルトデータを領域に設定するSQLを作成する
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub InsertDefaultData(ByVal argMemberId As String, ByVal argPcId As String, _
                                        ByVal argLoginGroupId As String, ByVal argLoginUserId As String)

        '------------------------------------------------------------' 
        '変数宣言
        '------------------------------------------------------------'
        Dim tsSQL As StringBuilder = New StringBuilder
        Dim rPreparedQuery As PreparedQuery = Nothing
        ' Kept so the Catch block can call Rollback; Getinstance and GetInstance name the same
        ' method, because Visual Basic ignores case in identifiers.
        Dim dDataAccess As DataAccess = DataAccess.Getinstance()
        Dim bSave As Boolean = False
        '****** 20140120 JPPJB-297 Start******'
        '履歴数設定
        Dim dHistoryNum As String = "0"
        Dim dtSysCode As DataRow = Nothing
        ' Reads the code table row with SYS_CODE_ID "63" and CODE_NO "1"; its CONSTANT01 becomes
        ' the field17 value of the new row.
        dtSysCode = T070SigStgMst.FindByPrimaryKey("63", "1")
        If dtSysCode IsNot Nothing Then
            dHistoryNum = DBHelper.GetString(dtSysCode("CONSTANT01"))
        End If
        '****** 20140120 JPPJB-297 End******'
        '------------------------------------------------------------
        'SQL作成
        '------------------------------------------------------------
        '****************************************************
        '   @機能      : デフォルトデータを領域に設定するSQLを作成する
        '
        '   @機能説明  : 初期値を設定するのでクエリは生成しません
        '
        '   @パラメータ: argMemberId - 会社コード
        '                argPcId - 本体コード
        '                argLoginGroupId - グループコード
        '                argLoginUserId - ユーザーコード
        '
        '<-- Callee   : 
        '                / Callers - 
        '
        '   @戻り値    : 無し
        '
        '   @備考      : 
        '****************************************************
        tsSQL.AppendLine("INSERT INTO T070SysControl (")
        tsSQL.AppendLine(" com_member_id")
        tsSQL.AppendLine(",com_pc_id")
        tsSQL.AppendLine(",login_group_id")
        tsSQL.AppendLine(",login_user_id")
        tsSQL.AppendLine(",field1")
        tsSQL.AppendLine(",field2")
        tsSQL.AppendLine(",field3")
        tsSQL.AppendLine(",field4")
        tsSQL.AppendLine(",field5")
        tsSQL.AppendLine(",field6")
        tsSQL.AppendLine(",field7")
        tsSQL.AppendLine(",field8")
        tsSQL.AppendLine(",field9")
        tsSQL.AppendLine(",field10")
        tsSQL.AppendLine(",field11")
        tsSQL.AppendLine(",field12")
        tsSQL.AppendLine(",field13")
        tsSQL.AppendLine(",field14")
        tsSQL.AppendLine(",field15")
        tsSQL.AppendLine(",field16")
        tsSQL.AppendLine(",field17")
        tsSQL.AppendLine(",field18")
        tsSQL.AppendLine(") VALUES (")
        ' The four key values go first, in the same order as com_member_id, com_pc_id,
        ' login_group_id and login_user_id above.
        tsSQL.AppendLine(" " & SqlHelper.GetSqlCharForString(argMemberId))
        tsSQL.AppendLine("," & SqlHelper.GetSqlCharForString(argPcId))
        tsSQL.AppendLine("," & SqlHelper.GetSqlCharForString(argLoginGroupId))
        tsSQL.AppendLine("," & SqlHelper.GetSqlCharForString(argLoginUserId))
        ' This and the next fifteen lines fill field1 through field16 with '0'; the two entries
        ' after them fill field17 and field18.
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        tsSQL.AppendLine(",'0'")
        ' After this value comes field17 from dHistoryNum and then field18 as '0', which
        ' GetHoujiDays later reads back.
        tsSQL.AppendLine(",'0'")
        '****** 20140120 JPPJB-297 Start******'
        '履歴数
        tsSQL.AppendLine("," & SqlHelper.GetSqlCharForString(dHistoryNum))
        '****** 20140120 JPPJB-297 End******'
        '******エクセル出力対応　20140825　START******'
        tsSQL.AppendLine(",'0'")
        '******エクセル出力対応　20140825　End******'
        tsSQL.AppendLine(")")

        ' On any failure the statement is rolled back through dDataAccess before the exception is
        ' passed on, and the Finally still disposes the query.
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            ' Runs the INSERT; no row is returned.
            rPreparedQuery.ExecuteNoQuery()

        Catch ex As Exception
            dDataAccess.Rollback()
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' ログイングループ該当レコードを更新する
    ''' </summary>
    ''' <param name="argMemberId">会社IDを表す文字列</param>
    ''' <param name="argPcId">本体IDを表す文字列</param>
    ''' <param name="argLoginUserId">ユーザーIDを表す文字列</param>
    ''' <param name="argLoginGroupId">選択中のグルーpIDを表す文字列</param>
    ''' <param name="argUpdateLoginGroupId">更新したグルーpIDを表す文字列</param>
    ''' <param name="dDataAccess">DB接続を表すオブジェクト</param>
    ''' <remarks>
    ''' 更新SQL文字列を生成して実行する。
    ''' </remarks>
    Public Shared Sub UpdateLoginGroup(ByVal argMemberId As String, _
                                       ByVal argPcId As String, _
                                       ByVal argLoginUserId As String, _
                                       ByVal argLoginGroupId As String, _
                                       ByVal argUpdateLoginGroupId As String, _
                                       ByVal dDataAccess As DataAccess)

        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        ' Created inside the Try only after the SQL text is complete, so a failure while building
        ' the text leaves nothing to dispose.
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------

        '****************************************************
        '   @機能      : ログイングループ該当レコードを更新する
        '
        '   @機能説明  : 指定されたレコードのログイングループIDを更新する
        '
        '   @パラメータ: argMemberId - 会社IDを表す文字列
        '                argPcId - 本体IDを表す文字列
        '                argLoginGroupId - グループIDを表す文字列
        '                argLoginUserId - ユーザーIDを表す文字列
        '
        '<-- Callee   :
        '                / Callers -
        '
        '   @戻り値    :
        '
        '   @備考      :
        '****************************************************
        tsSQL.AppendLine("UPDATE T070SysControl ")
        tsSQL.AppendLine("SET ")

        ' SET writes the new group id while the WHERE clause below still matches on the old
        ' argLoginGroupId; both are needed because login_group_id is itself part of the key that
        ' picks the row.
        tsSQL.AppendLine("  login_group_id =" + SqlHelper.GetSqlCharForString(argUpdateLoginGroupId))

        tsSQL.AppendLine(" WHERE 1 = 1             ")
        tsSQL.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(argMemberId))
        tsSQL.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(argPcId))
        ' Matches the row under its current group id; if no row has it, the UPDATE changes nothing
        ' and raises no error here.
        tsSQL.AppendLine(" AND login_group_id= " & SqlHelper.GetSqlCharForString(argLoginGroupId))
        tsSQL.AppendLine(" AND login_user_id= " & SqlHelper.GetSqlCharForString(argLoginUserId))

        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try
            ' Uses the caller's DataAccess so the update runs on the connection the caller holds;
            ' unlike InsertDefaultData, a failure here is not rolled back in this method, so the
            ' caller must handle it.
            rPreparedQuery = dDataAccess.CreatePreparedQuery(tsSQL.ToString)
            rPreparedQuery.ExecuteNoQuery()

        Catch ex As Exception
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Sub

End Class
End Namespace

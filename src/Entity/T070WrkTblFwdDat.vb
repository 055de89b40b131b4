' Maintains a per-machine work table whose rows are keyed by machine id and process id and ordered
' by sort_seq. Shared UpdateT070WrkTblFwdDat opens a transaction and hands it to its overload.
' That overload deletes the machine's rows for the process id, then bulk-inserts a stamped copy of
' a DataTable, so a process's rows are replaced as a whole. FindByPrimaryKey reads them back in
' sort_seq order. The instance methods do a similar clear-then-add cycle one row at a time, for a
' fixed literal process id, on a DataAccess the caller supplies.
Option Explicit On
Imports System.Text
Imports Byd.Connection
Imports Byd.Connection.PreparedQuery

Namespace Entity
Public Class T070WrkTblFwdDat

#Region "< 商品(T070WrkTblFwdDat)読込メソッド >"
    ''' <summary>
    ''' 商品(T070WrkTblFwdDat)をすべて取得する。
    ''' </summary>
    ''' <param name="process_id">プロセスID(String)</param>
    ''' <returns>商品(T070WrkTblFwdDat)DataTable</returns>
    Public Shared Function FindByPrimaryKey(ByVal process_id As String) As DataTable
        ' Passes an empty extra condition, so only the machine id and process id filters apply.
        Return FindByPrimaryKey(process_id, String.Empty)
    End Function

    ''' <summary>
    ''' 商品(T070WrkTblFwdDat)をすべて取得する。
    ''' </summary>
    ''' <param name="process_id">プロセスID(String)</param>
    ''' <param name="sWhere">追加検索条件(String)</param>
    ''' <returns>商品(T070WrkTblFwdDat)DataTable</returns>
    Public Shared Function FindByPrimaryKey(ByVal process_id As String, ByVal sWhere As String) As DataTable

        '商品
        Dim obj As New DataTable

        'クエリ作成
        Dim obj_Query As PreparedQuery = Nothing

        '検索文作成
        Dim builder As New StringBuilder

        builder.AppendLine(" SELECT              ")
        builder.AppendLine(" *                   ")
        builder.AppendLine(" FROM                ")
        builder.AppendLine(" T070WrkTblFwdDat          ")
        ' 1 = 1 lets sWhere and the fixed filters below each start with AND. sWhere is inserted
        ' verbatim: " AND sort_seq > 3" narrows the result, and an empty string adds only a blank
        ' line.
        builder.AppendLine(" WHERE 1 = 1         ")
        builder.AppendLine(sWhere)
        'ジョブマシンID
        builder.AppendLine(" AND machine_id = " + Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
        builder.AppendLine(" AND process_id = " + Utility.SqlHelper.GetSqlCharForString(process_id))
        builder.AppendLine(" ORDER BY  sort_seq         ")

        ' The query is disposed in Finally whether Fill succeeds or throws. The DataAccess comes
        ' from GetInstance and is not passed in by the caller.
        Try

            obj_Query = DataAccess.GetInstance().CreatePreparedQuery(builder.ToString)
            obj_Query.Fill(obj)

            Return obj

        Catch ex As Exception
            Throw ex
        Finally
            If (Not obj_Query Is Nothing) Then
                obj_Query.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "< ワークテーブルをクリアする >"
    ''' <summary>
    ''' Deletes this machine's rows for the same fixed process id literal that
    ''' InsertWorkTableByShouhin writes, so calling it before a series of inserts leaves only the
    ''' new rows. It runs on the caller's DataAccess and does no commit or rollback itself.
    ''' </summary>
    Public Sub DeleteWorkTableByShouhin(ByVal dAccess As Byd.Connection.DataAccess)
        'クエリ文字列
        Dim builder As New StringBuilder
        'クエリオブジェクト
        Dim query As PreparedQuery = Nothing

        Try
            '削除文作成
            builder.AppendLine(" DELETE FROM T070WrkTblFwdDat ")
            builder.AppendLine(" WHERE   1=1                  ")
            builder.AppendLine(" and machine_id =" + Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
            builder.AppendLine(" and process_id =" + Utility.SqlHelper.GetSqlCharForString("420107M08P01V01"))
            'クエリオブジェクト生成
            query = dAccess.CreatePreparedQuery(builder.ToString)

            '削除実行
            query.ExecuteNoQuery()

            '正常終了
            Return

        Catch ex As Exception
            Throw ex
        Finally
            If (Not query Is Nothing) Then
                query.Dispose()
            End If
        End Try
    End Sub
#End Region

#Region "< ワークテーブル（T070WrkTblFwdDat）登録メソッド >"
    ''' <summary>
    ''' T070WrkTblFwdDatにデータを登録する。
    ''' </summary>
    Public Sub InsertWorkTableByShouhin(ByVal com_member_id As String, ByVal com_pc_id As String, ByVal login_group_id As String, ByVal login_user_id As String _
                             , ByVal shohin_cd As String, ByVal seq As Integer, ByVal dAccess As Byd.Connection.DataAccess)

        ' seq becomes sort_seq, which FindByPrimaryKey orders by. The caller chooses it, and no
        ' duplicate check is done here.
        Const T_NAME = "T070WrkTblFwdDat "

        'クエリ文字列
        Dim builder As New StringBuilder
        'クエリオブジェクト
        Dim query As PreparedQuery = Nothing

        Try

            builder = New StringBuilder
            '登録文作成
            builder.AppendLine(" INSERT INTO " & T_NAME)
            builder.AppendLine(" (                            ")
            builder.AppendLine(" machine_id                   ")
            builder.AppendLine(",process_id                   ")
            builder.AppendLine(",sort_seq                     ")
            builder.AppendLine(",value01                      ")
            builder.AppendLine(",value02                     ")
            builder.AppendLine(",value03                      ")
            builder.AppendLine(",value04                     ")
            builder.AppendLine(",value05                      ")
            builder.AppendLine(" ) VALUES (                   ")
            'マシンID
            builder.AppendLine(Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
            'プロセスID
            builder.AppendLine("," + Utility.SqlHelper.GetSqlCharForString("420107M08P01V01"))
            'シーケンス
            builder.AppendLine("," + Utility.SqlHelper.GetSqlCharForString(seq))
            ' The five strings fill value01 through value05 in parameter order: com_member_id,
            ' com_pc_id, login_group_id, login_user_id, then shohin_cd.
            builder.AppendLine("," + Utility.SqlHelper.GetSqlCharForString(com_member_id))
            builder.AppendLine("," + Utility.SqlHelper.GetSqlCharForString(com_pc_id))
            builder.AppendLine("," + Utility.SqlHelper.GetSqlCharForString(login_group_id))
            builder.AppendLine("," + Utility.SqlHelper.GetSqlCharForString(login_user_id))
            builder.AppendLine("," + Utility.SqlHelper.GetSqlCharForString(shohin_cd))
            builder.AppendLine(" )                            ")
            'クエリオブジェクト生成
            query = dAccess.CreatePreparedQuery(builder.ToString)

            '登録実行
            query.ExecuteNoQuery()

            '正常終了
            Return

        Catch ex As Exception
            Throw ex
        Finally
            If (Not query Is Nothing) Then
                query.Dispose()
            End If
        End Try

    End Sub
#End Region

#Region "転送ワークテーブルの更新処理"
    '-------------------------------------------------------------------------------
    '   転送ワークテーブルの更新処理
    '-------------------------------------------------------------------------------
    Public Shared Function UpdateT070WrkTblFwdDat(ByVal argData As DataTable, ByVal argPROCESS_ID As String) As Boolean

        ' データアクセスオブジェクト
        Dim accessor As DataAccess = Nothing
        ' strRtn starts False, so Finally commits only when the overload returned True.
        Dim strRtn As Boolean = False

        Try
            ' データアクセスオブジェクトを生成
            accessor = DataAccess.GetInstance()
            ' トランザクションを開始
            accessor.BeginTransaction()

            ' The overload either returns True or throws. Any exception is caught here and becomes
            ' a False return after rollback, so callers of this overload never see it.
            strRtn = UpdateT070WrkTblFwdDat(accessor, argData, argPROCESS_ID)

        Catch ex As Exception
            strRtn = False
        Finally
            ' If GetInstance itself threw, accessor is Nothing and neither commit nor rollback is
            ' attempted.
            If (Not accessor Is Nothing) Then
                If strRtn = True Then
                    ' コミット
                    accessor.Commit()
                Else
                    ' ロールバック
                    accessor.Rollback()
                End If
            End If
        End Try
        Return strRtn
    End Function


    ''' <summary>
    ''' Runs on a caller-held DataAccess, so the delete and insert share that transaction. A failure
    ''' in either propagates, letting the caller roll both back together.
    ''' </summary>
    Public Shared Function UpdateT070WrkTblFwdDat(ByVal accessor As DataAccess, ByVal argData As DataTable, ByVal argPROCESS_ID As String) As Boolean

        Dim result As Boolean = False

        Try
            ' 転送ワークテーブルをクリア
            DeleteT070WrkTblFwdDat(accessor, argPROCESS_ID)

            ' 転送ワークテーブルにデータ
            InsertT070WrkTblFwdDat(accessor, argData, argPROCESS_ID)

            ' Reached only when both the delete and the insert finished without throwing.
            result = True

        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

#End Region

#Region "転送ワークテーブルのクリア処理"
    '-------------------------------------------------------------------------------
    '   転送ワークテーブルのクリア処理
    '-------------------------------------------------------------------------------
    Private Shared Sub DeleteT070WrkTblFwdDat(ByVal dAccess As DataAccess _
                                , ByVal argPROCESS_ID As String)

        'クエリ文字列
        Dim builder As New StringBuilder
        'クエリオブジェクト
        Dim query As PreparedQuery = Nothing

        ' The WHERE clause is fixed to this machine and argPROCESS_ID, so rows of other process
        ' ids or machines stay.
        builder.AppendLine("DELETE FROM T070WrkTblFwdDat")
        builder.AppendLine("WHERE machine_id = " + Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
        builder.AppendLine("AND process_id = " + Utility.SqlHelper.GetSqlCharForString(argPROCESS_ID))


        Try

            'クエリオブジェクト生成
            query = dAccess.CreatePreparedQuery(builder.ToString)
            '削除実行
            query.ExecuteNoQuery()

            '正常終了
            Return

        Catch ex As Exception
            Throw ex
        Finally
            If (Not query Is Nothing) Then
                query.Dispose()
            End If
        End Try
    End Sub
#End Region

#Region "転送ワークテーブルへのデータ登録処理"
    '-------------------------------------------------------------------------------
    '   転送ワークテーブルへのデータ登録処理
    '-------------------------------------------------------------------------------
    Private Shared Sub InsertT070WrkTblFwdDat(ByVal dAccess As DataAccess _
                        , ByVal argData As DataTable _
                        , ByVal argPROCESS_ID As String)

        Dim data As DataTable
        Dim insQuery As PreparedQuery = Nothing
        Dim builder As New StringBuilder

        'クエリ作成
        data = argData.Copy

        ' Everything below works on the copy, so the caller's table is never altered. Each key
        ' column is added only when missing; a table that already has one keeps it, and its values
        ' are overwritten.
        If data.Columns.Contains("machine_id") = False Then
            data.Columns.Add("machine_id")
        End If

        If data.Columns.Contains("process_id") = False Then
            data.Columns.Add("process_id")
        End If

        ' Every row gets the current machine id and argPROCESS_ID, matching what
        ' DeleteT070WrkTblFwdDat and FindByPrimaryKey filter on. An empty table loops zero times.
        For Each dRow As DataRow In data.Rows
            dRow.Item("machine_id") = jp.pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.MachineId
            dRow.Item("process_id") = argPROCESS_ID

        Next

        ' Marks every row Unchanged before the rows are handed to insQuery.Insert.
        data.AcceptChanges()

        builder.AppendLine("INSERT INTO T070WrkTblFwdDat(")
        builder.AppendLine(vbTab & "machine_id")
        builder.AppendLine(vbTab & ",process_id")
        builder.AppendLine(vbTab & ",sort_seq")
        builder.AppendLine(vbTab & ",value01")
        ' value02 is written only when the data has that column. For example, three rows with
        ' sort_seq and value01 give a four-column insert, and value02 gets the table default.
        ' value03 to value05 are never set here.
        If data.Columns.Contains("value02") Then
            builder.AppendLine(vbTab & ",value02")
        End If
        builder.AppendLine(") VALUES (")
        builder.AppendLine(vbTab & ":machine_id")
        builder.AppendLine(vbTab & ",:process_id")
        builder.AppendLine(vbTab & ",:sort_seq")
        builder.AppendLine(vbTab & ",:value01")
        ' Uses the same condition as the column list so column and placeholder counts stay equal.
        If data.Columns.Contains("value02") Then
            builder.AppendLine(vbTab & ",:value02")
        End If
        builder.AppendLine(")")

        Try
            'クエリオブジェクト生成
            insQuery = dAccess.CreatePreparedQuery(builder.ToString)

            'データの設定
            insQuery.SetString("machine_id")
            insQuery.SetString("process_id")
            ' sort_seq is bound as an integer and the others as strings, each name matching a
            ' placeholder above.
            insQuery.SetInt("sort_seq")
            insQuery.SetString("value01")
            ' Same value02 condition again, so the parameter list matches the placeholders.
            If data.Columns.Contains("value02") Then
                insQuery.SetString("value02")
            End If
            '登録実行
            insQuery.Insert(data)


        Catch ex As Exception
            Throw ex
        Finally
            If (Not insQuery Is Nothing) Then
                insQuery.Dispose()
            End If
        End Try
    End Sub
#End Region

End Class
End Namespace

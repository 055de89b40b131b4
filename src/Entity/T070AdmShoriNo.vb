' Fetches the processing numbers and dates recorded for the current session's member, PC, login
' group and login user under one processing category, ordered by shori_no ascending. The identity
' values are read from SystemContext, so they must be set before the call. An empty result is
' returned as an empty table without any logging.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    Public Class T070AdmShoriNo

        ''' <summary>
        ''' 処理日付・処理Noテーブルの処理対象データの取得を行う
        ''' </summary>
        ''' <returns>処理日付・処理Noテーブル一部情報の配列</returns>
        ''' <remarks></remarks>
        Public Shared Function GetShoriBiData(ByVal argShoriKubn As String) As DataTable

            Dim dt As DataTable = New DataTable
            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine("  shori_no                  ")
            sql.AppendLine(" ,shori_date                  ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T070AdmShoriNo          ")
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' argShoriKubn is the only caller-supplied filter, so every row of that category for
            ' this identity is returned.
            sql.AppendLine(" AND shori_kbn = " & SqlHelper.GetSqlCharForString(argShoriKubn))
            sql.AppendLine(" ORDER BY shori_no          ")

            '' 実行
            Try
                pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                pQuery.Fill(dt)
                ' Returning inside Try still runs Finally, so the query is disposed after the
                ' table is filled and before the caller receives it.
                Return dt
            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

        End Function

    End Class
End Namespace

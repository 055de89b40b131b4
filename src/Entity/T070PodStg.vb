' Reads the T070PodStg rows that belong to one member, PC and login user, and reports whether the
' matome_use flag is set. The IDs come either from SystemContext or from the caller. Each function
' builds a SQL string and runs it through a PreparedQuery from the shared DataAccess instance. The
' results are filled into a DataTable, and the query is disposed in Finally whether or not the
' fill succeeded.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
	''' <summary>
	''' POD汎用テーブル個別ラベル
	''' </summary>
	''' <remarks></remarks>
	Public Class T070PodStg

		''' <summary>
		''' POD汎用テーブル個別ラベル一覧を取得する
		''' </summary>
		''' <remarks></remarks>
		Public Shared Function GetPodStgList() As DataTable
			Dim resultSet As New DataTable
			Dim query As PreparedQuery
			Dim cmdText As New StringBuilder
			query = Nothing
			cmdText.AppendLine(" SELECT              ")
			cmdText.AppendLine(" *                   ")
			cmdText.AppendLine(" FROM  T070PodStg    ")
			' WHERE 1=1 lets every following condition begin with AND, so filters can be added or
			' removed without special-casing the first one.
			cmdText.AppendLine(" WHERE 1=1           ")
			' Each ID is embedded into the SQL text as a quoted literal produced by
			' GetSqlCharForString.
			cmdText.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
			cmdText.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
			cmdText.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

			Try
				query = DataAccess.GetInstance().CreatePreparedQuery(cmdText.ToString())
				' When nothing matches, the caller receives an empty DataTable rather than
				' Nothing.
				query.Fill(resultSet)
			Catch ex As Exception
				Throw ex
			Finally
				' query is still Nothing if CreatePreparedQuery throws, so this check keeps
				' Finally from failing on Dispose.
				If query IsNot Nothing Then
					query.Dispose()
				End If
			End Try
			Return resultSet
		End Function

		''' <summary>
		''' POD汎用テーブル個別ラベル一覧を取得する
		''' </summary>
		''' <remarks></remarks>
		Public Shared Function GetPodStgList(ByVal argComMemberID As String, ByVal argComPcID As String, ByVal argLoginUserID As String) As DataTable
			Dim resultSet As New DataTable
			Dim query As PreparedQuery
			Dim cmdText As New StringBuilder
			query = Nothing

			cmdText.AppendLine(" SELECT              ")
			cmdText.AppendLine(" *                   ")
			cmdText.AppendLine(" FROM  T070PodStg    ")
			cmdText.AppendLine(" WHERE 1=1           ")
			' This is the same query as the parameterless overload, but the caller supplies the
			' three IDs instead of SystemContext.
			cmdText.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(argComMemberID))
			cmdText.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(argComPcID))
			cmdText.AppendLine(" AND login_user_id = " & SqlHelper.GetSqlCharForString(argLoginUserID))

			Try
				query = DataAccess.GetInstance().CreatePreparedQuery(cmdText.ToString())
				query.Fill(resultSet)
			Catch ex As Exception
				Throw ex
			Finally
				If query IsNot Nothing Then
					query.Dispose()
				End If
			End Try
			Return resultSet
		End Function
		''' <summary>
		''' まとめ印字する/しないの取得
		''' </summary>
		''' <returns>まとめ印字する/しない</returns>
		''' <remarks>
		''' </remarks>
		Public Shared Function GetMatomeUse() As Boolean

			Dim resultSet As DataTable
			Dim result As Boolean = False
			resultSet = New DataTable
			Dim query As PreparedQuery
			Dim cmdText As New StringBuilder
			query = Nothing

			'SQL文の作成
			cmdText.AppendLine("SELECT                                ")
			cmdText.AppendLine("		matome_use  ")
			cmdText.AppendLine("FROM                                  ")
			cmdText.AppendLine("     T070PodStg")
			cmdText.AppendLine(" WHERE 1 = 1             ")
			' Only member and PC are filtered here, not login user, so a flagged row for any user
			' on this PC counts.
			cmdText.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
			cmdText.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
			cmdText.AppendLine("AND matome_use <> '0'")
			cmdText.AppendLine("AND del_kbn = '0'")

			Try
				query = DataAccess.GetInstance().CreatePreparedQuery(cmdText.ToString())
				query.Fill(resultSet)

				' The SQL already excludes '0', so any returned row yields True. For example, zero
				' matching rows leave result at False.
				If resultSet.Rows.Count > 0 Then
					'0以外ならTrue
					If resultSet.Rows(0).Item("matome_use").ToString() <> "0" Then
						result = True
					End If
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

	End Class
End Namespace

' Looks up rows of the T070MemberLinDic linkage table. GetMemberLinDic returns one row for a
' member ID, PC ID and login user ID. GetMemberLinDicData returns every linkage row, left-joined
' with T070PodStg settings. Both keep only rows whose apl_stt_ymd to apl_tmt_ymd range covers the
' value SqlHelper.ConvertSqlDataToLng yields. Each builds its SQL text with SqlHelper quoting and
' fills a DataTable through a prepared query from DataAccess.GetInstance. On failure each disposes
' the query, writes the exception and the SQL text through WriteErrLog, then rethrows.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    Public Class T070MemberLinDic

        ''' <summary>
        ''' [method    ] Get連携先ディスパッチ取得
        ''' [class     ] T070MemberLinDic
        ''' [date      ] 2011/11/18 created
        ''' </summary>
        ''' <param name="ComMemberID">社内メンバーID</param>
        ''' <param name="ComPcID">社内PCID</param>
        ''' <param name="LoginUserID">ログインユーザID</param>
        ''' <returns>連携先ディスパッチ</returns>
        Public Shared Function GetMemberLinDic( _
                            ByVal ComMemberID As String, _
                            ByVal ComPcID As String, _
                            ByVal LoginUserID As String) As DataRow


            Dim dt As DataTable
            Dim dr As DataRow = Nothing
            Dim sql As New StringBuilder
            Dim pQuery As PreparedQuery = Nothing

            dt = New DataTable()
            sql.Append(" SELECT                        ")
            sql.Append("   *                           ")
            sql.Append(" FROM T070MemberLinDic         ")
            ' Each key goes through GetSqlCharForString and is concatenated into the SQL text, so
            ' all three keys must match for a row to qualify.
            sql.Append(" WHERE com_member_id         = " & SqlHelper.GetSqlCharForString(ComMemberID))
            sql.Append(" AND   com_pc_id             = " & SqlHelper.GetSqlCharForString(ComPcID))
            sql.Append(" AND   login_user_id         = " & SqlHelper.GetSqlCharForString(LoginUserID))
            ' Both bounds compare against the same helper value, so a row counts only when
            ' apl_stt_ymd <= value <= apl_tmt_ymd.
            sql.Append(" AND   apl_stt_ymd          <= " & SqlHelper.ConvertSqlDataToLng())
            sql.Append(" AND   apl_tmt_ymd          >= " & SqlHelper.ConvertSqlDataToLng())
            Try

                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                pQuery.Fill(dt)
                pQuery.Dispose()

                ' With no match, dr stays Nothing. When several rows match, only the first is
                ' kept, in whatever order the database returns, since the query has no ORDER BY.
                If dt.Rows.Count > 0 Then
                    dr = dt.Rows(0)
                End If

            Catch ex As Exception
                If pQuery IsNot Nothing Then
                    pQuery.Dispose()
                End If
                '例外ログ出力
                WriteErrLog.i(ex, False)
                ' A second log entry carries the full statement text, so the failing query can be
                ' read from the log next to the exception.
                WriteErrLog.i(New ApplicationException("SQL:" & sql.ToString), False)
                Throw ex
            End Try
            Return dr
        End Function


        '2011/11/17 add start
        ''' <summary>
        ''' ＤＰ連携先情報を取得する
        ''' </summary>
        ''' <returns>検索結果</returns>
        Public Shared Function GetMemberLinDicData() As DataTable
            Dim DT As DataTable = Nothing
            Dim sql As New StringBuilder
            Dim pQuery As PreparedQuery = Nothing
            sql.Append(" select")
            sql.Append("   T070MemberLinDic.com_member_id")
            sql.Append("  ,T070MemberLinDic.com_pc_id")
            sql.Append("  ,T070MemberLinDic.login_user_id")
            sql.Append("  ,T070MemberLinDic.far_mot_cd")
            sql.Append("  ,T070PodStg.matome_use")
            sql.Append("  ,T070PodStg.daibiki_sokin_kbn")
            sql.Append(" from T070MemberLinDic")
            ' The left join keeps linkage rows that have no T070PodStg row; for those, matome_use
            ' and daibiki_sokin_kbn come back as DBNull.
            sql.Append("   left join T070PodStg ")
            sql.Append("   on  T070PodStg.com_member_id = T070MemberLinDic.com_member_id")
            sql.Append("   and T070PodStg.com_pc_id     = T070MemberLinDic.com_pc_id")
            sql.Append("   and T070PodStg.login_user_id = T070MemberLinDic.login_user_id")
            ' WHERE 1=1 lets each following condition start with AND.
            sql.Append(" WHERE 1=1 ")
            sql.Append(" AND   apl_stt_ymd          <= " & SqlHelper.ConvertSqlDataToLng())
            sql.Append(" AND   apl_tmt_ymd          >= " & SqlHelper.ConvertSqlDataToLng())

            Try
                Dim resultDT As New DataTable()
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                pQuery.Fill(resultDT)
                pQuery.Dispose()

                ' DT is assigned only after Fill succeeds; on failure the exception is rethrown,
                ' so this method never returns Nothing from a failed query.
                DT = resultDT

            Catch ex As Exception
                If pQuery IsNot Nothing Then
                    pQuery.Dispose()
                End If
                '例外ログ出力
                WriteErrLog.i(ex, False)
                WriteErrLog.i(New ApplicationException("SQL:" & sql.ToString), False)
                Throw ex
            End Try

            Return DT
        End Function
        '2011/11/17 add end
    End Class
End Namespace

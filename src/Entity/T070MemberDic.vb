' Reads and updates the member ledger table T070MemberDic for the member and PC held in
' SystemContext. Each method builds its SQL as text in a StringBuilder and runs it through a
' PreparedQuery from DataAccess.GetInstance(). That query is disposed in a Finally block, whether
' the call succeeds or throws. The flag readers turn a column value of "1" into True and anything
' else, or no row, into False. The freeze check is the exception: when it finds no row it falls
' back to SystemContext.MemberDic. GetCurrentComMemberInfoPrev calls GetMaxAplTmtYmd first,
' because its WHERE clause is built from the value that method returns.
#Region "Imports"
Imports Byd.Connection
Imports Byd.Connection.DBHelper
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
#End Region

Namespace Entity
    ''' <summary>
    ''' All members are Shared and keep no state between calls; each call builds its own SQL and
    ''' opens its own PreparedQuery.
    ''' </summary>
    Public Class T070MemberDic

#Region "カスタマイズ可能項目のフラグを取得します。"
        ''' <summary>
        ''' カスタマイズ可能項目のフラグを取得します。
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetCustomizeFlg() As Boolean
            Dim result As Boolean = False
            Dim dt As New DataTable

            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing

            sql.AppendLine("SELECT                                ")
            sql.AppendLine("		LblLyoutrFncUtlPbyFlg  ")
            sql.AppendLine("FROM                                  ")
            sql.AppendLine("     T070MemberDic")
            sql.AppendLine(" WHERE 1 = 1             ")
            ' The member and PC come from SystemContext, and the text returned by
            ' SqlHelper.GetSqlCharForString is appended directly into the SQL string.
            sql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' The same ConvertSqlDataToLng value bounds both ends, so only rows whose application
            ' period from apl_stt_ymd to apl_tmt_ymd contains that value are read.
            sql.AppendLine("AND apl_stt_ymd <=" & SqlHelper.ConvertSqlDataToLng)
            sql.AppendLine("AND apl_tmt_ymd >=" & SqlHelper.ConvertSqlDataToLng)

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                query.Fill(dt)

                ' Only the first row is checked, and the value is compared as text: "1" gives
                ' True, while "0", a blank or DBNull (whose ToString is an empty string) give
                ' False.
                If dt.Rows.Count > 0 AndAlso dt.Rows(0).Item("LblLyoutrFncUtlPbyFlg").ToString() = "1" Then
                    result = True
                End If


            Catch ex As Exception
                'ログ出力処理
                Throw ex
            Finally
                ' query is still Nothing if CreatePreparedQuery threw, so this check keeps Finally
                ' from failing on a null reference.
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            Return result
        End Function

#End Region

#Region "問合せ窓口凍結判断処理"
        ''' <summary>
        ''' 問合せ窓口凍結処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetFrzUtlPbyFlg() As Boolean
            ' Delegates with the context's member and PC; a caller that needs another member or PC
            ' passes the IDs to the overload below.
            Return GetFrzUtlPbyFlg(SystemContext.ComMemberID, SystemContext.ComPcID)
        End Function
        ''' <summary>
        ''' 問合せ窓口凍結処理
        ''' </summary>
        ''' <param name="ComMemberID"></param>
        ''' <param name="ComPcID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetFrzUtlPbyFlg(ByVal ComMemberID As String, ByVal ComPcID As String) As Boolean
            Dim ret As Boolean = False
            Dim DtGetFrzUtlPbyFlg As New DataTable

            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing

            sql.AppendLine("SELECT                                ")
            sql.AppendLine("		FrzUtlPbyFlg  ")
            sql.AppendLine("FROM                                  ")
            sql.AppendLine("     T070MemberDic")
            sql.AppendLine(" WHERE 1 = 1             ")
            ' Unlike the other readers in this class, the member and PC come from the arguments
            ' rather than from SystemContext.
            sql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(ComMemberID))
            sql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(ComPcID))
            sql.AppendLine("AND apl_stt_ymd <=" & SqlHelper.ConvertSqlDataToLng)
            sql.AppendLine("AND apl_tmt_ymd >=" & SqlHelper.ConvertSqlDataToLng)

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                query.Fill(DtGetFrzUtlPbyFlg)

                ' A current row with FrzUtlPbyFlg "1" returns True at once. A current row with "0"
                ' skips the fallback below and ends with False.
                If DtGetFrzUtlPbyFlg.Rows.Count > 0 AndAlso DtGetFrzUtlPbyFlg.Rows(0).Item("FrzUtlPbyFlg").ToString() = "1" Then
                    ret = True
                    Return ret
                End If

                ''取得データが0件の時の処理 SystemContextから取得し、1なら凍結
                If DtGetFrzUtlPbyFlg.Rows.Count = 0 AndAlso SystemContext.MemberDic.FrzUtlPbyFlg = "1" Then
                    ret = True
                    Return ret
                End If

            Catch ex As Exception
                'ログ出力処理
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            Return ret
        End Function
#End Region

#Region "会員台帳の現在の情報を取得します"

        ''' <summary>
        ''' 会員台帳の現在の情報を取得します
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetCurrentComMemberInfo() As DataRow

            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing

            sql.AppendLine("SELECT ")
            sql.AppendLine("		*  ")
            sql.AppendLine("FROM ")
            sql.AppendLine("     T070MemberDic")
            sql.AppendLine(" WHERE 1 = 1             ")
            sql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine("AND apl_stt_ymd <=" & SqlHelper.ConvertSqlDataToLng)
            sql.AppendLine("AND apl_tmt_ymd >=" & SqlHelper.ConvertSqlDataToLng)

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

                ' The row is taken before Finally disposes the query; whatever GetFirstRow yields
                ' when no row matches is passed on unchanged.
                Return query.GetFirstRow()

            Catch ex As Exception
                'ログ出力処理
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
        End Function

#End Region

#Region "会員台帳の一世代前の情報を取得します"

        ''' <summary>
        ''' 会員台帳の一世代前の情報を取得します
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetCurrentComMemberInfoPrev() As DataRow
            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing
            Dim maxAplTmtYmd As String = String.Empty
            Dim ret As DataRow = Nothing

            Try
                ' This call must come first, because its result is spliced into the WHERE clause
                ' below as raw text, not through GetSqlCharForString.
                maxAplTmtYmd = GetMaxAplTmtYmd()

                sql.AppendLine("SELECT ")
                sql.AppendLine("		*  ")
                sql.AppendLine("FROM ")
                sql.AppendLine("     T070MemberDic")
                sql.AppendLine(" WHERE 1 = 1             ")
                sql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                ' There is no current-date window here. The row chosen is the one whose
                ' apl_tmt_ymd equals the largest for this member and PC, whether or not that
                ' period covers today.
                sql.AppendLine("AND apl_tmt_ymd =" & maxAplTmtYmd)

                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                ret = query.GetFirstRow()

            Catch ex As Exception
                'ログ出力処理
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' 会員台帳の最新適用終了日付を取得します
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function GetMaxAplTmtYmd() As String

            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing
            ' The latest apl_tmt_ymd of the member and PC, placed into the caller's WHERE clause.
            ' With no row it stays the column name, which matches any row (and there is none).
            Dim result As String = "apl_tmt_ymd"

            sql.AppendLine("SELECT ")
            ' An aggregate without GROUP BY returns exactly one row even when the member and PC
            ' have none, with NULL in apl_tmt_ymd1, so GetFirstRow always has a row to read.
            sql.AppendLine("	    MAX(apl_tmt_ymd) as apl_tmt_ymd1  ")
            sql.AppendLine("FROM ")
            sql.AppendLine("     T070MemberDic")
            sql.AppendLine(" WHERE 1 = 1             ")
            sql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())

                ' GetString converts the column value. An empty result leaves the default in
                ' place, and any non-empty value replaces it.
                Dim maxYmd As String = GetString(query.GetFirstRow().Item("apl_tmt_ymd1"))
                If maxYmd = String.Empty Then
                Else
                    result = maxYmd
                End If


                Return result

            Catch ex As Exception
                'ログ出力処理
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
        End Function
#End Region

#Region "パソコン判別コードの設定"
        ''' <summary>
        ''' パソコン区分コードの設定
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub SetPcHanbetsuCD()
            ' The UPDATE has no WHERE clause, so pc_discrm_cd on every row of T070MemberDic, not
            ' only the current member's, is set to SystemContext.PCCode.
            Dim dt As New DataTable
            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing

            sql.Append("UPDATE T070MemberDic SET ")
            sql.Append("  pc_discrm_cd = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.PCCode))

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                query.ExecuteNoQuery()

            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
        End Sub


#Region "パソコン区分コード白抜け処理"

        ''' <summary>
        ''' パソコン区分コードを白抜けする
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Sub ResetPcHanbetsuCD()
            ' Runs the statement from ResetPcHanbetsuCDSQL and rethrows any failure after
            ' disposing the query.
            Dim dt As New DataTable
            Dim Query As PreparedQuery = Nothing
            Try
                Query = DataAccess.GetInstance().CreatePreparedQuery(ResetPcHanbetsuCDSQL)
                Query.ExecuteNoQuery()
            Catch ex As Exception
                'ログ出力処理
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' パソコン区分コード白抜け処理SQL
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ResetPcHanbetsuCDSQL() As String
            ' Public, so the clearing statement can be obtained as text without executing it.
            Dim sSQL As New StringBuilder

            ' Like SetPcHanbetsuCD this has no WHERE clause, so every row's pc_discrm_cd becomes
            ' NULL; the two methods write and clear the same column.
            sSQL.Append("UPDATE T070MemberDic SET ")
            sSQL.Append("  pc_discrm_cd = null ")

            Return sSQL.ToString
        End Function

#End Region
#End Region


    End Class
End Namespace

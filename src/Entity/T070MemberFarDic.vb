' Reads fare settings from T070MemberFarDic for a member, PC and login user, either alone or
' joined to T070MemberLinDic on member, PC and far_mot_cd. GetOptfixDatKbn and GetRowData filter
' on a date value from SqlHelper.ConvertSqlDataToLng. The SelectMemberFarDicData overloads chain
' down to one that takes the date as yyyyMMdd text and gets its SQL from
' SelectMemberFarDicDataSql. Only GetRowData replaces blank IDs with SystemContext values; the
' parameterless SelectMemberFarDicData passes those values itself. Each path opens its own
' PreparedQuery and releases it before returning or rethrowing.
#Region "Imports"
Imports Byd.Connection
Imports Byd.Connection.DBHelper
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
#End Region

Namespace Entity
    ''' <summary>
    ''' Stateless; all members are Shared, so each call builds and runs its own query.
    ''' </summary>
    Public Class T070MemberFarDic


#Region "ラベル付加サービス使用区分を返す"
        ''' <summary>
        ''' ラベル付加サービス使用区分を返す
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetOptfixDatKbn() As Boolean
            Dim result As Boolean = False
            Dim dt As New DataTable

            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing

            sql.AppendLine("SELECT                ")
            sql.AppendLine("		opt_fix_dat_kbn  ")
            sql.AppendLine("FROM                  ")
            sql.AppendLine("     T070MemberFarDic ")
            sql.AppendLine(" WHERE 1 = 1             ")
            sql.AppendLine(" AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' The same value bounds both ends of the application period. The table is not joined
            ' to T070MemberLinDic here, so the login user plays no part in this flag.
            sql.AppendLine(" AND apl_stt_ymd <= " & SqlHelper.ConvertSqlDataToLng)
            sql.AppendLine(" AND apl_tmt_ymd >= " & SqlHelper.ConvertSqlDataToLng)

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                query.Fill(dt)

                ' Only the first row is checked, as text: "1" gives True, while any other value,
                ' DBNull or no row gives False.
                If dt.Rows.Count > 0 AndAlso dt.Rows(0).Item("opt_fix_dat_kbn").ToString() = "1" Then
                    result = True
                End If


            Catch ex As Exception
                'ログ出力処理
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            Return result
        End Function
#End Region

#Region "運賃取得"
        ''' <summary>
        ''' Returns the first fare row for the member, PC and login user where both the fare row and
        ''' the line-ledger row are inside their application periods, or Nothing when none is found.
        ''' </summary>
        Public Shared Function GetRowData(ByVal argComMemberID As String, ByVal argComPcID As String, ByVal argLoginUserID As String) As DataRow
            Dim blnRet As Boolean = False
            Dim drInfo As DataRow

            Dim sql As New StringBuilder
            Dim query As PreparedQuery = Nothing

            '入力チェック
            argComMemberID = If(argComMemberID <> "", argComMemberID, SystemContext.ComMemberID)
            ' Each blank argument falls back to SystemContext. VB string comparison treats Nothing
            ' as equal to "", so a Nothing argument falls back too; GetRowData(Nothing, "", "U1")
            ' uses the context member and PC with user U1.
            argComPcID = If(argComPcID <> "", argComPcID, SystemContext.ComPcID)
            argLoginUserID = If(argLoginUserID <> "", argLoginUserID, SystemContext.LoginUserID)

            'SQL作成
            sql.AppendLine("SELECT                ")
            ' Only T070MemberFarDic columns are returned; T070MemberLinDic is in FROM only so the
            ' WHERE conditions can filter by login user and far_mot_cd.
            sql.AppendLine("		T070MemberFarDic.*  ")
            sql.AppendLine("FROM                  ")
            sql.AppendLine("     T070MemberFarDic ")
            sql.AppendLine(" ,T070MemberLinDic    ")
            sql.AppendLine(" WHERE 1 = 1             ")
            sql.AppendLine(" AND T070MemberLinDic.com_member_id =" & SqlHelper.GetSqlCharForString(argComMemberID))
            sql.AppendLine(" AND T070MemberLinDic.com_pc_id =" & SqlHelper.GetSqlCharForString(argComPcID))
            sql.AppendLine(" AND T070MemberLinDic.login_user_id =" & SqlHelper.GetSqlCharForString(argLoginUserID))
            sql.AppendLine(" AND T070MemberFarDic.com_member_id = T070MemberLinDic.com_member_id ")
            sql.AppendLine(" AND T070MemberFarDic.com_pc_id = T070MemberLinDic.com_pc_id ")
            sql.AppendLine(" AND T070MemberFarDic.far_mot_cd = T070MemberLinDic.far_mot_cd ")
            ' Both tables must be inside their application periods for the same date value, so a
            ' row that is current in only one of them is excluded.
            sql.AppendLine(" AND T070MemberFarDic.apl_stt_ymd <= " & SqlHelper.ConvertSqlDataToLng)
            sql.AppendLine(" AND T070MemberFarDic.apl_tmt_ymd >= " & SqlHelper.ConvertSqlDataToLng)
            sql.AppendLine(" AND T070MemberLinDic.apl_stt_ymd <= " & SqlHelper.ConvertSqlDataToLng)
            sql.AppendLine(" AND T070MemberLinDic.apl_tmt_ymd >= " & SqlHelper.ConvertSqlDataToLng)

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                drInfo = query.GetFirstRow()

                '取得データが0件の時の処理
                If drInfo Is Nothing Then
                    jp.pelrora.LabelPrintClient.Z01I01V01.Utility.WriteErrLog.i(New System.ApplicationException("会員台帳申請運賃取得エラー＜T070MemberFarDic.GetRowData()＞:" & sql.ToString()), False)
                    Return Nothing
                End If

                Return drInfo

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

#Region "運賃データ取得"
        ''' <summary>
        ''' 運賃データを返す
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function SelectMemberFarDicData() As DataTable
            ' Uses the context's member, PC and login user. The other overloads pass their
            ' arguments to the SQL as given, with no fallback for blanks.
            Return SelectMemberFarDicData(SystemContext.ComMemberID, SystemContext.ComPcID, SystemContext.LoginUserID)
        End Function

        ''' <summary>
        ''' 運賃データを返す
        ''' </summary>
        ''' <param name="comMemberID"></param>
        ''' <param name="comPcID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SelectMemberFarDicData(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String) As DataTable
            ' Formatting with yyyyMMdd gives eight digits with zero-padded month and day, the same
            ' shape as the 19900101 and 99991231 fallbacks used in the SQL.
            Dim nowdate As DateTime = SqlHelper.GetNowDate()
            Return SelectMemberFarDicData(comMemberID, comPcID, LoginUserID, nowdate.ToString("yyyyMMdd"))
        End Function

        ''' <summary>
        ''' 運賃データを返す
        ''' </summary>
        ''' <param name="comMemberID"></param>
        ''' <param name="comPcID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SelectMemberFarDicData(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal curdate As String) As DataTable
            Dim dt As New DataTable
            ' SQL文の取得
            Dim sql As String = SelectMemberFarDicDataSql(comMemberID, comPcID, LoginUserID, curdate)
            ' クエリの実行
            Using query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql)
                ' Exceptions are logged here and then passed on to the caller, so a failure is
                ' not mistaken for having no fares.
                Try
                    query.Fill(dt)
                Catch ex As Exception
                    Utility.WriteErrLog.i(ex, False)
                    ' Throw without an argument rethrows the same exception with its original
                    ' stack trace.
                    Throw
                Finally
                    query.Close()
                End Try
            End Using
            ' An empty table, not Nothing, means no fare row matched.
            Return dt
        End Function

#Region "運賃データ取得用SQL"

        ''' <summary>
        ''' Builds the query text without running it; the explicit column list fixes the columns the
        ''' returned DataTable will have.
        ''' </summary>
        Private Shared Function SelectMemberFarDicDataSql(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal curdate As String) As String
            Dim sql As New StringBuilder
            ' SQL文
            sql.Append("select")
            sql.Append("  mfd.com_member_id")
            sql.Append(", mfd.com_pc_id")
            sql.Append(", mfd.far_mot_cd")
            sql.Append(", mfd.apl_stt_ymd")
            sql.Append(", mfd.apl_tmt_ymd")
            sql.Append(", mfd.mot_far_nm")
            sql.Append(", mfd.opt_fix_dat_kbn")
            sql.Append(", mfd.far_clc_pby_flg")
            sql.Append(", mfd.shop_cop_cd")
            sql.Append(", mfd.shop_cd")
            sql.Append(" from ")
            sql.Append(" T070MemberFarDic as mfd")
            ' The inner join keeps only fare rows that have a line-ledger row with the same
            ' member, PC and far_mot_cd.
            sql.Append(" inner join T070MemberLinDic as mld on (")
            sql.Append("	mfd.com_member_id = mld.com_member_id")
            sql.Append("	and mfd.com_pc_id = mld.com_pc_id")
            sql.Append("	and mfd.far_mot_cd = mld.far_mot_cd")
            sql.Append(")")
            sql.Append(" where ")
            sql.Append(" mld.com_member_id = " & Utility.SqlHelper.GetSqlCharForString(comMemberID))
            sql.Append(" and mld.com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(comPcID))
            sql.Append(" and mld.login_user_id = " & Utility.SqlHelper.GetSqlCharForString(LoginUserID))
            ' curdate goes through GetSqlCharForNumber and is compared with BETWEEN, which
            ' includes both ends, so a period that starts or ends on curdate still matches. Each
            ' bound column is passed to NvlFunction with 19900101 as the start fallback and
            ' 99991231 as the end fallback.
            sql.Append(String.Concat(" and ", Utility.SqlHelper.GetSqlCharForNumber(curdate), " between ", Utility.SqlHelper.NvlFunction("mfd.apl_stt_ymd", Utility.SqlHelper.GetSqlCharForNumber("19900101")), " and ", Utility.SqlHelper.NvlFunction("mfd.apl_tmt_ymd", Utility.SqlHelper.GetSqlCharForNumber("99991231"))))
            ' The same date test is applied to the line-ledger row, so both rows must be valid on
            ' curdate.
            sql.Append(String.Concat(" and ", Utility.SqlHelper.GetSqlCharForNumber(curdate), " between ", Utility.SqlHelper.NvlFunction("mld.apl_stt_ymd", Utility.SqlHelper.GetSqlCharForNumber("19900101")), " and ", Utility.SqlHelper.NvlFunction("mld.apl_tmt_ymd", Utility.SqlHelper.GetSqlCharForNumber("99991231"))))

            Return sql.ToString()
        End Function

#End Region
#End Region

    End Class
End Namespace

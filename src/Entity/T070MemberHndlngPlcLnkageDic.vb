' Reads the table that links an origin member/PC/login-user triple (com_member_id, com_pc_id,
' login_user_id) to a shipping-destination triple (the syu_ columns), for lists, lookups and
' existence checks. Each method builds SQL text in a StringBuilder, turns every value into a
' literal through SqlHelper.GetSqlCharForString, runs it through a PreparedQuery from
' DataAccess.GetInstance(), and disposes that query in Finally. Most queries keep only rows whose
' apl_stt_ymd..apl_tmt_ymd period covers today and key on the logged-in triple held in
' SystemContext. TableInit loads today's rows into a shared DataTable, and CheckPaySaki1 filters
' that table in memory, so TableInit must run before CheckPaySaki1. The list methods return
' DISPLAY_MEMBER/VALUE_MEMBER pairs, where the value is the ids joined by commas.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' 取込担当者処理場所関連マスタアクセスを表すクラス
    ''' </summary>
    ''' <remarks>取込担当者処理場所関連マスタへのアクセスを行うクラス</remarks>
    Public Class T070MemberHndlngPlcLnkageDic

        ''' <summary>
        ''' Shared cache, filled only by TableInit and read only by CheckPaySaki1. It holds the rows
        ''' that were active on the day TableInit last ran, not on the day of a later check.
        ''' </summary>
        Private Shared m_T070MemberHndlngPlcLnkageDic As DataTable = Nothing

        Public Shared Sub TableInit()

            ' Cleared before the query runs, so a failed load leaves the cache as Nothing rather
            ' than holding the previous load's rows.
            m_T070MemberHndlngPlcLnkageDic = Nothing

            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            ' No del_kbn condition is added here, unlike FindByPrimaryKey, so rows with any
            ' del_kbn value are cached. "WHERE 1 = 1" lets every later condition start with AND.
            sbSql.Append(" SELECT              ")
            sbSql.Append(" *                   ")
            sbSql.Append(" FROM                ")
            sbSql.Append(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.Append(" WHERE 1 = 1         ")

            ' Both branches keep only rows whose period contains today. Each builds today as an
            ' eight-digit yyyymmdd string, one with Format(now()) and the other with T-SQL CONVERT
            ' style 112. The comparison with the stored yyyymmdd columns works as text because
            ' that layout sorts in date order, and BETWEEN is inclusive, so rows starting or
            ' ending today match.
            If SystemContext.SysInfo.SQLType = 0 Then
                sbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            Else
                sbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            End If

            Try
                ' SQL生成
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                ' Fills a local table and assigns it to the shared field only after Fill returns,
                ' so the cache never holds a half-filled table.
                preMain.Fill(dtMain)
                m_T070MemberHndlngPlcLnkageDic = dtMain

            Catch ex As Exception
                Throw ex
            Finally
                ' Runs on success and on failure, so the prepared query is released before any
                ' exception reaches the caller.
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' 取込担当者処理場所関連マスタのレコードを、主キーで1レコード取得する
        ''' </summary>
        ''' <returns>レコード</returns>
        Public Shared Function FindByPrimaryKey( _
                                 com_member_id As String _
                               , com_pc_id As String _
                               , login_user_id As String _
                               , syu_com_member_id As String _
                               , syu_com_pc_id As String _
                               , syu_login_user_id As String _
                               , apl_stt_ymd As String _
                             ) As DataRow

            ' The seven parameters are the full key: both id triples plus the period start, which
            ' picks one period row directly instead of using a date window.
            Dim dtMain As DataRow = Nothing
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            sbSql.Append(" SELECT              ")
            sbSql.Append(" *                   ")
            sbSql.Append(" FROM                ")
            sbSql.Append(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.Append(" WHERE 1 = 1         ")
            ' Only rows with del_kbn '0' can be returned, so a logically deleted row yields no
            ' result even when all key values match.
            sbSql.Append(" AND del_kbn = '0'   ")

            ' Each value is boxed to Object and passed to GetSqlCharForString, which produces the
            ' SQL literal placed after the equals sign.
            sbSql.Append(" AND com_member_id = " + SqlHelper.GetSqlCharForString(CType(com_member_id, Object)))
            sbSql.Append(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(CType(com_pc_id, Object)))
            sbSql.Append(" AND login_user_id = " + SqlHelper.GetSqlCharForString(CType(login_user_id, Object)))
            sbSql.Append(" AND syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(syu_com_member_id, Object)))
            sbSql.Append(" AND syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(syu_com_pc_id, Object)))
            sbSql.Append(" AND syu_login_user_id = " + SqlHelper.GetSqlCharForString(CType(syu_login_user_id, Object)))
            sbSql.Append(" AND apl_stt_ymd = " + SqlHelper.GetSqlCharForString(CType(apl_stt_ymd, Object)))

            Try

                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                ' With every key column fixed, at most one row is expected; the method returns
                ' whatever GetFirstRow yields for the match.
                dtMain = preMain.GetFirstRow()
                Return dtMain

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

        End Function

        Public Shared Function GetMemberUserList() As DataTable

            ' The parameterless form uses the three-name display text rather than syu_entry_nm.
            Return GetMemberUserList(False)

        End Function

        Public Shared Function GetMemberUserList(ByVal IsSyuEntryName As Boolean) As DataTable

            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            sbSql.Append(" SELECT              ")
            ' With True, the display is syu_entry_nm and each id is RTRIMmed, so ids "M1  ", "P1",
            ' "U1" give VALUE_MEMBER "M1,P1,U1". With False, the display joins the three
            ' destination names with spaces, and the ids are joined without RTRIM, so the same ids
            ' give "M1  ,P1,U1" and any padding stays inside the key.
            If (IsSyuEntryName) Then
                sbSql.Append(" syu_entry_nm as [DISPLAY_MEMBER]   ")
                sbSql.Append(" ,RTRIM(syu_com_member_id) + ',' +  RTRIM(syu_com_pc_id)  + ',' + RTRIM(syu_login_user_id) as [VALUE_MEMBER]")
            Else
                sbSql.Append(" syu_com_member_nm + ' ' +  syu_com_pc_nm  + ' ' +  syu_login_user_nm as [DISPLAY_MEMBER]    ")
                sbSql.Append(",syu_com_member_id + ',' +  syu_com_pc_id  + ',' +  syu_login_user_id as [VALUE_MEMBER]   ")
            End If
            sbSql.Append(" FROM                ")
            sbSql.Append(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.Append(" WHERE 1 = 1         ")
            ' Only rows where the logged-in user is the origin are listed, so each row offers one
            ' of that user's destinations.
            sbSql.Append(" AND com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.Append(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.Append(" AND login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))

            If SystemContext.SysInfo.SQLType = 0 Then
                sbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            Else
                sbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            End If

            ' The display order comes from the table's ScrLstDspOrdNum column, not from names or
            ' ids.
            sbSql.AppendLine(" ORDER BY ScrLstDspOrdNum ")


            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                Return dtMain

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' GetMotoMemberUserListで取得した値を構成する元データをDataTableに設定する
        ''' </summary>
        Public Shared Function GetBaseMemberUserList(ByVal SakiUser As Boolean) As DataTable

            ' Each row pairs the origin names for display with a six-id key that identifies both
            ' sides of the link.
            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            sbSql.AppendLine(" SELECT              ")
            ' DISTINCT merges rows only when every selected column is equal, for example two rows
            ' of the same link that differ only in columns not selected here.
            sbSql.AppendLine(" DISTINCT ")
            sbSql.AppendLine(" moto_com_member_nm + ' ' +  moto_com_pc_nm  + ' ' +  moto_login_user_nm as [DISPLAY_MEMBER]   ")
            ' The key lists the origin ids first and then the destination ids, each RTRIMmed, for
            ' example "M1,P1,U1,M2,P2,U2".
            sbSql.AppendLine(" ,RTRIM(com_member_id)     + ',' +  RTRIM(com_pc_id)      + ',' + RTRIM(login_user_id)      + ',' + ")
            sbSql.AppendLine("  RTRIM(syu_com_member_id) + ',' +  RTRIM(syu_com_pc_id)  + ',' + RTRIM(syu_login_user_id) as [VALUE_MEMBER]")
            ' The raw id columns are returned too, so callers can read single ids without
            ' splitting VALUE_MEMBER.
            sbSql.AppendLine(" ,com_member_id,com_pc_id,login_user_id,syu_com_member_id,syu_com_pc_id,syu_login_user_id  ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")
            ' With SakiUser True, the logged-in triple is matched on the destination side. With
            ' False, it is matched on the origin side. The display is always the origin names.
            If (SakiUser) Then
                sbSql.AppendLine(" AND syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
                sbSql.AppendLine(" AND syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
                sbSql.AppendLine(" AND syu_login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            Else
                sbSql.AppendLine(" AND com_member_id     = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
                sbSql.AppendLine(" AND com_pc_id     = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
                sbSql.AppendLine(" AND login_user_id     = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            End If

            If SystemContext.SysInfo.SQLType = 0 Then
                sbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            Else
                sbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            End If

            ' Ordered by the six id columns, not by ScrLstDspOrdNum as the other lists are.
            sbSql.AppendLine(" ORDER BY com_member_id,com_pc_id,login_user_id,syu_com_member_id,syu_com_pc_id,syu_login_user_id  ")

            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                Return dtMain

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 出荷登録名の一覧をDataTableに設定する
        ''' </summary>
        Public Shared Function GetEntryMemberUserList(ByVal SakiUser As Boolean) As DataTable

            ' Returns the same six-id key as GetBaseMemberUserList, but shows syu_entry_nm and has
            ' no DISTINCT, so every matching row is kept, ordered by ScrLstDspOrdNum.
            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" syu_entry_nm as [DISPLAY_MEMBER]   ")
            sbSql.AppendLine(" ,RTRIM(com_member_id)     + ',' +  RTRIM(com_pc_id)      + ',' + RTRIM(login_user_id)      + ',' + ")
            sbSql.AppendLine("  RTRIM(syu_com_member_id) + ',' +  RTRIM(syu_com_pc_id)  + ',' + RTRIM(syu_login_user_id) as [VALUE_MEMBER]")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")
            ' SakiUser chooses which side must equal the logged-in triple: True is the destination
            ' side, False is the origin side.
            If (SakiUser) Then
                sbSql.AppendLine(" AND syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
                sbSql.AppendLine(" AND syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
                sbSql.AppendLine(" AND syu_login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            Else
                sbSql.AppendLine(" AND com_member_id     = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
                sbSql.AppendLine(" AND com_pc_id     = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
                sbSql.AppendLine(" AND login_user_id     = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            End If

            If SystemContext.SysInfo.SQLType = 0 Then
                sbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            Else
                sbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            End If

            sbSql.AppendLine(" ORDER BY ScrLstDspOrdNum ")

            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                Return dtMain

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 出荷先の一覧をDataTableに設定する
        ''' </summary>
        Public Shared Function GetSakiMemberUserList() As DataTable

            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            ' VALUE_MEMBER holds only the three destination ids. The appended
            ' T070MemberHndlngPlcLnkageDic.* adds every table column beside the two aliases.
            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" syu_entry_nm as [DISPLAY_MEMBER]   ")
            sbSql.AppendLine(" ,RTRIM(syu_com_member_id) + ',' +  RTRIM(syu_com_pc_id)  + ',' + RTRIM(syu_login_user_id) as [VALUE_MEMBER]")
            sbSql.AppendLine(" ,T070MemberHndlngPlcLnkageDic.*    ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")
            ' The two bracketed groups are joined by OR, so a row qualifies when the logged-in
            ' triple is either its origin or its destination. Each qualifying row appears once.
            sbSql.AppendLine(" AND (( ")
            sbSql.AppendLine("  com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.AppendLine(" AND login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            sbSql.AppendLine(" ) OR ( ")
            sbSql.AppendLine("  syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.AppendLine(" AND syu_login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            sbSql.AppendLine(" )) ")

            If SystemContext.SysInfo.SQLType = 0 Then
                sbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            Else
                sbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            End If

            sbSql.AppendLine(" ORDER BY ScrLstDspOrdNum ")

            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                Return dtMain

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 元ユーザーの一覧をDataTableに設定する
        ''' </summary>
        Public Shared Function GetMotoMemberUserList() As DataTable

            ' The parameterless form matches the logged-in triple only on the origin side.
            Return GetMotoMemberUserList(False)

        End Function

        ''' <summary>
        ''' 元ユーザーの一覧をDataTableに設定する
        ''' </summary>
        Public Shared Function GetMotoMemberUserList(ByVal mode As Boolean) As DataTable

            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            ' Only origin columns are selected, so DISTINCT merges one origin linked to several
            ' destinations into a single row.
            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" DISTINCT ")
            sbSql.AppendLine(" moto_com_member_nm + ' ' +  moto_com_pc_nm  + ' ' +  moto_login_user_nm as [DISPLAY_MEMBER]   ")
            sbSql.AppendLine(" ,RTRIM(com_member_id) + ',' +  RTRIM(com_pc_id)  + ',' + RTRIM(login_user_id) as [VALUE_MEMBER] ")
            sbSql.AppendLine(" ,com_member_id,com_pc_id,login_user_id,moto_com_member_nm,moto_com_pc_nm,moto_login_user_nm  ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")

            ' The brackets balance in both modes. With mode False the clause is "AND (( origin
            ' match ))". With mode True it becomes "AND (( origin match ) OR ( destination match
            ' ))".
            sbSql.AppendLine(" AND (( ")
            sbSql.AppendLine("  com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.AppendLine(" AND login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            ' With mode True, rows where the logged-in triple is the destination also contribute
            ' their origin, so the user's own origins and the origins that ship to the user are
            ' listed together.
            If (mode) Then
                sbSql.AppendLine(" ) OR ( ")
                sbSql.AppendLine("  syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
                sbSql.AppendLine(" AND syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
                sbSql.AppendLine(" AND syu_login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            End If
            sbSql.AppendLine(" )) ")

            If SystemContext.SysInfo.SQLType = 0 Then
                sbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            Else
                sbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN apl_stt_ymd AND apl_tmt_ymd ")
            End If

            ' The sort starts with the three ids, so the names only decide order between rows that
            ' share the same id triple.
            sbSql.AppendLine(" ORDER BY com_member_id,com_pc_id,login_user_id,moto_com_member_nm,moto_com_pc_nm,moto_login_user_nm  ")

            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                Return dtMain

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' Rows are matched on the logged-in member and PC as destination, and the destination
        ''' login user is not constrained. The method returns each origin triple with
        ''' syu_login_user_id, so callers can tell which destination login a row serves.
        ''' </summary>
        Public Shared Function GetSyukkaSakiData() As DataTable
            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()
            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" com_member_id       ")
            sbSql.AppendLine(",com_pc_id           ")
            sbSql.AppendLine(",login_user_id       ")
            sbSql.AppendLine(",syu_login_user_id   ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")
            sbSql.AppendLine(" AND syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            ' This period check uses the value from ConvertSqlDataToLng rather than the dialect
            ' branch. The same value is set against both bounds, so the row's period must enclose
            ' it, both ends inclusive. There is no ORDER BY, so row order is not fixed.
            sbSql.AppendLine(" AND apl_stt_ymd <= " + SqlHelper.ConvertSqlDataToLng())
            sbSql.AppendLine(" AND apl_tmt_ymd >= " + SqlHelper.ConvertSqlDataToLng())
            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                Return dtMain
            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try
        End Function
        ''' <summary>
        ''' Mirrors GetSyukkaSakiData: it matches the logged-in member and PC as origin, returns the
        ''' destination member and PC with both login ids, and sorts by ScrLstDspOrdNum.
        ''' </summary>
        Public Shared Function GetSyukkaSakiData2() As DataTable
            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()
            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" syu_com_member_id   ")
            sbSql.AppendLine(",syu_com_pc_id       ")
            sbSql.AppendLine(",login_user_id       ")
            sbSql.AppendLine(",syu_login_user_id   ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")
            sbSql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.AppendLine(" AND apl_stt_ymd <= " + SqlHelper.ConvertSqlDataToLng())
            sbSql.AppendLine(" AND apl_tmt_ymd >= " + SqlHelper.ConvertSqlDataToLng())
            sbSql.AppendLine(" ORDER BY ScrLstDspOrdNum ")
            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                Return dtMain
            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' 引数の内容で関連性チェック
        ''' </summary>
        ''' <param name="Kbn">処理区分</param>
        ''' <param name="moto_commember_id">元会員ID</param>
        ''' <param name="moto_pc_id">元端末ID</param>
        ''' <param name="moto_login_user_id">元ログイン者ID</param>
        ''' <param name="saki_commember_id">出荷先会員ID</param>
        ''' <param name="saki_pc_id">出荷先端末ID</param>
        ''' <param name="saki_login_user_id">出荷先ログイン者ID</param>
        ''' <returns>True：レコードあり False：レコードなし</returns>
        Public Shared Function CheckPaySaki(ByVal Kbn As String, ByVal moto_commember_id As String, ByVal moto_pc_id As String, ByVal moto_login_user_id As String, _
                                            ByVal saki_commember_id As String, ByVal saki_pc_id As String, ByVal saki_login_user_id As String) As Boolean
            ' Returns True when at least one row exists that links the exact origin triple to the
            ' exact destination triple, is active on the helper's date, and has the
            ' PytClnHndlngPlcDiv derived from Kbn.
            Dim Ret As Boolean = False
            Dim paytclnflg As String
            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            ' Only "0" maps to "0". Every other value, such as "1", "2" or Nothing (which compares
            ' as an empty string), maps to "1".
            If Kbn = "0" Then
                paytclnflg = "0"
            Else
                paytclnflg = "1"
            End If

            'SQL文の設定
            sbSql.AppendLine(" SELECT ")
            sbSql.AppendLine("     com_member_id ")
            sbSql.AppendLine(" FROM T070MemberHndlngPlcLnkageDic ")
            ' All six ids are fixed, so only the one linked pair is examined. del_kbn is not
            ' checked here.
            sbSql.AppendLine(" WHERE T070MemberHndlngPlcLnkageDic.syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(saki_commember_id, Object)))
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(saki_pc_id, Object)))
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.syu_login_user_id = " + SqlHelper.GetSqlCharForString(CType(saki_login_user_id, Object)))
            '元データの場合も検索条件に含める
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.com_member_id = " + SqlHelper.GetSqlCharForString(CType(moto_commember_id, Object)))
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.com_pc_id = " + SqlHelper.GetSqlCharForString(CType(moto_pc_id, Object)))
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.login_user_id = " + SqlHelper.GetSqlCharForString(CType(moto_login_user_id, Object)))
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.apl_stt_ymd <= " + SqlHelper.ConvertSqlDataToLng())
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.apl_tmt_ymd >= " + SqlHelper.ConvertSqlDataToLng())
            sbSql.AppendLine("   AND T070MemberHndlngPlcLnkageDic.PytClnHndlngPlcDiv  = " + SqlHelper.GetSqlCharForString(CType(paytclnflg, Object)))


            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)

                ' Only the row count is used; the selected com_member_id values are ignored.
                If dtMain.Rows.Count > 0 Then
                    Ret = True
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try

            Return Ret
        End Function

        Public Shared Function CheckPaySaki1(ByVal Kbn As String, ByVal moto_commember_id As String, ByVal moto_pc_id As String, ByVal moto_login_user_id As String, _
                                            ByVal saki_commember_id As String, ByVal saki_pc_id As String, ByVal saki_login_user_id As String) As Boolean
            ' Performs the same check as CheckPaySaki against the cached table, without a database
            ' query.
            Dim Ret As Boolean = False
            Dim paytclnflg As String

            If Kbn = "0" Then
                paytclnflg = "0"
            Else
                paytclnflg = "1"
            End If

            'SQL文の設定
            Dim sb As New System.Text.StringBuilder()
            ' The text is a DataTable.Select filter expression. Single quotes inside values are
            ' doubled so that, for example, A'B becomes the literal 'A''B'. Values are compared
            ' exactly, so any trailing blanks must match the stored text.
            sb.AppendLine("       syu_com_member_id = '" + Replace(saki_commember_id, "'", "''") + "'")
            sb.AppendLine("   AND syu_com_pc_id = '" + Replace(saki_pc_id, "'", "''") + "'")
            sb.AppendLine("   AND syu_login_user_id = '" + Replace(saki_login_user_id, "'", "''") + "'")
            sb.AppendLine("   AND com_member_id = '" + Replace(moto_commember_id, "'", "''") + "'")
            sb.AppendLine("   AND com_pc_id = '" + Replace(moto_pc_id, "'", "''") + "'")
            sb.AppendLine("   AND login_user_id = '" + Replace(moto_login_user_id, "'", "''") + "'")
            ' paytclnflg is always "0" or "1" from the mapping above, so it is inserted without
            ' escaping.
            sb.AppendLine("   AND PytClnHndlngPlcDiv  = '" + paytclnflg + "'")

            ' Requires a prior TableInit, because the field is Nothing until a load succeeds. No
            ' date condition is added, because the cache already holds only rows that were active
            ' when it was loaded.
            If m_T070MemberHndlngPlcLnkageDic.Select(sb.ToString()).Length > 0 Then
                Ret = True
            End If

            Return Ret
        End Function

        ''' <summary>
        ''' レコードの有無チェック
        ''' </summary>
        ''' <returns>0件以上：True,0件：False</returns>
        Public Shared Function CheckRecord() As Boolean
            ' Returns True when the logged-in triple is the origin of at least one row active on
            ' the helper's date. The selected columns are never read; only the row count matters.
            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" com_member_id       ")
            sbSql.AppendLine(",com_pc_id           ")
            sbSql.AppendLine(",login_user_id       ")
            sbSql.AppendLine(",syu_login_user_id   ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")
            sbSql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.AppendLine(" AND login_user_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.LoginUserID, Object)))
            sbSql.AppendLine(" AND apl_stt_ymd <= " + SqlHelper.ConvertSqlDataToLng())
            sbSql.AppendLine(" AND apl_tmt_ymd >= " + SqlHelper.ConvertSqlDataToLng())

            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                If dtMain.Rows.Count > 0 Then
                    ' Returning from inside Try still runs Finally, so the query is disposed
                    ' before the True reaches the caller.
                    Return True
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try
            Return False
        End Function

        ''' <summary>
        ''' A looser test than CheckRecord. It matches only the logged-in member and PC, ignores the
        ''' login user, and accepts a match on either the origin side or the destination side.
        ''' </summary>
        Public Shared Function CheckRecordAll() As Boolean
            Dim dtMain As New DataTable
            Dim preMain As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder()

            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" com_member_id       ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070MemberHndlngPlcLnkageDic       ")
            sbSql.AppendLine(" WHERE 1 = 1         ")
            sbSql.AppendLine(" AND (( ")
            sbSql.AppendLine("  com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.AppendLine(" ) OR ( ")
            sbSql.AppendLine("  syu_com_member_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComMemberID, Object)))
            sbSql.AppendLine(" AND syu_com_pc_id = " + SqlHelper.GetSqlCharForString(CType(SystemContext.ComPcID, Object)))
            sbSql.AppendLine(" )) ")
            ' These date bounds apply to both OR groups, because they sit outside the closing
            ' double bracket.
            sbSql.AppendLine(" AND apl_stt_ymd <= " + SqlHelper.ConvertSqlDataToLng())
            sbSql.AppendLine(" AND apl_tmt_ymd >= " + SqlHelper.ConvertSqlDataToLng())

            Try
                preMain = DataAccess.GetInstance().CreatePreparedQuery(sbSql.ToString())
                preMain.Fill(dtMain)
                If dtMain.Rows.Count > 0 Then
                    Return True
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If preMain IsNot Nothing Then
                    preMain.Dispose()
                End If
            End Try
            Return False
        End Function

    End Class

End Namespace

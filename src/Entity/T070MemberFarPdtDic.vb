' Reads and maintains the per-member fare-product rows of T070MemberFarPdtDic, joined with the
' fare-mode table T070MemberFarDic, the login link table T070MemberLinDic and T030 master tables.
' Each query is SQL text built in a StringBuilder and run through a PreparedQuery that fills a
' DataTable. Most reads keep only rows whose apply start/end range contains today, using one date
' per call taken from SqlHelper. ChakuRecMake rebuilds every row with product code '00200' from
' T070MemberFarDic through a DataAccess the caller supplies. CheckMemberFarPdtDicData leaves its
' finding in the shared T030MasterUpFlg, so that property is only meaningful after the check has
' run.
Option Explicit On
Imports Byd.Connection
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
    ''' <summary>
    ''' Holds both Shared members and instance members, but no instance state. The instance methods
    ''' still need a New T070MemberFarPdtDic to be called, even though they read nothing from Me.
    ''' </summary>
    Public Class T070MemberFarPdtDic
        ''' <summary>
        ''' Backing field for T030MasterUpFlg. Because it is Shared, one value serves the whole
        ''' process. CheckMemberFarPdtDicData resets it to False and may set it to True, and the
        ''' property setter can overwrite it, so the value seen is whatever the last writer stored.
        ''' </summary>
        Private Shared m_T030MasterUpFlg As Boolean

        ''' <summary>
        ''' 郵便料金計算対象区分　プロパティ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Property T030MasterUpFlg() As Boolean
            Get
                ' Returns the value left by the most recent CheckMemberFarPdtDicData run or setter
                ' call. It is False until either has set it.
                Return m_T030MasterUpFlg
            End Get
            Set(ByVal value As Boolean)
                m_T030MasterUpFlg = value
            End Set
        End Property


#Region "荷物種別のQRコード値を取得"

        ''' <summary>
        ''' Convenience overload that reads the member, PC and login user from SystemContext and
        ''' passes them on. It ends in the five-argument overload with today's date.
        ''' </summary>
        Public Shared Function SelectQRCodeValue(ByVal LabelPrintShohinCode As String) As DataTable
            Return SelectQRCodeValue(SystemContext.ComMemberID, SystemContext.ComPcID, SystemContext.LoginUserID, LabelPrintShohinCode)
        End Function

        Public Shared Function SelectQRCodeValue(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal LabelPrintShohinCode As String) As DataTable
            ' The date is fetched once here and formatted as eight digits (year, month, day). The
            ' same string then bounds every validity range in the query.
            Dim currentDate As DateTime = SqlHelper.GetNowDate()
            ' Passing the date in explicitly lets the five-argument overload be called for a date
            ' other than today with otherwise identical behaviour.
            Return SelectQRCodeValue(comMemberID, comPcID, LoginUserID, LabelPrintShohinCode, currentDate.ToString("yyyyMMdd"))
        End Function

        Public Shared Function SelectQRCodeValue(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal LabelPrintShohinCode As String, ByVal curdate As String) As DataTable
            Dim dataTable As New DataTable
            Dim strSql As String
            ' The SQL text, with all values already embedded, comes from SelectQRCodeValueSql. No
            ' parameters are bound on the PreparedQuery afterwards.
            strSql = SelectQRCodeValueSql(comMemberID, comPcID, LoginUserID, LabelPrintShohinCode, curdate)
            Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(strSql)
                Try
                    ' Fill loads every result row into the new DataTable. If no row matches, the
                    ' table is returned with its columns and zero rows rather than Nothing.
                    query.Fill(dataTable)
                Catch ex As Exception
                    ' Unlike the other readers in this class, this one logs the exception before
                    ' rethrowing it. Throw without an argument keeps the original stack trace for
                    ' the caller.
                    Utility.WriteErrLog.i(ex)
                    Throw
                Finally
                    ' Close runs on success and failure alike. The Using block then disposes the
                    ' query as well.
                    query.Close()
                End Try
            End Using
            Return dataTable
        End Function

        ''' <summary>
        ''' Builds one SELECT that starts from the user's link rows in T070MemberLinDic and the
        ''' matching fare-product rows for a single product code. It then attaches company, customer
        ''' and card master data, using only master rows valid on currentDate.
        ''' </summary>
        Private Shared Function SelectQRCodeValueSql(ByVal comMemberID As String, ByVal comPcID As String, ByVal LoginUserID As String, ByVal LabelPrintShohinCD As String, ByVal currentDate As String) As String
            Dim sbSql As New StringBuilder()

            sbSql.Append("select")
            sbSql.Append("  fpd.ent_cod")
            sbSql.Append(", fpd.bes_cod")
            sbSql.Append(", fpd.dep001_cod")
            sbSql.Append(", fpd.dep002_cod")
            ' EntNme is always an empty-string column. BEsNme takes the customer master's
            ' DocSnTCliNme1 under a new name.
            sbSql.Append(", '' AS EntNme")
            sbSql.Append(", cust.DocSnTCliNme1 AS BEsNme")
            sbSql.Append(", cust.BEsPslNum")
            sbSql.Append(", cust.BEsAdrString")
            sbSql.Append(", card.CrdFstIssYmd")
            sbSql.Append(", card.CrdRIeYmd")
            ' RTRIM strips trailing spaces from the payment-method code. A padded value such as '1
            ' ' therefore arrives as '1' under the alias lbl_prt_member_pay_cd.
            sbSql.Append(", rtrim(fpd.LblPrtMemberPytMtdCod) as lbl_prt_member_pay_cd")
            sbSql.Append(" from ")
            ' The three opening parentheses pair with the single ')' that starts each of the three
            ' left-join lines below. Together they group the joins left to right, so adding or
            ' removing a join means adjusting this count too.
            sbSql.Append("(((")
            sbSql.Append("T070MemberLinDic As mld")
            ' The inner join keeps only fare-product rows that share member ID, PC ID and fare
            ' mode with a link row. A link row with no product row yields nothing.
            sbSql.Append("  inner join T070MemberFarPdtDic as fpd on (mld.com_member_id = fpd.com_member_id and mld.com_pc_id = fpd.com_pc_id and mld.far_mot_cd = fpd.far_mot_cd) ")
            ' Left joins keep each fare-product row even when no master row is valid on
            ' currentDate; the master columns are then NULL. Here the date is rendered with
            ' GetSqlCharForString, while the WHERE clause renders the same date with
            ' GetSqlCharForNumber.
            sbSql.Append(") left join T030CmnCompNameAddrMst as cmp on (fpd.ent_cod = cmp.EntCod and " + SqlHelper.GetSqlCharForString(currentDate) + " between cmp.RcdAplSttYmd and cmp.RcdAplTmtYmd) ")
            sbSql.Append(") left join T030CmnCstmNameAddrMst as cust on (fpd.ent_cod = cust.EntCod and fpd.bes_cod = cust.BEsCod and " + SqlHelper.GetSqlCharForString(currentDate) + " between cust.RcdAplSttYmd and cust.RcdAplTmtYmd) ")
            ' The card master must match all four codes (enterprise, bes, dep001, dep002) as well
            ' as the date range.
            sbSql.Append(") left join T030CmnCardInfoMst as card on (fpd.dep002_cod = card.Dep002Cod and fpd.dep001_cod = card.Dep001Cod and fpd.bes_cod = card.BEsCod and fpd.ent_cod = card.EntCod and " + SqlHelper.GetSqlCharForString(currentDate) + " between card.RcdAplSttYmd and card.RcdAplTmtYmd) ")
            sbSql.Append(" where ")
            sbSql.Append(" mld.com_member_id = " + SqlHelper.GetSqlCharForString(comMemberID))
            sbSql.Append(" and mld.com_pc_id = " + SqlHelper.GetSqlCharForString(comPcID))
            ' Filtering on login_user_id restricts the result to fare modes linked to this user.
            ' Another user of the same member and PC may see different rows.
            sbSql.Append(" and mld.login_user_id = " + SqlHelper.GetSqlCharForString(LoginUserID))
            sbSql.Append(" and fpd.kamotsu_sho_cd = " + SqlHelper.GetSqlCharForString(LabelPrintShohinCD))
            ' Both the link row and the fare-product row must be valid on currentDate. If either
            ' one has expired, the row drops out even when the masters are still valid.
            sbSql.Append(" and " + SqlHelper.GetSqlCharForNumber(currentDate) + " between mld.apl_stt_ymd and mld.apl_tmt_ymd")
            sbSql.Append(" and " + SqlHelper.GetSqlCharForNumber(currentDate) + " between fpd.apl_stt_ymd and fpd.apl_tmt_ymd")

            Return sbSql.ToString
        End Function

#End Region

        ''' <summary>
        ''' 会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。
        ''' </summary>
        ''' <param name="argComMemberID">会員企業ID</param>
        ''' <param name="argComPcID">利用者企業ID</param>
        ''' <param name="argLoginUserID">ログインユーザーID</param>
        ''' <param name="argLblShohinCd">値の無い場合、全ての料金種別コードのデータが取得。</param>
        ''' <returns>取得したデータ</returns>
        ''' <remarks>会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。</remarks>
        Public Function GetMemberFarPdtDicData(ByVal argComMemberID As String,
                                                ByVal argComPcID As String,
                                                ByVal argLoginUserID As String,
                                                Optional ByVal argLblShohinCd As String = "") As DataTable
            ' Passes an empty fare mode. The shared builder then goes through T070MemberLinDic and
            ' filters by login user instead of by fare mode.
            Return Me._GetMemberFarPdtDicData(argComMemberID, argComPcID, argLoginUserID, String.Empty, argLblShohinCd)
        End Function

        ''' <summary>
        ''' 会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。
        ''' </summary>
        ''' <param name="argComMemberID">会員企業ID</param>
        ''' <param name="argComPcID">利用者企業ID</param>
        ''' <param name="argLoginUserID">ログインユーザーID</param>
        ''' <param name="argFarMotCd">運賃モード</param>
        ''' <param name="argLblShohinCd">値の無い場合、全ての料金種別コードのデータが取得。</param>
        ''' <returns>取得したデータ</returns>
        ''' <remarks>会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。</remarks>
        Public Function GetMemberFarPdtDicDataFar(ByVal argComMemberID As String,
                                                    ByVal argComPcID As String,
                                                    ByVal argLoginUserID As String,
                                                    ByVal argFarMotCd As String,
                                                    Optional ByVal argLblShohinCd As String = "") As DataTable
            ' With a non-empty fare mode, the shared builder filters directly on far_mot_cd and
            ' never uses argLoginUserID. An empty argFarMotCd behaves exactly like
            ' GetMemberFarPdtDicData.
            Return Me._GetMemberFarPdtDicData(argComMemberID, argComPcID, argLoginUserID, argFarMotCd, argLblShohinCd)
        End Function

        ''' <summary>
        ''' 会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。
        ''' </summary>
        ''' <param name="argComMemberID">会員企業ID</param>
        ''' <param name="argComPcID">利用者企業ID</param>
        ''' <param name="argLoginUserID">ログインユーザーID</param>
        ''' <param name="argFarMotCd">運賃モード</param>
        ''' <param name="argLblShohinCd">値の無い場合、全ての料金種別コードのデータが取得。</param>
        ''' <returns>取得したデータ</returns>
        ''' <remarks>会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。</remarks>
        Private Function _GetMemberFarPdtDicData(ByVal argComMemberID As String,
                                                    ByVal argComPcID As String,
                                                    ByVal argLoginUserID As String,
                                                    ByVal argFarMotCd As String,
                                                    Optional ByVal argLblShohinCd As String = "") As DataTable
            ' Returned even when the query finds nothing, so callers must test Rows.Count rather
            ' than Nothing.
            Dim dtResults As New DataTable
            Dim drResults As DataRow = Nothing
            Dim pq As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder
            Dim curDateString As String = ""

            Try
                ' The date string is computed once, so every apply_stt/apply_tmt comparison in
                ' this query tests against the same value.
                curDateString = SqlHelper.ConvertSqlDataToLng
                'SELECT
                sbSql.Append(" SELECT                                                  ")
                ' Every column carries an fpd_ or fd_ prefix because both tables have
                ' com_member_id, com_pc_id, far_mot_cd, date and update columns. Without the
                ' aliases the DataTable would get clashing column names.
                sbSql.Append(" T070MemberFarPdtDic.com_member_id  as [fpd_com_member_id]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.com_pc_id  as [fpd_com_pc_id]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.far_mot_cd  as [fpd_far_mot_cd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.kamotsu_sho_cd  as [fpd_kamotsu_sho_cd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.apl_stt_ymd  as [fpd_apl_stt_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.apl_tmt_ymd  as [fpd_apl_tmt_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.ent_cod  as [fpd_ent_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.bes_cod  as [fpd_bes_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.dep001_cod  as [fpd_dep001_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.dep002_cod  as [fpd_dep002_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.shinnsei098  as [fpd_shinnsei098]       ")
                ' RTRIM makes the payment-method code compare equal to '1' or '2' even if it is
                ' stored padded. CheckMemberFarPdtDicData relies on this for its own copy of the
                ' query.
                sbSql.Append(" ,RTRIM(T070MemberFarPdtDic.LblPrtMemberPytMtdCod)  as [fpd_LblPrtMemberPytMtdCod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.toroku_ymd  as [fpd_toroku_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.koshin_ymd  as [fpd_koshin_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.koshin_login_group_id  as [fpd_koshin_login_group_id]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.koshin_login_user_id  as [fpd_koshin_login_user_id]       ")
                sbSql.Append(" ,T070MemberFarDic.com_member_id  as [fd_com_member_id]       ")
                sbSql.Append(" ,T070MemberFarDic.com_pc_id  as [fd_com_pc_id]       ")
                sbSql.Append(" ,T070MemberFarDic.far_mot_cd  as [fd_far_mot_cd]       ")
                sbSql.Append(" ,T070MemberFarDic.apl_stt_ymd  as [fd_apl_stt_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.apl_tmt_ymd  as [fd_apl_tmt_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.mot_far_nm  as [fd_mot_far_nm]       ")
                sbSql.Append(" ,T070MemberFarDic.opt_fix_dat_kbn  as [fd_opt_fix_dat_kbn]       ")
                sbSql.Append(" ,T070MemberFarDic.FarClcPbyFlg  as [fd_FarClcPbyFlg]       ")
                sbSql.Append(" ,T070MemberFarDic.LbrCorCod  as [fd_LbrCorCod]       ")
                sbSql.Append(" ,T070MemberFarDic.LbrOBsCod  as [fd_LbrOBsCod]       ")
                sbSql.Append(" ,T070MemberFarDic.toroku_ymd  as [fd_toroku_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.koshin_ymd  as [fd_koshin_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.koshin_login_group_id  as [fd_koshin_login_group_id]       ")
                sbSql.Append(" ,T070MemberFarDic.koshin_login_user_id  as [fd_koshin_login_user_id]       ")
                sbSql.Append(" ,T070MemberFarDic.far_clc_pby_flg  as [fd_far_clc_pby_flg]       ")
                sbSql.Append(" ,T070MemberFarDic.shop_cop_cd  as [fd_shop_cop_cd]       ")
                sbSql.Append(" ,T070MemberFarDic.shop_cd  as [fd_shop_cd]       ")
                'FROM
                sbSql.Append(" FROM T070MemberFarPdtDic                                         ")
                ' The tables are listed with commas and joined through equality conditions in
                ' WHERE. That makes this an inner join, so a product row without a matching
                ' fare-mode row is not returned.
                sbSql.Append(" ,T070MemberFarDic                                        ")
                ' T070MemberLinDic joins the FROM list only when no fare mode is given. This must
                ' stay in step with the branch at the end of the WHERE clause. Adding the table
                ' without its join conditions would multiply rows, and the conditions without the
                ' table would reference an unknown table.
                If argFarMotCd = String.Empty Then
                    sbSql.Append(" ,T070MemberLinDic                                        ")
                End If
                'WHERE
                sbSql.Append(" WHERE 1=1                                               ")
                ' The member and PC filters always apply. The login user is used only in the
                ' link-table branch below.
                sbSql.Append(" AND T070MemberFarPdtDic.com_member_id = " + SqlHelper.GetSqlCharForString(argComMemberID))
                sbSql.Append(" AND T070MemberFarPdtDic.com_pc_id = " + SqlHelper.GetSqlCharForString(argComPcID))
                sbSql.Append(" AND T070MemberFarPdtDic.com_member_id = T070MemberFarDic.com_member_id ")
                sbSql.Append(" AND T070MemberFarPdtDic.com_pc_id = T070MemberFarDic.com_pc_id ")
                sbSql.Append(" AND T070MemberFarPdtDic.far_mot_cd = T070MemberFarDic.far_mot_cd")
                'date
                sbSql.Append(" AND T070MemberFarPdtDic.apl_stt_ymd <=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarPdtDic.apl_tmt_ymd >=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarDic.apl_stt_ymd <=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarDic.apl_tmt_ymd >=" & curDateString & "")
                'date
                sbSql.Append(" AND T070MemberFarDic.apl_stt_ymd <=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarDic.apl_tmt_ymd >=" & curDateString & "")
                ' Example: far mode 'X' gives a single far_mot_cd = 'X' condition, whatever the
                ' login user. An empty far mode instead requires a link row for argLoginUserID
                ' that is valid today and shares member, PC and fare mode.
                If argFarMotCd <> String.Empty Then
                    sbSql.Append(" AND T070MemberFarPdtDic.far_mot_cd = " + SqlHelper.GetSqlCharForString(argFarMotCd))
                Else
                    sbSql.Append(" AND T070MemberFarPdtDic.com_member_id = T070MemberLinDic.com_member_id ")
                    sbSql.Append(" AND T070MemberFarPdtDic.com_pc_id = T070MemberLinDic.com_pc_id ")
                    sbSql.Append(" AND T070MemberFarPdtDic.far_mot_cd = T070MemberLinDic.far_mot_cd ")
                    sbSql.Append(" AND T070MemberLinDic.login_user_id = " & SqlHelper.GetSqlCharForString(argLoginUserID) & "")
                    'date
                    sbSql.Append(" AND T070MemberLinDic.apl_stt_ymd <=" & curDateString & "")
                    sbSql.Append(" AND T070MemberLinDic.apl_tmt_ymd >=" & curDateString & "")
                End If
                ' An empty product code adds no filter, so every product code for the selected
                ' fare modes is returned.
                If argLblShohinCd <> "" Then
                    sbSql.Append(" AND T070MemberFarPdtDic.kamotsu_sho_cd = " & SqlHelper.GetSqlCharForString(argLblShohinCd) & "")
                End If
                pq = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                pq.Fill(dtResults)
                If dtResults Is Nothing OrElse dtResults.Rows.Count = 0 Then
                    ' An empty result is logged together with the full SQL text, but the method
                    ' still returns the empty table normally.
                    Utility.WriteErrLog.i(New ApplicationException("会員台帳申請運賃、会員台帳申請運賃商品取得エラー＜T070MemberFarPdtDic.GetMemberFarPdtDicData()＞:" & sbSql.ToString), False)
                End If
            Catch ex As Exception
                ' Rethrows without logging. The Finally block disposes pq whether or not the query
                ' succeeded.
                Throw
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
            Return dtResults
        End Function


        ''' <summary>
        ''' 会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。
        ''' </summary>
        ''' <returns>取得したデータ</returns>
        ''' <remarks>会員台帳申請運賃データと会員台帳申請運賃商品のJOINを返します。</remarks>
        Public Function GetMemberFarPdtDicData() As DataTable
            ' Returns every member's and PC's product rows joined to their fare-mode rows, limited
            ' only by today's validity ranges.
            Dim dtResults As New DataTable
            Dim drResults As DataRow = Nothing
            Dim pq As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder
            Dim curDateString As String = ""

            Try
                ' One date value serves all six date comparisons below.
                curDateString = SqlHelper.ConvertSqlDataToLng
                'SELECT
                sbSql.Append(" SELECT                                                  ")
                sbSql.Append(" T070MemberFarPdtDic.com_member_id  as [fpd_com_member_id]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.com_pc_id  as [fpd_com_pc_id]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.far_mot_cd  as [fpd_far_mot_cd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.kamotsu_sho_cd  as [fpd_kamotsu_sho_cd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.apl_stt_ymd  as [fpd_apl_stt_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.apl_tmt_ymd  as [fpd_apl_tmt_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.ent_cod  as [fpd_ent_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.bes_cod  as [fpd_bes_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.dep001_cod  as [fpd_dep001_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.dep002_cod  as [fpd_dep002_cod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.shinnsei098  as [fpd_shinnsei098]       ")
                sbSql.Append(" ,RTRIM(T070MemberFarPdtDic.LblPrtMemberPytMtdCod)  as [fpd_LblPrtMemberPytMtdCod]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.toroku_ymd  as [fpd_toroku_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.koshin_ymd  as [fpd_koshin_ymd]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.koshin_login_group_id  as [fpd_koshin_login_group_id]       ")
                sbSql.Append(" ,T070MemberFarPdtDic.koshin_login_user_id  as [fpd_koshin_login_user_id]       ")
                sbSql.Append(" ,T070MemberFarDic.com_member_id  as [fd_com_member_id]       ")
                sbSql.Append(" ,T070MemberFarDic.com_pc_id  as [fd_com_pc_id]       ")
                sbSql.Append(" ,T070MemberFarDic.far_mot_cd  as [fd_far_mot_cd]       ")
                sbSql.Append(" ,T070MemberFarDic.apl_stt_ymd  as [fd_apl_stt_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.apl_tmt_ymd  as [fd_apl_tmt_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.mot_far_nm  as [fd_mot_far_nm]       ")
                sbSql.Append(" ,T070MemberFarDic.opt_fix_dat_kbn  as [fd_opt_fix_dat_kbn]       ")
                sbSql.Append(" ,T070MemberFarDic.FarClcPbyFlg  as [fd_FarClcPbyFlg]       ")
                sbSql.Append(" ,T070MemberFarDic.LbrCorCod  as [fd_LbrCorCod]       ")
                sbSql.Append(" ,T070MemberFarDic.LbrOBsCod  as [fd_LbrOBsCod]       ")
                sbSql.Append(" ,T070MemberFarDic.toroku_ymd  as [fd_toroku_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.koshin_ymd  as [fd_koshin_ymd]       ")
                sbSql.Append(" ,T070MemberFarDic.koshin_login_group_id  as [fd_koshin_login_group_id]       ")
                sbSql.Append(" ,T070MemberFarDic.koshin_login_user_id  as [fd_koshin_login_user_id]       ")
                sbSql.Append(" ,T070MemberFarDic.far_clc_pby_flg  as [fd_far_clc_pby_flg]       ")
                sbSql.Append(" ,T070MemberFarDic.shop_cop_cd  as [fd_shop_cop_cd]       ")
                sbSql.Append(" ,T070MemberFarDic.shop_cd  as [fd_shop_cd]       ")
                'FROM
                sbSql.Append(" FROM T070MemberFarPdtDic                                         ")
                ' As in the filtered version, the comma join plus the three equality conditions
                ' means only product rows with a matching fare-mode row come back.
                sbSql.Append(" ,T070MemberFarDic                                        ")
                'WHERE
                sbSql.Append(" WHERE 1=1                                               ")
                sbSql.Append(" AND T070MemberFarPdtDic.com_member_id = T070MemberFarDic.com_member_id ")
                sbSql.Append(" AND T070MemberFarPdtDic.com_pc_id = T070MemberFarDic.com_pc_id ")
                sbSql.Append(" AND T070MemberFarPdtDic.far_mot_cd = T070MemberFarDic.far_mot_cd")
                'date
                sbSql.Append(" AND T070MemberFarPdtDic.apl_stt_ymd <=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarPdtDic.apl_tmt_ymd >=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarDic.apl_stt_ymd <=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarDic.apl_tmt_ymd >=" & curDateString & "")
                'date
                sbSql.Append(" AND T070MemberFarDic.apl_stt_ymd <=" & curDateString & "")
                sbSql.Append(" AND T070MemberFarDic.apl_tmt_ymd >=" & curDateString & "")
                pq = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                pq.Fill(dtResults)
                ' A table with zero rows is logged with its SQL but returned rather than treated
                ' as an error.
                If dtResults Is Nothing OrElse dtResults.Rows.Count = 0 Then
                    Utility.WriteErrLog.i(New ApplicationException("会員台帳申請運賃、会員台帳申請運賃商品取得エラー＜T070MemberFarPdtDic.GetMemberFarPdtDicData()＞:" & sbSql.ToString), False)
                End If
            Catch ex As Exception
                Throw
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
            Return dtResults
        End Function


        '着払作成(単価情報非表示の決定値の問題)
        Public Shared Function ChakuRecMake(ByVal dAccess As DataAccess) As Boolean
            '着払運賃レコードを作り直す
            Dim ret As Boolean = False
            ' Filled from T070MemberFarDic. It drives how many '00200' rows are inserted.
            Dim dt_out As New DataTable
            Dim i As Integer
            Try
                'SELECT
                dt_out = _ChakuRecMake_Sel()
                ' When T070MemberFarDic yields no rows, the method returns True before deleting
                ' anything. Existing '00200' rows are then left untouched.
                If dt_out Is Nothing Then
                    Return True
                End If
                ' The delete runs only after at least one source row exists, so the product code
                ' is never left with zero rows because the source was empty.
                If dt_out.Rows.Count = 0 Then
                    Return True
                End If
                '削除
                Call _ChakuRecMake_Del(dAccess)
                '追加
                For i = 0 To dt_out.Rows.Count - 1
                    ' One row is inserted per distinct source row. Example: three distinct
                    ' member/PC/fare-mode/date combinations first remove all '00200' rows, then
                    ' insert exactly three new ones. Delete and inserts both go through dAccess,
                    ' the caller's DataAccess.
                    Call _ChakuRecMake_Ins(dAccess, dt_out.Rows(i), "00200")
                Next
                ret = True
            Catch ex As Exception
                ' Any failure in the select, the delete or an insert is logged and reported as
                ' False instead of being rethrown. Rows already deleted or inserted through
                ' dAccess are not reversed inside this method.
                Utility.WriteErrLog.i(ex)
                ret = False
            End Try
            Return ret
        End Function
        ''' <summary>
        ''' Reads the distinct key and date-range combinations from T070MemberFarDic across all
        ''' members and PCs, with no date filter. Each returned row later supplies the keys and
        ''' apply range of one inserted row.
        ''' </summary>
        Private Shared Function _ChakuRecMake_Sel() As DataTable
            Dim dt_out As New DataTable
            Dim dr_out As DataRow = Nothing
            Dim pq As PreparedQuery = Nothing
            Dim sb_sql As New StringBuilder

            Try
                Dim curDateString As String = SqlHelper.ConvertSqlDataToLng()
                'SELECT
                sb_sql.Append(" SELECT DISTINCT ")
                sb_sql.Append(" com_member_id ")
                sb_sql.Append(" ,com_pc_id ")
                sb_sql.Append(" ,far_mot_cd ")
                sb_sql.Append(" ,apl_stt_ymd ")
                sb_sql.Append(" ,apl_tmt_ymd ")
                sb_sql.Append(" FROM ")
                sb_sql.Append(" T070MemberFarDic ")
                ' This read goes through DataAccess.GetInstance, not the dAccess passed to
                ' ChakuRecMake, so it runs on that shared instance.
                pq = DataAccess.GetInstance.CreatePreparedQuery(sb_sql.ToString)
                pq.Fill(dt_out)

            Catch ex As Exception
                Throw
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
            Return dt_out
        End Function
        ''' <summary>
        ''' Removes every '00200' row in T070MemberFarPdtDic for all members and PCs. The following
        ''' inserts recreate them from T070MemberFarDic.
        ''' </summary>
        Private Shared Sub _ChakuRecMake_Del(ByVal dAccess As DataAccess)
            '着払運賃レコードを削除
            Dim pq As PreparedQuery = Nothing
            Dim sb_sql As New StringBuilder

            Try
                sb_sql = New StringBuilder()
                'DELETE
                sb_sql.AppendLine(" DELETE FROM T070MemberFarPdtDic ")
                sb_sql.AppendLine(" WHERE 1=1 ")
                ' The code must match the argShohinCD that ChakuRecMake passes to the inserts. If
                ' the two differ, the table gains rows instead of being rebuilt.
                sb_sql.AppendLine(" AND kamotsu_sho_cd = '00200' ")

                ' Runs on the caller's dAccess, the same object used for the inserts that follow.
                pq = dAccess.CreatePreparedQuery(sb_sql.ToString)
                pq.ExecuteNoQuery()
            Catch ex As Exception
                Throw
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Inserts one product row whose keys and apply range come from argDR, one row of
        ''' _ChakuRecMake_Sel. The product code is argShohinCD, and every other column is a fixed
        ''' value.
        ''' </summary>
        Private Shared Sub _ChakuRecMake_Ins(ByVal dAccess As DataAccess, ByVal argDR As DataRow, ByVal argShohinCD As String)
            '着払運賃レコードを追加
            Dim pq As PreparedQuery = Nothing
            Dim sb_sql As New StringBuilder

            Try
                sb_sql = New StringBuilder()
                'INSERT
                sb_sql.AppendLine(" INSERT INTO T070MemberFarPdtDic ")
                sb_sql.AppendLine(" ( ")
                sb_sql.AppendLine(" com_member_id ")
                sb_sql.AppendLine(" ,com_pc_id ")
                sb_sql.AppendLine(" ,far_mot_cd ")
                sb_sql.AppendLine(" ,kamotsu_sho_cd ")
                sb_sql.AppendLine(" ,apl_stt_ymd ")
                sb_sql.AppendLine(" ,apl_tmt_ymd ")
                sb_sql.AppendLine(" ,ent_cod ")
                sb_sql.AppendLine(" ,bes_cod ")
                sb_sql.AppendLine(" ,dep001_cod ")
                sb_sql.AppendLine(" ,dep002_cod ")
                sb_sql.AppendLine(" ,shinnsei098 ")
                sb_sql.AppendLine(" ,LblPrtMemberPytMtdCod ")
                sb_sql.AppendLine(" ,toroku_ymd ")
                sb_sql.AppendLine(" ,koshin_ymd ")
                sb_sql.AppendLine(" ,koshin_login_group_id ")
                sb_sql.AppendLine(" ,koshin_login_user_id ")
                sb_sql.AppendLine(" ,unchin_disp_kahi_flg ")
                sb_sql.AppendLine(" ,lbl_prt_member_pay_cd ")
                sb_sql.AppendLine(" ) ")
                sb_sql.AppendLine(" VALUES ( ")
                ' Values are matched to the column list purely by position: 18 columns and 18
                ' values. Adding, removing or reordering a column means changing both lists in the
                ' same way.
                sb_sql.AppendLine(SqlHelper.GetSqlCharForString(argDR("com_member_id").ToString, False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString(argDR("com_pc_id").ToString, False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString(argDR("far_mot_cd").ToString, False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString(argShohinCD, False, True))
                ' The apply dates are written with GetSqlCharForNumber, while the key columns use
                ' GetSqlCharForString.
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForNumber(argDR("apl_stt_ymd").ToString))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForNumber(argDR("apl_tmt_ymd").ToString))
                ' The four fixed zero-filled strings fill ent_cod, bes_cod, dep001_cod and
                ' dep002_cod in that order.
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("0000000000", False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("000000", False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("0000000000", False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("000000", False, True))
                ' Fills shinnsei098. The next value, also '1', fills LblPrtMemberPytMtdCod, which
                ' sends these rows down the '1' branch of CheckMemberFarPdtDicData.
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("1", False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("1", False, True))
                ' Registration date and update date both take the current SQL date, so a rebuilt
                ' row shows the rebuild time in both columns.
                sb_sql.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
                sb_sql.AppendLine("," & SqlHelper.ConvertSqlDate() & " ")
                ' The same fixed ID fills both koshin_login_group_id and koshin_login_user_id.
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("YR01BAT", False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("YR01BAT", False, True))
                ' The last two values, both '1', fill unchin_disp_kahi_flg and
                ' lbl_prt_member_pay_cd.
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("1", False, True))
                sb_sql.AppendLine("," & SqlHelper.GetSqlCharForString("1", False, True))
                sb_sql.AppendLine(" ) ")


                pq = dAccess.CreatePreparedQuery(sb_sql.ToString)
                pq.ExecuteNoQuery()
            Catch ex As Exception
                Throw
            Finally
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' 郵便料金支払方法コードを取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetLblPrtMemberPytMtdCod() As DataTable
            ' Holds the current member's and PC's rows from T070MemberFarDic that are valid today.
            Dim DT As New DataTable
            Dim QY As PreparedQuery = Nothing
            Dim sb_sql As New StringBuilder
            Try
                ' A single date value bounds both ends of the apply range, so a row valid only up
                ' to yesterday is excluded.
                Dim curDateString As String = SqlHelper.ConvertSqlDataToLng
                'SELECT
                sb_sql.Append(" SELECT ")
                sb_sql.Append("  com_member_id ")
                sb_sql.Append("  ,com_pc_id ")
                sb_sql.Append("  ,far_mot_cd ")
                sb_sql.Append("  ,apl_stt_ymd ")
                sb_sql.Append("  ,apl_tmt_ymd ")
                sb_sql.Append("  ,mot_far_nm ")
                sb_sql.Append("  ,opt_fix_dat_kbn ")
                sb_sql.Append("  ,FarClcPbyFlg ")
                sb_sql.Append("  ,LbrCorCod ")
                sb_sql.Append("  ,LbrOBsCod ")
                'FROM
                sb_sql.Append(" FROM T070MemberFarDic ")
                'WHERE
                sb_sql.Append(" WHERE 1=1 ")
                ' Member and PC come from SystemContext, so the result always reflects the
                ' logged-in context rather than arguments.
                sb_sql.Append(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) & "")
                sb_sql.Append(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID) & "")
                'date
                sb_sql.Append(" AND apl_stt_ymd <=" & curDateString & "")
                sb_sql.Append(" AND apl_tmt_ymd >=" & curDateString & "")
                'ORDER BY
                sb_sql.Append(" order by com_member_id,com_pc_id,far_mot_cd,apl_stt_ymd ")

                ' The ORDER BY keeps rows of the same far_mot_cd together in apply-start order.
                ' Callers reading the first row of each group get the earliest valid one.
                QY = DataAccess.GetInstance.CreatePreparedQuery(sb_sql.ToString)
                QY.Fill(DT)

            Catch ex As Exception
                Throw
            Finally
                If QY IsNot Nothing Then
                    QY.Dispose()
                End If
            End Try
            Return DT
        End Function

        ''' <summary>
        ''' Checks whether any of the current member's valid product rows, for a code listed by
        ''' T070ConvrnPslClaCgoPdt.GetMatomeKamotsuShoCd, points to a T030 payment master whose
        ''' PodCrcUtlFlg is '0'. The answer is stored in the shared T030MasterUpFlg. On normal
        ''' completion the function returns True; on an error it rethrows.
        ''' </summary>
        Public Shared Function CheckMemberFarPdtDicData() As Boolean
            Dim retDt As New DataTable
            Dim resultDr As DataRow = Nothing
            Dim pq As PreparedQuery = Nothing
            Dim sbSql As New StringBuilder
            Dim targetDt As New DataTable
            Dim sEntCode As String = String.Empty
            Dim sBesCode As String = String.Empty
            Dim drResults As DataRow
            Dim strKamCd As String = String.Empty
            Dim drResultsArr() As DataRow = Nothing
            Dim dtCPayMst As DataTable = Nothing
            Dim dtKPayMst As DataTable = Nothing
            ' Sets the default return value. Every path that finishes normally reaches Return
            ' True, and errors propagate, so callers learn the result only from T030MasterUpFlg.
            CheckMemberFarPdtDicData = False

            Try
                '初期化 
                m_T030MasterUpFlg = False
                ' Holds one date, so both bounds of the validity range use the same value.
                Dim CurDateStr As String = SqlHelper.ConvertSqlDataToLng

                '運賃商品コード取得
                targetDt = T070ConvrnPslClaCgoPdt.GetMatomeKamotsuShoCd()
                '取得したデータが0件でない「場合」
                If targetDt.Rows.Count > 0 Then

                    sbSql.Append(" SELECT                                                  ")
                    sbSql.Append(" T070MemberFarPdtDic.com_member_id  as [fpd_com_member_id]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.com_pc_id  as [fpd_com_pc_id]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.far_mot_cd  as [fpd_far_mot_cd]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.kamotsu_sho_cd  as [fpd_kamotsu_sho_cd]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.apl_stt_ymd  as [fpd_apl_stt_ymd]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.apl_tmt_ymd  as [fpd_apl_tmt_ymd]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.ent_cod  as [fpd_ent_cod]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.bes_cod  as [fpd_bes_cod]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.dep001_cod  as [fpd_dep001_cod]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.dep002_cod  as [fpd_dep002_cod]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.shinnsei098  as [fpd_shinnsei098]       ")
                    sbSql.Append(" ,RTRIM(T070MemberFarPdtDic.LblPrtMemberPytMtdCod)  as [fpd_LblPrtMemberPytMtdCod]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.toroku_ymd  as [fpd_toroku_ymd]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.koshin_ymd  as [fpd_koshin_ymd]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.koshin_login_group_id  as [fpd_koshin_login_group_id]       ")
                    sbSql.Append(" ,T070MemberFarPdtDic.koshin_login_user_id  as [fpd_koshin_login_user_id]       ")
                    'FROM
                    sbSql.Append(" FROM T070MemberFarPdtDic                                         ")
                    'WHERE
                    sbSql.Append(" WHERE 1=1                                               ")
                    ' Unlike _GetMemberFarPdtDicData, this query reads only T070MemberFarPdtDic,
                    ' filtered by member, PC and date, with no fare-mode or login-user join.
                    sbSql.Append(" AND T070MemberFarPdtDic.com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                    sbSql.Append(" AND T070MemberFarPdtDic.com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                    'date
                    sbSql.Append(" AND T070MemberFarPdtDic.apl_stt_ymd <=" & CurDateStr & "")
                    sbSql.Append(" AND T070MemberFarPdtDic.apl_tmt_ymd >=" & CurDateStr & "")
                    ' The query runs once. All later matching happens in memory against retDt.
                    pq = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                    pq.Fill(retDt)

                    ' No product rows valid today means no master lookups, and the flag stays
                    ' False.
                    If retDt.Rows.Count > 0 Then
                        ' Walks the target codes in order and stops at the first code that sets
                        ' the flag. Example: with two codes, a hit on the first code means the
                        ' second is never examined.
                        For i As Integer = 0 To targetDt.Rows.Count - 1

                            ' Reads the code from column label_print_shohin_cd of the target
                            ' table, giving String.Empty as the fallback.
                            strKamCd = Core.ReplaceNullValueAsString(targetDt.Rows(i).Item("label_print_shohin_cd"), String.Empty)

                            ' The code is placed inside single quotes in a DataTable.Select
                            ' filter. The filter picks the in-memory product rows for that code,
                            ' possibly several across fare modes.
                            drResultsArr = retDt.Select(" fpd_kamotsu_sho_cd = '" + strKamCd + "'")
                            '該当する行があった「場合」
                            If drResultsArr.Length > 0 Then
                                For Each drResults In drResultsArr
                                    ' The enterprise and bes codes of the matching row are the
                                    ' keys for the T030 payment-master lookup below.
                                    sEntCode = Core.ReplaceNullValueAsString(drResults.Item("fpd_ent_cod").ToString(), String.Empty)
                                    sBesCode = Core.ReplaceNullValueAsString(drResults.Item("fpd_bes_cod").ToString(), String.Empty)

                                    '郵便物差出方法コード＝「対面印字」（1）「の場合」
                                    If drResults.Item("fpd_LblPrtMemberPytMtdCod").Equals("1") Then
                                        ' Only the first row returned by FindByPrimaryKeyB is
                                        ' checked for PodCrcUtlFlg.
                                        dtCPayMst = T030CmnSpayCstmerMst.FindByPrimaryKeyB(sEntCode, sBesCode)
                                        '取得したデータが0件でない「場合」
                                        If dtCPayMst.Rows.Count > 0 Then
                                            '取得したデータの郵便料金計算性対象区分＝「対象外」（0）「の場合」
                                            If dtCPayMst.Rows(0).Item("PodCrcUtlFlg") = "0" Then
                                                ' Setting the flag is the only result of the scan;
                                                ' nothing is written to the database here.
                                                m_T030MasterUpFlg = True
                                                ' Exit For leaves only the loop over matching rows.
                                                ' The flag check after that loop then ends the loop
                                                ' over target codes.
                                                Exit For
                                            End If
                                        End If
                                    ElseIf drResults.Item("fpd_LblPrtMemberPytMtdCod").Equals("2") Then
                                        ' Method '2' uses FindByPrimaryKeyK in place of
                                        ' FindByPrimaryKeyB, with the same keys. Again only the
                                        ' first returned row is checked.
                                        dtKPayMst = T030CmnSpayCstmerMst.FindByPrimaryKeyK(sEntCode, sBesCode)
                                        '取得したデータが0件でない「場合」
                                        If dtKPayMst.Rows.Count > 0 Then
                                            '取得したデータの郵便料金計算性対象区分＝「対象外」（0）「の場合」
                                            If dtKPayMst.Rows(0).Item("PodCrcUtlFlg") = "0" Then
                                                ' Same outcome as the '1' branch: the flag becomes
                                                ' True and the row loop ends.
                                                m_T030MasterUpFlg = True
                                                Exit For
                                            End If
                                        End If

                                    End If

                                Next
                            End If

                            '郵便料金支払方法コードがT030マスタの有料化対象区分＝「対象外」（0）「の決定値の場合」、料金支払方法選択できない。
                            If m_T030MasterUpFlg Then
                                'T030ﾏｽﾀにて対象外であれば、SPAY更新フラグをtrueのまま返す
                                Exit For
                            End If

                        Next
                    End If

                End If

                '正常終了
                Return True
            Catch ex As Exception
                ' Rethrows without logging. The flag keeps whatever value it held when the error
                ' occurred.
                Throw
            Finally
                ' pq is created only when target codes exist, so it can still be Nothing here.
                ' Hence the check before Dispose.
                If pq IsNot Nothing Then
                    pq.Dispose()
                End If
            End Try
        End Function

    End Class
End Namespace

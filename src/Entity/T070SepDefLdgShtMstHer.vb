' Reads and writes rows of T070SepDefLdgShtMstHer for the signed-in member, PC, login group and
' login user, whose IDs come from SystemContext at call time. A row is identified by a comprint_no
' and a numeric comprint_eda_no, and copy rows carry names of the form base#nnn. GetInitData
' builds the list of report names by joining these rows to T070PrtLblCnfMst and filtering with
' code lists. GetMaxPrintEdaNo and GetMaxCopyNo compute the next branch and copy numbers, which
' callers then pass to the insert functions in a Hashtable. Each statement is built as SQL text
' with values formatted by SqlHelper, run through a PreparedQuery and disposed in a Finally block.
' Write functions need a DataAccess so several calls can run on one connection, and HaitaHead can
' lock rows first on SQL Server.
Imports Microsoft.VisualBasic
Imports System
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Connection

Namespace Entity
    ''' <summary>
    ''' Has only Shared functions and no fields, so the row scope always comes from the
    ''' SystemContext values current at each call.
    ''' </summary>
    Public Class T070SepDefLdgShtMstHer

        ''' <summary>
        ''' 帳票名称取得
        ''' </summary>
        ''' <returns>データテーブル</returns>
        ''' <remarks></remarks>
        Public Shared Function GetInitData() As DataTable

            ' Receives the result of the final query and is returned as filled; an exception from
            ' the query escapes instead of returning a partial table.
            Dim coll As New DataTable
            ' Stays "0" unless the fare flag is "1" and the staging list has a row, and "0"
            ' selects the simpler Else branch of the label-config filter below.
            Dim matome_use As String = "0"
            Dim sSQL As New StringBuilder
            ' Starts as Nothing so the Finally block can skip Dispose when CreatePreparedQuery
            ' itself throws.
            Dim preQuery As PreparedQuery = Nothing
            Dim drMemberFar As DataRow = Nothing
            Dim dtPodStg As DataTable
            ' While this stays "0", both filter branches add NOT clauses that drop the
            ' cash-on-delivery label settings, and any other value leaves those rows in.
            Dim daibiki_sokin_kbn As String = "0"
            Dim dtFuka As DataTable

            '会員台帳運賃作成区分取得
            drMemberFar = T070MemberFarDic.GetRowData(SystemContext.ComMemberID, SystemContext.ComPcID, SystemContext.LoginUserID)
            ' The fare row is looked up by member, PC and user (no group); when it is missing the
            ' function stops here before building any SQL.
            If drMemberFar Is Nothing Then
                Throw New ApplicationException("会員台帳申請運賃情報が取得できませんでした。")
            End If

            '一括対象を集める
            dtPodStg = T070PodStg.GetPodStgList()
            ' Only the first staging row is read, and an empty list keeps the default "0".
            If dtPodStg.Rows.Count > 0 Then
                ' A null column value becomes "0" through the replacement argument, so the NOT
                ' clauses stay active when the value is missing.
                daibiki_sokin_kbn = ReplaceNullValueAsString(dtPodStg.Rows(0)("daibiki_sokin_kbn"), "0")
            End If
            ' A null flag is replaced by an empty string, so only a stored value that trims to "1"
            ' lets matome_use take a value from the staging row.
            If ReplaceNullValueAsString(drMemberFar("FarClcPbyFlg"), "").Trim = "1" Then
                If dtPodStg.Rows.Count > 0 Then
                    matome_use = ReplaceNullValueAsString(dtPodStg.Rows(0)("matome_use"), "0")
                End If
            End If

            ' The outer query HH selects display columns, joins the code master for the edit-type
            ' name and sorts; HH itself is the latest branch of each report joined to its label
            ' config.
            sSQL.AppendLine("SELECT ")
            sSQL.AppendLine("    HH.report_nm ")
            sSQL.AppendLine("  , rtrim(KBN.code_nm) AS edit_kbn_nm ")
            sSQL.AppendLine("  , HH.comprint_no ")
            sSQL.AppendLine("  , HH.comprint_eda_no ")
            sSQL.AppendLine("  , HH.copy_no ")
            sSQL.AppendLine("  , HH.report_file_nm ")
            sSQL.AppendLine("  , HH.edit_kbn ")
            sSQL.AppendLine("  , HH.item_cnt ")
            sSQL.AppendLine("  , HH.CNT ")
            sSQL.AppendLine("  , HH.copy_kbn ")
            sSQL.AppendLine("FROM ")
            sSQL.AppendLine("  ( ")
            sSQL.AppendLine("    SELECT ")
            sSQL.AppendLine("        H1.report_nm ")
            sSQL.AppendLine("      , rtrim(H1.comprint_no) as comprint_no ")
            sSQL.AppendLine("      , H1.comprint_eda_no ")
            sSQL.AppendLine("      , H1.copy_no ")
            sSQL.AppendLine("      , H1.report_file_nm ")
            sSQL.AppendLine("      , H1.edit_kbn ")
            sSQL.AppendLine("      , H1.item_cnt ")
            sSQL.AppendLine("      , H.CNT ")
            ' Access SQL has no CASE expression, so the Mdb path uses iif; both forms give
            ' copy_kbn '' for copy_no 0 and 'COPY' for any other copy_no.
            If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                sSQL.AppendLine("		,iif(H1.copy_no=0,'','COPY') as copy_kbn ")
            Else
                sSQL.AppendLine("		,case when H1.copy_no=0 then '' else 'COPY' end as copy_kbn ")
            End If
            sSQL.AppendLine("    FROM ")
            sSQL.AppendLine("      (  ")
            sSQL.AppendLine("        (  ")
            ' Groups the user's rows per comprint_no and copy_no, keeping the highest branch and
            ' the row count; e.g. rows (A, branch 1, copy 0), (A, branch 2, copy 0) and (A#001,
            ' branch 1, copy 1) give (A, 2, 0, CNT 2) and (A#001, 1, 1, CNT 1).
            sSQL.AppendLine("          SELECT ")
            sSQL.AppendLine("              com_member_id ")
            sSQL.AppendLine("            , com_pc_id ")
            sSQL.AppendLine("            , login_group_id ")
            sSQL.AppendLine("            , login_user_id ")
            sSQL.AppendLine("            , comprint_no as comprint_no ")
            sSQL.AppendLine("            , MAX(comprint_eda_no) as comprint_eda_no ")
            sSQL.AppendLine("            , copy_no ")
            sSQL.AppendLine("            , COUNT(1) AS CNT ")
            sSQL.AppendLine("          FROM ")
            sSQL.AppendLine("            T070SepDefLdgShtMstHer ")
            sSQL.AppendLine("          WHERE 1 = 1  ")
            sSQL.AppendLine("            AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSQL.AppendLine("            AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSQL.AppendLine("            AND login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSQL.AppendLine("            AND login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' Rows whose edit_kbn is null or empty are left out of the list, together with the
            ' SHITENRENKEI entry; rtrim lets that comparison match even when the stored value has
            ' trailing blanks.
            sSQL.AppendLine("            AND edit_kbn is not null ")
            sSQL.AppendLine("            AND edit_kbn <> '' ")
            sSQL.AppendLine("            AND rtrim(comprint_no) <> 'SHITENRENKEI' ")
            sSQL.AppendLine("          GROUP BY ")
            sSQL.AppendLine("              com_member_id ")
            sSQL.AppendLine("            , com_pc_id ")
            sSQL.AppendLine("            , login_group_id ")
            sSQL.AppendLine("            , login_user_id ")
            sSQL.AppendLine("            , comprint_no ")
            sSQL.AppendLine("            , copy_no ")
            sSQL.AppendLine("        ) AS H ")
            ' Joining back on the max branch picks the full row of the newest branch, so
            ' report_nm, report_file_nm, edit_kbn and item_cnt come from that branch only.
            sSQL.AppendLine("          INNER JOIN T070SepDefLdgShtMstHer H1 ")
            sSQL.AppendLine("            ON H1.com_member_id = H.com_member_id ")
            sSQL.AppendLine("            AND H1.com_pc_id = H.com_pc_id ")
            sSQL.AppendLine("            AND H1.login_group_id = H.login_group_id ")
            sSQL.AppendLine("            AND H1.login_user_id = H.login_user_id ")
            sSQL.AppendLine("            AND H1.comprint_no = H.comprint_no ")
            sSQL.AppendLine("            AND H1.comprint_eda_no = H.comprint_eda_no ")
            sSQL.AppendLine("            AND H1.copy_no = H.copy_no ")
            sSQL.AppendLine("      )  ")
            ' The inner join drops every report that has no label-config row for the same user
            ' with exactly the same comprint_no, so a copy row such as A#001 appears only if the
            ' config has an A#001 row.
            sSQL.AppendLine("      INNER JOIN T070PrtLblCnfMst AS RH ")
            sSQL.AppendLine("        ON ( RH.com_member_id = H.com_member_id ")
            sSQL.AppendLine("          AND RH.com_pc_id = H.com_pc_id ")
            sSQL.AppendLine("          AND RH.login_group_id = H.login_group_id ")
            sSQL.AppendLine("          AND RH.login_user_id = H.login_user_id ")
            sSQL.AppendLine("          AND RH.comprint_no = H.comprint_no ")
            ' With matome_use not "0" the condition reads ((yobi9 in 0,1,3 [and not yupac COD]) OR
            ' (yobi9 = 2 [and code-list rule])) OR ((any of six postal flags = 1) [and not postal
            ' COD]), where each bracketed part is added only under its condition.
            If matome_use <> "0" Then
                '2014/02/18 印職対応開始
                sSQL.AppendLine("   AND (((RH.yobi9_kbn in ('0','1','3') ")
                '2014/02/18 印職対応終了
                If daibiki_sokin_kbn = "0" Then
                    ' Excluded only while daibiki_sokin_kbn is "0": config rows whose
                    ' yupac_motobarai_shitei_kbn is '0' while yupac_daibiki_shitei_kbn is '1'.
                    sSQL.AppendLine(" AND not (RH.yupac_motobarai_shitei_kbn = '0' and RH.yupac_daibiki_shitei_kbn = '1') ")
                End If
                ' Rows with yobi9_kbn '2' are admitted through this branch only, and the code list
                ' that follows narrows them by comprint_no.
                sSQL.AppendLine(" ) OR (RH.yobi9_kbn = '2' ")
                'コード情報取得
                dtFuka = T070SigStgMst.GetCodeList("68")
                Dim fuka_str As String = String.Empty
                Dim fuka_str_k As String = String.Empty
                For Each dr As DataRow In dtFuka.Rows
                    '1つ目の値
                    fuka_str = fuka_str & fuka_str_k & "'" & DBHelper.GetString(dr("CONSTANT01")).Trim & "'"
                    ' The separator is empty for the first item and a comma after it, so no
                    ' leading comma is written.
                    fuka_str_k = ","
                Next dr
                '一括有無からDB取得から変更
                Select Case matome_use
                    Case "1" '一括対象としない
                        sSQL.AppendLine(" AND RH.comprint_no not in (" & fuka_str & ") ")
                    Case "2" '一括対象とする
                        sSQL.AppendLine(" AND RH.comprint_no in (" & fuka_str & ") ")
                End Select
                ' Closes the yobi9 = 2 group and the group of both yobi9 alternatives before the
                ' postal-flag alternative is ORed on.
                sSQL.AppendLine(" )) ")
                ' A config row passes this alternative when any one of the six postal label flags
                ' is '1', whatever its yobi9_kbn is.
                sSQL.AppendLine("             OR (( RH.yubin_mail_shitei_kbn         = '1' ")
                sSQL.AppendLine("               OR RH.teikei_yubin_shitei_kbn       = '1' ")
                sSQL.AppendLine("               OR RH.teikeigai_yubin_shitei_kbn    = '1' ")
                sSQL.AppendLine("               OR RH.haitatsushitei_zon_shitei_kbn = '1' ")
                sSQL.AppendLine("               OR RH.pospacket_shitei_kbn          = '1' ")
                sSQL.AppendLine("               OR RH.atena_label_shitei_kbn        = '1' ")
                sSQL.AppendLine("             ) ")
                If daibiki_sokin_kbn = "0" Then
                    ' With daibiki_sokin_kbn "0", postal rows flagged for cash on delivery are
                    ' dropped even when a postal flag is set.
                    sSQL.AppendLine(" AND not (RH.yubin_daibiki_shitei_kbn ='1') ")
                End If
                sSQL.AppendLine("   ) ")
                ' Closes the parenthesis opened at the start of the RH join condition.
                sSQL.AppendLine("          ) ")
            Else
                '2014/02/18 印職対応開始
                sSQL.AppendLine("          AND (RH.yobi9_kbn in ('0','1','3') ")
                '2014/02/18 印職対応終了
                If daibiki_sokin_kbn = "0" Then
                    sSQL.AppendLine(" AND not (RH.yupac_motobarai_shitei_kbn = '0' and RH.yupac_daibiki_shitei_kbn = '1') ")
                End If
                sSQL.AppendLine("      OR (( RH.yubin_mail_shitei_kbn         = '1' ")
                sSQL.AppendLine("               OR RH.teikei_yubin_shitei_kbn       = '1' ")
                sSQL.AppendLine("               OR RH.teikeigai_yubin_shitei_kbn    = '1' ")
                sSQL.AppendLine("               OR RH.haitatsushitei_zon_shitei_kbn = '1' ")
                sSQL.AppendLine("               OR RH.pospacket_shitei_kbn          = '1' ")
                sSQL.AppendLine("               OR RH.atena_label_shitei_kbn        = '1' ")
                sSQL.AppendLine("             ) ")
                If daibiki_sokin_kbn = "0" Then
                    sSQL.AppendLine(" AND not (RH.yubin_daibiki_shitei_kbn ='1') ")
                End If
                sSQL.AppendLine("   ) ")
                sSQL.AppendLine("          ) ")
            End If
            ' This clause sits after the closed OR group, so it applies in both branches and
            ' removes convenience-store pickup configs; rtrim lets '1' match even with trailing
            ' blanks.
            sSQL.AppendLine("   AND rtrim(RH.convenience_uketori_kbn) <> '1' ") '受取;コンビニ受取分の帳票名を削除
            'コード情報取得
            Dim dt As DataTable = T070SigStgMst.GetCodeList("75")
            Dim str_code_where As String = String.Empty
            Dim str_code_k As String = String.Empty
            For Each dr As DataRow In dt.Rows
                'コンビニ受取対象外の場合
                If DBHelper.GetString(dr("CONSTANT02")).Trim = "1" Then
                    ' A skipped row adds neither a value nor a separator, so the list stays well
                    ' formed; e.g. rows P (CONSTANT02 "1") and Q (CONSTANT02 "0") give only 'Q'.
                    Continue For
                End If
                str_code_where = str_code_where & str_code_k & "'" & DBHelper.GetString(dr("CONSTANT01")).Trim & "'"
                str_code_k = ","
            Next dr

            'コードがリストにある場合
            If str_code_where <> String.Empty Then
                sSQL.AppendLine(" AND RH.comprint_no not in (" & str_code_where & ") ")
            End If

            ' Closes the RH join condition and then the derived table HH.
            sSQL.AppendLine("        ) ")
            sSQL.AppendLine("  ) AS HH ")
            ' A left join keeps reports whose edit_kbn has no entry in the code master, giving
            ' them a null edit_kbn_nm instead of dropping them.
            sSQL.AppendLine("  LEFT OUTER JOIN T070CodMst AS KBN ")
            sSQL.AppendLine("    ON ( HH.edit_kbn = KBN.code_no ")
            ' Code names are looked up only within this fixed syscode1 category, so the same
            ' code_no in other categories is not matched.
            sSQL.AppendLine("      AND KBN.syscode1 = '変更種別' ")
            sSQL.AppendLine("    )  ")

            ' Sorted by report and then copy number, so each base report comes before its copies
            ' when copy_no grows with the suffix.
            sSQL.AppendLine("ORDER BY ")
            sSQL.AppendLine("    HH.comprint_no ")
            sSQL.AppendLine("  , HH.copy_no ")

            Try
                ' Always runs on the shared DataAccess.GetInstance() connection; this function
                ' takes no DataAccess parameter.
                preQuery = DataAccess.GetInstance().CreatePreparedQuery(sSQL.ToString())
                preQuery.Fill(coll)
            Catch ex As Exception
                ' The catch only rethrows, so any query failure reaches the caller after the
                ' Finally block has disposed the query.
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return coll

        End Function

        ''' <summary>
        ''' 指定された帳票名称に対応するデータを取得する。
        ''' </summary>
        ''' <param name="argPrintNo">帳票名称</param>
        ''' <param name="argPrintEdaNo">    枝番号</param>
        ''' <returns>データテーブル</returns>
        ''' <remarks></remarks>
        Public Shared Function SearchData(ByVal argPrintNo As String, ByVal argPrintEdaNo As String) As DataTable

            ' Passing Nothing makes the three-argument overload run on DataAccess.GetInstance().
            Return SearchData(argPrintNo, argPrintEdaNo, Nothing)

        End Function
        ''' <summary>
        ''' 帳票名称が存在するか
        ''' </summary>
        ''' <param name="PrintName"></param>
        ''' <param name="dAccess">データアクセスオブジェクト</param>
        ''' <returns>True:データあり,False:データなし</returns>
        ''' <remarks></remarks>
        Public Shared Function ExistsPrintName(ByVal PrintName As String, dAccess As DataAccess) As Boolean

            ' Returns True when at least one row matches and False otherwise; a query failure
            ' raises an exception instead of returning False.
            Dim retExists As Boolean = False
            Dim col As New DataTable
            Dim sSQL As New StringBuilder
            Dim query As PreparedQuery = Nothing

            ' SQL文生成
            sSQL.AppendLine("SELECT *                             ")
            sSQL.AppendLine("FROM                                 ")
            ' Matching is done on report_nm, the display name, not on comprint_no, so two reports
            ' with different numbers but the same name both count.
            sSQL.AppendLine("T070SepDefLdgShtMstHer AS  H         ")

            '基本句
            sSQL.AppendLine(" WHERE 1 = 1             ")
            '会員id
            sSQL.AppendLine("AND H.com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            'pc
            sSQL.AppendLine("AND H.com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            'group
            sSQL.AppendLine("AND H.login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            'user
            sSQL.AppendLine("AND H.login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            '差込ヘッダ.帳票名称
            sSQL.AppendLine("AND H.report_nm =" & SqlHelper.GetSqlCharForString(PrintName))


            Try
                ' A supplied DataAccess is used so the check can see uncommitted rows on the
                ' caller's connection; otherwise the shared instance is used.
                If dAccess IsNot Nothing Then
                    query = dAccess.CreatePreparedQuery(sSQL.ToString())
                Else
                    query = DataAccess.GetInstance().CreatePreparedQuery(sSQL.ToString())
                End If
                query.Fill(col)
                If col.Rows.Count > 0 Then
                    retExists = True
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return retExists
        End Function

        ''' <summary>
        ''' 指定された帳票名称、枝番の最大値に+1する
        ''' </summary>
        ''' <param name="argPrintNo">帳票名称</param>
        ''' <returns>      枝番号</returns>
        ''' <remarks></remarks>
        Public Shared Function GetMaxPrintEdaNo(ByVal argPrintNo As String) As String()

            Return GetMaxPrintEdaNo(argPrintNo, Nothing)

        End Function
        ''' <summary>
        ''' 指定された帳票名称、枝番の最大値に+1する
        ''' </summary>
        ''' <param name="argPrintNo">   帳票名称</param>
        ''' <returns>枝番号、コピー番号</returns>
        ''' <remarks></remarks>
        Public Shared Function GetMaxPrintEdaNo(ByVal argPrintNo As String, ByVal dAccess As DataAccess) As String()
            ' Returns a string array whose index 0 is the next branch number and index 1 the next
            ' copy number for one comprint_no of the current user.
            Dim retDt As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sSQL As New StringBuilder
            ' The array has indexes 0 to 2; only 0 and 1 are filled, and index 2 stays Nothing.
            Dim strData(2) As String
            'データ取得SQL文作成
            sSQL.AppendLine("SELECT                                ")
            ' Example: existing branches 1, 2 and 3 with copy_no 0 give "4" and "1"; with no rows
            ' MAX yields null, so both entries become empty strings.
            sSQL.AppendLine("		MAX(comprint_eda_no) + 1 AS comprint_eda_no")
            sSQL.AppendLine("		,MAX(copy_no) + 1 AS copy_no")
            sSQL.AppendLine("FROM                                  ")
            ' Scoped to member, PC, group and user, so the numbers only consider this user's
            ' branches of the exact comprint_no; copies named base#nnn are not counted here.
            sSQL.AppendLine("T070SepDefLdgShtMstHer AS  H          ")
            '基本句
            sSQL.AppendLine(" WHERE 1 = 1             ")
            '会員id
            sSQL.AppendLine("AND H.com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            'pc
            sSQL.AppendLine("AND H.com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            'group
            sSQL.AppendLine("AND H.login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            'user
            sSQL.AppendLine("AND H.login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            '差込ヘッダ.帳票名
            sSQL.AppendLine("AND H.comprint_no =" & SqlHelper.GetSqlCharForString(argPrintNo))

            Try
                If dAccess IsNot Nothing Then
                    query = dAccess.CreatePreparedQuery(sSQL.ToString())
                Else
                    query = DataAccess.GetInstance().CreatePreparedQuery(sSQL.ToString())
                End If
                query.Fill(retDt)
                ' An aggregate without GROUP BY always returns one row, so this branch is taken
                ' even when no row exists, and DBNull.ToString then yields an empty string.
                If retDt.Rows.Count > 0 Then
                    strData(0) = retDt.Rows(0).Item("comprint_eda_no").ToString()
                    strData(1) = retDt.Rows(0).Item("copy_no").ToString()
                End If
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return strData
        End Function

        ''' <summary>
        ''' 指定された帳票名称、コピー番号の最大値に+1する
        ''' </summary>
        ''' <param name="argPrintNo">帳票名称</param>
        ''' <returns>      枝番号、コピー番号</returns>
        ''' <remarks></remarks>
        Public Shared Function GetMaxCopyNo(ByVal argPrintNo As String) As String()

            Return GetMaxCopyNo(argPrintNo, Nothing)

        End Function
        ''' <summary>
        ''' 指定された帳票名称、コピー番号の最大値に+1する
        ''' </summary>
        ''' <param name="argPrintNo">   帳票名称</param>
        ''' <returns>枝番号、コピー番号</returns>
        ''' <remarks></remarks>
        Public Shared Function GetMaxCopyNo(ByVal argPrintNo As String, ByVal dAccess As DataAccess) As String()
            ' Index 0 of the result is always "0", and index 1 is one more than the highest
            ' copy_no among the base report and its copies.
            Dim retDt As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sSQL As New StringBuilder
            Dim strData(2) As String
            'データ取得SQL文作成
            sSQL.AppendLine("SELECT                                ")
            ' The branch number is fixed at '0' rather than computed, so callers get no branch
            ' value from this function.
            sSQL.AppendLine("		'0' AS comprint_eda_no")
            sSQL.AppendLine("		,MAX(copy_no) + 1 AS copy_no")
            sSQL.AppendLine("FROM                                  ")
            ' Unlike the other queries, this one filters only by member and PC, so copy numbers
            ' from every group and user on that PC count toward the maximum.
            sSQL.AppendLine("T070SepDefLdgShtMstHer AS  H          ")
            '基本句
            sSQL.AppendLine(" WHERE 1 = 1             ")
            '会員id
            sSQL.AppendLine("AND H.com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            'pc
            sSQL.AppendLine("AND H.com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            '差込ヘッダ.帳票名
            sSQL.AppendLine("AND (H.comprint_no =" & SqlHelper.GetSqlCharForString(argPrintNo))
            ' Also matches names that begin with the base number followed by '#'; e.g. A (copy 0),
            ' A#001 (copy 1) and A#002 (copy 2) give "0" and "3", and with no match index 1 is an
            ' empty string.
            sSQL.AppendLine("OR H.comprint_no LIKE " & SqlHelper.GetSqlCharForString(argPrintNo & "#%"))
            sSQL.AppendLine(")")

            Try
                If dAccess IsNot Nothing Then
                    query = dAccess.CreatePreparedQuery(sSQL.ToString())
                Else
                    query = DataAccess.GetInstance().CreatePreparedQuery(sSQL.ToString())
                End If
                query.Fill(retDt)
                ' The aggregate always yields one row, so both entries are set; a null MAX becomes
                ' an empty string.
                If retDt.Rows.Count > 0 Then
                    strData(0) = retDt.Rows(0).Item("comprint_eda_no").ToString()
                    strData(1) = retDt.Rows(0).Item("copy_no").ToString()
                End If
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return strData
        End Function

        ''' <summary>
        ''' メニューの変更時に必要な情報を取得する。
        ''' </summary>
        ''' <param name="argComprintNo">印刷_No</param>
        ''' <returns>レコードセット</returns>
        ''' <remarks></remarks>
        Public Shared Function GetReportFileName(ByVal argComprintNo As String, argComprintEdaNo As String) As DataTable

            ' Gets one row pairing the master file name (MOTO_RPX_NM) with this table's file name
            ' (SK_RPX_NM) for one branch of one report.
            Dim col As DataTable = New DataTable
            Dim sSQL As New StringBuilder
            Dim query As PreparedQuery = Nothing

            sSQL.AppendLine("SELECT									    ")
            sSQL.AppendLine("		PM.report_file_nm AS  MOTO_RPX_NM       ")
            sSQL.AppendLine("		,PH.report_file_nm AS  SK_RPX_NM        ")
            sSQL.AppendLine("FROM                                         ")
            sSQL.AppendLine("		T070DefLdgShtMst AS PM                  ")
            ' The two tables are listed with a comma and only the WHERE clause links them, so
            ' every matching master row pairs with every matching branch row.
            sSQL.AppendLine("    ,T070SepDefLdgShtMstHer AS  PH     ")
            ' The master row is found by the part before the first '#', so copy A#001 uses master
            ' A; a number without '#' is used whole.
            sSQL.AppendLine("WHERE PM.comprint_no =" & SqlHelper.GetSqlCharForString(argComprintNo.Split("#"c)(0)))
            sSQL.AppendLine("AND PH.comprint_no =" & SqlHelper.GetSqlCharForString(argComprintNo))
            ' The branch is formatted as a number, and the member, PC, group and user filters
            ' apply only to this table, not to the master.
            sSQL.AppendLine("AND PH.comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argComprintEdaNo))
            sSQL.AppendLine("AND PH.com_member_id     =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSQL.AppendLine("AND PH.com_pc_id         =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSQL.AppendLine("AND PH.login_group_id    =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSQL.AppendLine("AND PH.login_user_id   =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            Try
                ' Always uses the shared DataAccess instance, so rows inserted but not yet
                ' committed on another DataAccess may not be visible.
                query = DataAccess.GetInstance.CreatePreparedQuery(sSQL.ToString())
                query.Fill(col)
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            Return col

        End Function
        ''' <summary>
        '''コピー
        ''' </summary>
        ''' <param name="dAccess">データアクセスオブジェクト</param>
        ''' <param name="argParam">パラメータ</param>
        ''' <returns>True:成功,False:失敗</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectInsertHeadData(ByVal dAccess As DataAccess, ByVal argParam As Hashtable) As Boolean

            Dim sSql As New StringBuilder
            Dim preQuery As PreparedQuery = Nothing
            Dim retSuccess As Boolean = False

            ' Copies one existing row (comprint_no with sel_comprint_eda_no) into a new row under
            ' the same comprint_no, taking the new comprint_eda_no, report_nm, report_file_nm and
            ' copy_no from argParam and setting fresh insert and update dates.
            sSql.AppendLine("INSERT INTO T070SepDefLdgShtMstHer")
            sSql.AppendLine("(                                 ")
            sSql.AppendLine("	com_member_id                    ")
            sSql.AppendLine("	,com_pc_id                       ")
            sSql.AppendLine("	,login_group_id                  ")
            sSql.AppendLine("	,login_user_id                   ")
            sSql.AppendLine("	,comprint_no                     ")
            sSql.AppendLine("	,comprint_eda_no                 ")
            sSql.AppendLine("	,report_nm                       ")
            sSql.AppendLine("	,report_file_nm                  ")
            sSql.AppendLine("	,edit_kbn                        ")
            sSql.AppendLine("	,item_cnt                        ")
            sSql.AppendLine("	,copy_no                         ")
            sSql.AppendLine("	,ins_ymd                         ")
            sSql.AppendLine("	,upd_ymd                         ")
            sSql.AppendLine(")                                 ")
            sSql.AppendLine("SELECT                            ")
            sSql.AppendLine("	com_member_id                    ")
            sSql.AppendLine("	,com_pc_id                       ")
            sSql.AppendLine("	,login_group_id                  ")
            sSql.AppendLine("	,login_user_id                   ")
            sSql.AppendLine("	,comprint_no                     ")
            ' The new branch number comes from the caller, typically from GetMaxPrintEdaNo, and
            ' nothing here checks that it is unused.
            sSql.AppendLine(" ," & SqlHelper.GetSqlCharForNumber(argParam("comprint_eda_no")) & " AS comprint_eda_no")
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("report_nm").ToString()) & " AS report_nm ")
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("report_file_nm").ToString()) & "  AS report_file_nm")
            ' When edit_kbn is missing or empty in argParam, the source row's edit_kbn is copied
            ' unchanged.
            If argParam.Contains("edit_kbn") AndAlso argParam("edit_kbn").ToString() <> String.Empty Then
                sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("edit_kbn").ToString()) & " AS edit_kbn ")
            Else
                sSql.AppendLine("	,edit_kbn                        ")
            End If
            ' A missing item_cnt key returns Nothing from the Hashtable, so the source row's
            ' item_cnt is copied.
            If argParam("item_cnt") Is Nothing Then
                sSql.AppendLine("	,item_cnt                        ")
            Else
                sSql.AppendLine(" ," & SqlHelper.GetSqlCharForNumber(argParam("item_cnt")) & " AS item_cnt")
            End If
            sSql.AppendLine(" ," & SqlHelper.GetSqlCharForNumber(argParam("copy_no")) & " AS copy_no")
            ' ConvertSqlDate is written twice, so both dates get the same kind of expression on
            ' this one statement.
            sSql.AppendLine("	," & SqlHelper.ConvertSqlDate() & "AS ins_ymd ")
            sSql.AppendLine("	," & SqlHelper.ConvertSqlDate() & "AS upd_ymd ")
            sSql.AppendLine("FROM	T070SepDefLdgShtMstHer       ")
            sSql.AppendLine("WHERE 1=1                         ")
            sSql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSql.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sSql.AppendLine("AND comprint_no =" & SqlHelper.GetSqlCharForString(argParam("comprint_no").ToString()))
            ' When no source row matches, nothing is inserted, yet the function still returns True
            ' because only an exception can make it fail.
            sSql.AppendLine("AND comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argParam("sel_comprint_eda_no")))


            Try
                preQuery = dAccess.CreatePreparedQuery(sSql.ToString())
                preQuery.ExecuteNoQuery()
                ' Reached only when ExecuteNoQuery does not throw; a failure goes to the caller as
                ' an exception, so this function never returns False.
                retSuccess = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return retSuccess

        End Function
        ''' <summary>
        '''コピー時に２枚目以降の帳票をinsertする
        ''' </summary>
        ''' <param name="dAccess">データアクセスオブジェクト</param>
        ''' <param name="argParam">パラメータ</param>
        ''' <returns>True:成功,False:失敗</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectInsertCopyHeadData(ByVal dAccess As DataAccess, ByVal argParam As Hashtable) As Boolean

            Dim sSql As New StringBuilder
            Dim preQuery As PreparedQuery = Nothing
            Dim retSuccess As Boolean = False

            ' Works like SelectInsertHeadData, except that the new row gets a copy name derived
            ' from the source comprint_no instead of keeping it.
            sSql.AppendLine("INSERT INTO T070SepDefLdgShtMstHer")
            sSql.AppendLine("(                                 ")
            sSql.AppendLine("	com_member_id                    ")
            sSql.AppendLine("	,com_pc_id                       ")
            sSql.AppendLine("	,login_group_id                  ")
            sSql.AppendLine("	,login_user_id                   ")
            sSql.AppendLine("	,comprint_no                     ")
            sSql.AppendLine("	,comprint_eda_no                 ")
            sSql.AppendLine("	,report_nm                       ")
            sSql.AppendLine("	,report_file_nm                  ")
            sSql.AppendLine("	,edit_kbn                        ")
            sSql.AppendLine("	,item_cnt                        ")
            sSql.AppendLine("	,copy_no                         ")
            sSql.AppendLine("	,ins_ymd                         ")
            sSql.AppendLine("	,upd_ymd                         ")
            sSql.AppendLine(")                                 ")
            sSql.AppendLine("SELECT                            ")
            sSql.AppendLine("	com_member_id                    ")
            sSql.AppendLine("	,com_pc_id                       ")
            sSql.AppendLine("	,login_group_id                  ")
            sSql.AppendLine("	,login_user_id                   ")
            ' The new comprint_no is the trimmed source name plus '#' and copy_no padded to three
            ' digits; e.g. source "A  " with copy_no 2 becomes A#002, the form GetMaxCopyNo
            ' matches and GetReportFileName splits.
            sSql.AppendLine("	,rtrim(comprint_no) + " & SqlHelper.GetSqlCharForString("#" & SqlHelper.GetSqlCharForNumber(argParam("copy_no")).PadLeft(3, "0"c))) '2枚目からはコピー番号をつけた帳票名とする。
            sSql.AppendLine(" ," & SqlHelper.GetSqlCharForNumber(argParam("comprint_eda_no")) & " AS comprint_eda_no")
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("report_nm").ToString()) & " AS report_nm ")
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("report_file_nm").ToString()) & "  AS report_file_nm")
            If argParam.Contains("edit_kbn") AndAlso argParam("edit_kbn").ToString() <> String.Empty Then
                sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("edit_kbn").ToString()) & " AS edit_kbn ")
            Else
                sSql.AppendLine("	,edit_kbn                        ")
            End If
            If argParam("item_cnt") Is Nothing Then
                sSql.AppendLine("	,item_cnt                        ")
            Else
                sSql.AppendLine(" ," & SqlHelper.GetSqlCharForNumber(argParam("item_cnt")) & " AS item_cnt")
            End If
            ' The copy_no written must be the one used in the suffix above, so the stored copy
            ' number and the name stay in step.
            sSql.AppendLine(" ," & SqlHelper.GetSqlCharForNumber(argParam("copy_no")) & " AS copy_no")
            sSql.AppendLine("	," & SqlHelper.ConvertSqlDate() & "AS ins_ymd ")
            sSql.AppendLine("	," & SqlHelper.ConvertSqlDate() & "AS upd_ymd ")
            sSql.AppendLine("FROM	T070SepDefLdgShtMstHer       ")
            sSql.AppendLine("WHERE 1=1                         ")
            sSql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSql.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sSql.AppendLine("AND comprint_no =" & SqlHelper.GetSqlCharForString(argParam("comprint_no").ToString()))
            ' The source row is found with the caller's sel_comprint_eda_no, and if none matches,
            ' nothing is inserted and True is still returned.
            sSql.AppendLine("AND comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argParam("sel_comprint_eda_no")))


            Try
                preQuery = dAccess.CreatePreparedQuery(sSql.ToString())
                preQuery.ExecuteNoQuery()
                retSuccess = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return retSuccess

        End Function
        ''' <summary>
        ''' レコード登録
        ''' </summary>
        ''' <param name="dAccess">データアクセスオブジェクト</param>
        ''' <param name="argParam">パラメータ</param>
        ''' <returns>True:成功,False:失敗</returns>
        ''' <remarks></remarks>
        Public Shared Function InsertHeadData(ByVal dAccess As DataAccess, ByVal argParam As Hashtable) As Boolean

            Dim sSql As New StringBuilder
            Dim preQuery As PreparedQuery = Nothing
            Dim retSuccess As Boolean = False

            sSql.AppendLine("INSERT INTO T070SepDefLdgShtMstHer")
            sSql.AppendLine("(                                 ")
            sSql.AppendLine("	com_member_id                    ")
            sSql.AppendLine("	,com_pc_id                       ")
            sSql.AppendLine("	,login_group_id                  ")
            sSql.AppendLine("	,login_user_id                   ")
            sSql.AppendLine("	,comprint_no                     ")
            sSql.AppendLine("	,comprint_eda_no                 ")
            sSql.AppendLine("	,report_nm                       ")
            sSql.AppendLine("	,report_file_nm                  ")
            sSql.AppendLine("	,edit_kbn                        ")
            sSql.AppendLine("	,item_cnt                        ")
            sSql.AppendLine("	,copy_no                         ")
            sSql.AppendLine("	,ins_ymd                         ")
            sSql.AppendLine("	,upd_ymd                         ")
            ' Inserts a row from argParam values alone; every key used below must be present,
            ' since a missing key makes ToString throw a NullReferenceException.
            sSql.AppendLine(") VALUES(                         ")
            ' The first four values come from SystemContext, so the row always belongs to the
            ' current member, PC, group and user.
            sSql.AppendLine(SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("comprint_no").ToString()))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForNumber(argParam("comprint_eda_no")))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("report_nm").ToString()))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("report_file_nm").ToString()))
            ' Unlike the copy inserts, edit_kbn and item_cnt have no fallback here and are always
            ' taken from argParam.
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("edit_kbn").ToString()))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForString(argParam("item_cnt").ToString()))
            sSql.AppendLine("	," & SqlHelper.GetSqlCharForNumber(argParam("copy_no").ToString()))
            sSql.AppendLine("	," & SqlHelper.ConvertSqlDate()) 'ins_ymd
            sSql.AppendLine("	," & SqlHelper.ConvertSqlDate()) 'upd_ymd
            sSql.AppendLine(")       ")

            Try
                preQuery = dAccess.CreatePreparedQuery(sSql.ToString())
                preQuery.ExecuteNoQuery()
                ' Only an exception marks failure, and it is rethrown, so the function returns
                ' True or throws.
                retSuccess = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return retSuccess

        End Function
        ''' <summary>
        ''' レコード更新
        ''' </summary>
        ''' <param name="dAccess">データアクセスオブジェクト</param>
        ''' <param name="argParam">パラメータ</param>
        ''' <returns>True:成功,False:失敗</returns>
        ''' <remarks></remarks>
        Public Shared Function UpdateData(ByVal dAccess As DataAccess, ByVal argParam As Hashtable) As Boolean

            Dim sSql As New StringBuilder
            Dim preQuery As PreparedQuery = Nothing
            Dim retSuccess As Boolean = False

            ' Updates one branch row of the current user; upd_ymd is always refreshed and item_cnt
            ' changes only when its key is present.
            sSql.AppendLine("UPDATE T070SepDefLdgShtMstHer ")
            sSql.AppendLine("SET ")
            sSql.AppendLine("	upd_ymd              =" & SqlHelper.ConvertSqlDate())
            If argParam.ContainsKey("item_cnt") Then
                sSql.AppendLine(" ,item_cnt             =" & SqlHelper.GetSqlCharForString(argParam("item_cnt").ToString()))
            End If
            ' edit_kbn is always written, so argParam must hold it; a missing key makes ToString
            ' throw before any SQL runs.
            sSql.AppendLine(" ,edit_kbn             =" & SqlHelper.GetSqlCharForString(argParam("edit_kbn").ToString()))
            sSql.AppendLine("WHERE 1=1                         ")
            sSql.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSql.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSql.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sSql.AppendLine("AND comprint_no =" & SqlHelper.GetSqlCharForString(argParam("comprint_no").ToString()))
            ' The branch is matched with the same comprint_eda_no key used for inserts, so exactly
            ' one row is targeted for this user.
            sSql.AppendLine("AND comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argParam("comprint_eda_no")))

            Try
                preQuery = dAccess.CreatePreparedQuery(sSql.ToString())
                preQuery.ExecuteNoQuery()
                retSuccess = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return retSuccess

        End Function
        ''' <summary>
        ''' レコード物理削除
        ''' </summary>
        ''' <returns>  処理結果</returns>
        ''' <remarks></remarks>
        Public Shared Function PhysicalDeleteHead(ByVal dAccess As DataAccess, ByVal dr As DataRow) As Boolean

            Dim sSql As New StringBuilder
            Dim preQuery As PreparedQuery = Nothing
            Dim retSuccess As Boolean = False

            ' Deletes one branch row of the current user; dr must contain comprint_no and
            ' comprint_eda_no columns, such as a row from SearchData.
            sSql.AppendLine("DELETE FROM T070SepDefLdgShtMstHer")
            sSql.AppendLine("WHERE 1=1                         ")
            sSql.AppendLine("AND com_member_id     =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSql.AppendLine("AND com_pc_id         =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSql.AppendLine("AND login_group_id    =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSql.AppendLine("AND login_user_id   =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sSql.AppendLine("AND comprint_no       =" & SqlHelper.GetSqlCharForString(dr("comprint_no")))
            sSql.AppendLine("AND comprint_eda_no   =" & SqlHelper.GetSqlCharForNumber(dr("comprint_eda_no")))

            Try
                preQuery = dAccess.CreatePreparedQuery(sSql.ToString())
                preQuery.ExecuteNoQuery()
                ' Deleting a row that no longer exists still returns True, as only an exception
                ' counts as failure.
                retSuccess = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return retSuccess

        End Function

        ''' <summary>
        ''' レコード物理削除
        ''' </summary>
        ''' <returns>  処理結果</returns>
        ''' <remarks></remarks>
        Public Shared Function PhysicalDeleteHeadAll(ByVal dAccess As DataAccess, ByVal dr As DataRow) As Boolean

            Dim sSql As New StringBuilder
            Dim preQuery As PreparedQuery = Nothing
            Dim retSuccess As Boolean = False

            ' Deletes every branch of one comprint_no for the current user; copies named base#nnn
            ' hold a different comprint_no and are not removed by this call.
            sSql.AppendLine("DELETE FROM T070SepDefLdgShtMstHer")
            sSql.AppendLine("WHERE 1=1                         ")
            sSql.AppendLine("AND com_member_id     =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sSql.AppendLine("AND com_pc_id         =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sSql.AppendLine("AND login_group_id    =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sSql.AppendLine("AND login_user_id   =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sSql.AppendLine("AND comprint_no       =" & SqlHelper.GetSqlCharForString(dr("comprint_no")))

            Try
                preQuery = dAccess.CreatePreparedQuery(sSql.ToString())
                preQuery.ExecuteNoQuery()
                retSuccess = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return retSuccess

        End Function

        ''' <summary>
        ''' レコードロック取得
        ''' </summary>
        ''' <param name="argPrintNo">帳票名称</param>
        ''' <returns>True:成功,False:失敗</returns>
        ''' <remarks></remarks>
        Public Shared Function HaitaHead(ByVal dAccess As DataAccess, ByVal argPrintNo As String) As Boolean

            Dim sSql As New StringBuilder
            Dim preQuery As PreparedQuery = Nothing
            Dim retSuccess As Boolean = False

            ' On any engine other than SQL Server no lock is taken and True is returned at once.
            If SystemContext.SysInfo.SQLType <> SystemContext.SqlType.SqlServer Then Return True

            sSql.AppendLine("SELECT * FROM T070SepDefLdgShtMstHer")
            ' XLOCK with HOLDLOCK takes exclusive locks and keeps them until the transaction on
            ' dAccess ends, so it must run inside the caller's transaction to hold past this
            ' statement.
            sSql.AppendLine("WITH(XLOCK,HOLDLOCK) ")
            sSql.AppendLine("WHERE 1=1")
            ' Only comprint_no is filtered, so rows with that number are locked for every member,
            ' PC, group and user.
            sSql.AppendLine(" AND comprint_no  =" & SqlHelper.GetSqlCharForString(argPrintNo))


            Try
                preQuery = dAccess.CreatePreparedQuery(sSql.ToString())
                ' Run with ExecuteNoQuery because only the locks are wanted, not the rows read.
                preQuery.ExecuteNoQuery()
                retSuccess = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

            Return retSuccess

        End Function

        ''' <summary>
        ''' 指定された帳票名称に対応するデータを取得する。
        ''' </summary>
        ''' <param name="argPrintNo">帳票名称</param>
        ''' <param name="argPrintEdaNo">    枝番号</param>
        ''' <param name="dAccess">データアクセスオブジェクト</param>
        ''' <returns>データテーブル</returns>
        ''' <remarks></remarks>
        Public Shared Function SearchData(ByVal argPrintNo As String, ByVal argPrintEdaNo As String, ByVal dAccess As DataAccess) As DataTable

            ' Returns the current user's rows ordered by report and branch; an empty argument
            ' drops its filter, and both arguments must not be Nothing because Equals is called on
            ' them.
            Dim retDt As New DataTable
            Dim query As PreparedQuery = Nothing
            Dim sSQL As New StringBuilder

            'データ取得SQL文作成
            sSQL.AppendLine("SELECT *                             ")
            sSQL.AppendLine("FROM                                 ")
            sSQL.AppendLine("T070SepDefLdgShtMstHer AS  H         ")

            '基本句
            sSQL.AppendLine(" WHERE 1 = 1             ")
            '会員id
            sSQL.AppendLine("AND H.com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            'pc
            sSQL.AppendLine("AND H.com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            'group
            sSQL.AppendLine("AND H.login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            'user
            sSQL.AppendLine("AND H.login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            '差込ヘッダ.帳票名
            If argPrintNo.Equals("") = False Then

                ' An empty argPrintNo skips this filter, so every report of the user is returned.
                sSQL.AppendLine("AND H.comprint_no =" & SqlHelper.GetSqlCharForString(argPrintNo))

            End If

            '差込ヘッダ.帳票枝番
            If argPrintEdaNo.Equals("") = False Then

                ' The branch is formatted as a number; passing "" for it returns all branches of
                ' the chosen report.
                sSQL.AppendLine("AND H.comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argPrintEdaNo))

            End If


            sSQL.AppendLine(" ORDER BY")
            sSQL.AppendLine("    H.comprint_no")
            sSQL.AppendLine("   ,H.comprint_eda_no")


            Try
                'クエリの設定
                If dAccess IsNot Nothing Then
                    query = dAccess.CreatePreparedQuery(sSQL.ToString())
                Else
                    ' Without a caller DataAccess the shared instance runs the query, which is the
                    ' path the two-argument overload takes.
                    query = DataAccess.GetInstance().CreatePreparedQuery((sSQL.ToString()))
                End If
                query.Fill(retDt)
            Catch ex As Exception

                Throw ex

            Finally

                ' Disposed whether or not Fill succeeded; query stays Nothing only if
                ' CreatePreparedQuery threw.
                If query IsNot Nothing Then
                    query.Dispose()
                End If

            End Try
            Return retDt
        End Function
    End Class
End Namespace

' Gathers the printers installed on this PC with their paper trays, and reads and writes the
' per-user report printer settings kept in T070MstPrintrStg. Every SQL statement is built as
' literal text, with each value passed through SqlHelper, and is limited to the current member,
' PC, group and user held in SystemContext. When SystemContext.SysInfo.SQLType is 1, most
' statements also match or write machine_id using this computer's name; a row with an empty
' machine_id matches any machine. GetReportData returns the comprint_no, comprint_eda_no, printer,
' tray and margin columns that InsertData reads back from a row. The write methods run on a
' DataAccess the caller supplies.
Imports System
Imports Byd.Connection
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Lib
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
Public Class T070MstPrintrStg

#Region "コントロール用構造体"

    ''' <summary>
    ''' Holds one printer and tray choice, with field names matching the printer_nm, tray_cd and
    ''' tray_nm columns that GetPrinterList fills.
    ''' </summary>
    Public Structure ProductRow
        Public printer_nm As String
        Public tray_cd As String
        Public tray_nm As String
    End Structure

#End Region


#Region "取得処理"

    ''' <summary>
    ''' Builds one row per paper source of each installed printer, or one row with empty tray
    ''' columns for a printer that reports no sources. A printer or tray that throws while being
    ''' read is skipped silently, so it is just missing from the result rather than failing the
    ''' whole list.
    ''' </summary>
    Public Shared Function GetPrinterList() As DataTable

        Dim dt As DataTable = InitDataTable()

        Dim pSettings As System.Drawing.Printing.PrinterSettings.PaperSourceCollection
        Dim printerNM As String
        Dim i As Integer
        Dim j As Integer

        ' A single PrintDocument is reused, and its PrinterName is switched for each printer so
        ' that PaperSources reflects the printer just selected.
        Dim doc As New Printing.PrintDocument

        For i = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            Try
                printerNM = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(i)
                doc.PrinterSettings.PrinterName = printerNM

                pSettings = doc.PrinterSettings.PaperSources

                ' A printer with zero paper sources still gets a row, so it can be chosen even
                ' though it has no tray.
                If pSettings.Count > 0 Then
                    For j = 0 To pSettings.Count - 1
                        Try
                            Dim row As DataRow = dt.NewRow
                            row("printer_nm") = printerNM
                            ' The printer name followed by its index in InstalledPrinters; for
                            ' example, printer "P" at index 2 gives "P2".
                            row("printer_nm2") = printerNM & i
                            ' The tray code is the zero-based position of the source in
                            ' PaperSources, not a driver code. The second tray is stored as "1",
                            ' so a saved code only identifies the same tray while the driver lists
                            ' its sources in the same order.
                            row("tray_cd") = j
                            row("tray_nm") = pSettings.Item(j).SourceName
                            dt.Rows.Add(row)
                        Catch ex As Exception
                        End Try
                    Next
                Else
                    Try
                        Dim row As DataRow = dt.NewRow
                        row("printer_nm") = printerNM
                        row("printer_nm2") = printerNM & i
                        row("tray_cd") = ""
                        row("tray_nm") = ""
                        dt.Rows.Add(row)
                    Catch ex As Exception
                    End Try
                End If
            Catch ed As Exception
            End Try
        Next

        Return dt
    End Function

    ''' <summary>
    ''' データテーブルの初期化
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Private Shared Function InitDataTable() As DataTable
        ' Columns added by name alone have the String type, so the integer index written to
        ' tray_cd is stored as text.
        Dim dt As New DataTable
        With dt
            .Columns.Add("printer_nm")
            .Columns.Add("printer_nm2")
            .Columns.Add("tray_cd")
            .Columns.Add("tray_nm")
        End With
        Return dt
    End Function

    ''' <summary>
    ''' 取得処理
    ''' </summary>
    ''' <returns>帳票</returns>
    ''' <remarks></remarks>
    Public Shared Function GetReportData() As DataTable
        ' Returns one row per report for the current session, with printer columns from any saved
        ' setting. The query is a UNION of two branches, split on whether comprint_no appears in
        ' T070MstKnrPrtNo, so each comprint_no is handled by exactly one of the two branches.
        Dim dtResult As New DataTable
        Dim dq As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        Try
            sql.AppendLine(" SELECT                  ")
            ' A constant 0 column named 選択 is placed on every row.
            sql.AppendLine("  0 AS 選択          ")
            sql.AppendLine("  ,RH.comprint_no        ")
            sql.AppendLine("  ,RH.comprint_eda_no    ")
            sql.AppendLine("  ,RH.report_nm          ")
            sql.AppendLine("  ,MR.report_type_nm     ")
            sql.AppendLine("  ,MP.printer_nm         ")
            sql.AppendLine("  ,MP.tray_cd            ")
            sql.AppendLine("  ,MP.tray_nm            ")
            sql.AppendLine("  ,MP.yohaku_top         ")
            sql.AppendLine("  ,MP.yohaku_left        ")
            sql.AppendLine("FROM                                                                   ")
            ' The parentheses nest the joins so that RH is joined with MP first, then with MR,
            ' then with PT; the result is then joined with SUB.
            sql.AppendLine("((")
            sql.AppendLine(" ( T070SepDefLdgShtMstHer AS  RH                                       ")
            ' The join is a left outer join, so a report with no saved setting still appears, with
            ' null printer, tray and margin columns.
            sql.AppendLine("LEFT OUTER JOIN T070MstPrintrStg AS MP                                 ")
            sql.AppendLine("ON MP.login_user_id = RH.login_user_id                                 ")
            sql.AppendLine("AND MP.comprint_no = RH.comprint_no                                    ")
            sql.AppendLine("AND MP.comprint_eda_no = RH.comprint_eda_no                            ")
            sql.AppendLine("AND RH.com_member_id  = MP.com_member_id                               ")
            sql.AppendLine("AND RH.login_group_id  = MP.login_group_id                             ")
            ' The machine_id test sits in the ON clause of the outer join. A setting saved on
            ' another machine therefore only leaves the printer columns null; it does not drop the
            ' report row.
            If SystemContext.SysInfo.SQLType = 1 Then
                sql.AppendLine(" AND (MP.machine_id  =" + SqlHelper.GetSqlCharForString(My.Computer.Name) + " OR MP.machine_id = '')")
            End If
            sql.AppendLine("AND RH.com_pc_id  = MP.com_pc_id)                                      ")
            sql.AppendLine("INNER JOIN T070DefLdgShtMst  AS MR ON  RH.comprint_no  = MR.comprint_no")
            sql.AppendLine(" )")
            ' The inner join to PT keeps only reports enabled for this member, PC, group and user
            ' (use_kbn '1', branch number 0).
            sql.AppendLine("INNER JOIN T070PrtLblCnfMst AS PT ON (PT.use_kbn = '1'                  ")
            sql.AppendLine("AND RH.com_member_id  = PT.com_member_id                               ")
            sql.AppendLine("AND RH.com_pc_id  = PT.com_pc_id                                       ")
            sql.AppendLine("AND RH.login_user_id = PT.login_user_id                                ")
            sql.AppendLine("AND RH.comprint_no = PT.comprint_no                                    ")
            sql.AppendLine(" AND PT.com_member_id  =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND PT.com_pc_id      =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND PT.login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine(" AND PT.login_user_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine("AND PT.comprint_eda_no = 0 )")
            sql.AppendLine(" )")
            sql.AppendLine(" INNER JOIN (")
            sql.AppendLine("            SELECT")
            sql.AppendLine("              S.comprint_no AS comprint_no")
            ' Keeps the highest branch number for each comprint_no. For example, if report R has
            ' history rows with branches 0, 1 and 3, only the branch 3 row survives the join
            ' below.
            sql.AppendLine("              ,MAX(S.comprint_eda_no) AS comprint_eda_no")
            sql.AppendLine("            FROM T070SepDefLdgShtMstHer AS S")
            sql.AppendLine("            WHERE S.com_member_id =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("            AND S.com_pc_id       =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine("            AND S.login_user_id   =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine("            GROUP BY ")
            sql.AppendLine("              S.com_member_id")
            sql.AppendLine("              ,S.com_pc_id")
            sql.AppendLine("              ,S.login_user_id")
            sql.AppendLine("              ,S.comprint_no")
            sql.AppendLine("            ) AS SUB")
            ' RTRIM on both sides lets values that differ only by trailing spaces still match.
            sql.AppendLine(" ON RTRIM(SUB.comprint_no) = RTRIM(RH.comprint_no)")
            sql.AppendLine(" AND RTRIM(SUB.comprint_eda_no) = RTRIM(RH.comprint_eda_no)")
            sql.AppendLine(" WHERE 1 = 1             ")
            sql.AppendLine(" AND RH.com_member_id  =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND RH.com_pc_id      =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND RH.login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine(" AND RH.login_user_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            ' The first branch covers only reports not listed in T070MstKnrPrtNo.
            sql.AppendLine(" AND NOT EXISTS ")
            sql.AppendLine(" (")
            sql.AppendLine("   SELECT 1")
            sql.AppendLine("   FROM T070MstKnrPrtNo MK")
            sql.AppendLine("   WHERE 1=1")
            sql.AppendLine("   AND MK.comprint_no = RH.comprint_no")
            sql.AppendLine(" )")

            ' UNION, unlike UNION ALL, also removes rows that are identical in every column.
            sql.AppendLine("UNION")

            sql.AppendLine(" SELECT                  ")
            sql.AppendLine("  0 AS 選択          ")
            sql.AppendLine("  ,RH.comprint_no        ")
            sql.AppendLine("  ,RH.comprint_eda_no    ")
            sql.AppendLine("  ,RH.report_nm          ")
            sql.AppendLine("  ,MR.report_type_nm     ")
            sql.AppendLine("  ,MP.printer_nm         ")
            sql.AppendLine("  ,MP.tray_cd            ")
            sql.AppendLine("  ,MP.tray_nm            ")
            sql.AppendLine("  ,MP.yohaku_top         ")
            sql.AppendLine("  ,MP.yohaku_left        ")
            sql.AppendLine("FROM                                                                   ")
            ' The second branch covers only reports listed in T070MstKnrPrtNo. It has no PT or SUB
            ' join, so every branch number of such a report is returned, whether or not it is
            ' enabled in PT.
            sql.AppendLine(" ( T070SepDefLdgShtMstHer AS  RH                                       ")
            sql.AppendLine("LEFT OUTER JOIN T070MstPrintrStg AS MP                                 ")
            sql.AppendLine("ON MP.login_user_id = RH.login_user_id                                 ")
            sql.AppendLine("AND MP.comprint_no = RH.comprint_no                                    ")
            sql.AppendLine("AND MP.comprint_eda_no = RH.comprint_eda_no                            ")
            sql.AppendLine("AND RH.com_member_id  = MP.com_member_id                               ")
            sql.AppendLine("AND RH.login_group_id  = MP.login_group_id                             ")
            If SystemContext.SysInfo.SQLType = 1 Then
                sql.AppendLine("AND (MP.machine_id  =" + SqlHelper.GetSqlCharForString(My.Computer.Name) + " OR MP.machine_id = '')")
            End If
            sql.AppendLine("AND RH.com_pc_id  = MP.com_pc_id)                                      ")
            sql.AppendLine("INNER JOIN T070DefLdgShtMst  AS MR ON  RH.comprint_no  = MR.comprint_no")
            sql.AppendLine(" WHERE 1 = 1             ")
            sql.AppendLine(" AND RH.com_member_id  =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND RH.com_pc_id      =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND RH.login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine(" AND RH.login_user_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            sql.AppendLine(" AND EXISTS ")
            sql.AppendLine(" (")
            sql.AppendLine("   SELECT 1")
            sql.AppendLine("   FROM T070MstKnrPrtNo MK")
            sql.AppendLine("   WHERE 1=1")
            sql.AppendLine("   AND MK.comprint_no = RH.comprint_no")
            sql.AppendLine(" )")

            ' The ORDER BY applies to the combined result of both branches.
            sql.AppendLine(" ORDER BY")
            sql.AppendLine("   RH.comprint_no")
            sql.AppendLine("   ,RH.comprint_eda_no")

            ' This query uses the shared DataAccess instance, not one passed in by a caller.
            dq = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString())

            'クエリ実行
            dq.Fill(dtResult)

        Catch ex As Exception
            Throw ex
        Finally
            ' The query is disposed whether Fill succeeds or throws.
            If Not IsNothing(dq) Then dq.Dispose()
        End Try

        Return dtResult
    End Function
#End Region

#Region "削除処理"

    ''' <summary>
    ''' 削除処理　T070MstPrintrStg
    ''' </summary>
    ''' <param name="dAccess">データアクセス処理</param>
    ''' <param name="dt">入力情報</param>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteData(ByVal dAccess As DataAccess, ByVal dt As DataTable) As Boolean

        Dim dq As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        ' The method either returns True or lets the exception propagate. An empty table runs no
        ' statements and still returns True.
        DeleteData = False

        Try
            ' One DELETE is issued per input row, keyed on the session values and comprint_no. It
            ' removes settings for every branch number of that report. A repeated comprint_no just
            ' issues a later delete that affects no rows.
            For Each row As DataRow In dt.Rows
                'ローカル変数に代入
                sql = New StringBuilder
                sql.AppendLine("DELETE FROM T070MstPrintrStg ")
                sql.AppendLine("WHERE 1=1")
                sql.AppendLine(" AND com_member_id  =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine(" AND com_pc_id      =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sql.AppendLine(" AND login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
                sql.AppendLine(" AND login_user_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
                sql.AppendLine(" AND comprint_no  =" + SqlHelper.GetSqlCharForString(row("comprint_no")))
                ' When SQLType is 1, only this machine's rows and rows with an empty machine_id
                ' are removed.
                If SystemContext.SysInfo.SQLType = 1 Then
                    sql.AppendLine(" AND (machine_id  =" + SqlHelper.GetSqlCharForString(My.Computer.Name) + " OR machine_id = '')")
                End If

                dq = dAccess.CreatePreparedQuery(sql.ToString)

                dq.ExecuteNoQuery()
                ' The query is disposed and cleared after each statement, so the Finally block
                ' only disposes a query left behind by an exception inside the loop.
                dq.Dispose()
                dq = Nothing
            Next

            DeleteData = True
        Catch ex As Exception
            Throw ex
        Finally
            If dq IsNot Nothing Then dq.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Deletes all settings for dr's comprint_no in the current session. Unlike DeleteData, it has
    ''' no machine_id condition, so rows saved from every machine are removed.
    ''' </summary>
    Public Shared Function DeleteDataAll(ByVal dAccess As DataAccess, ByVal dr As DataRow) As Boolean

#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
        Dim dq As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        DeleteDataAll = False

        Try
            'ローカル変数に代入
            sql = New StringBuilder
            sql.AppendLine("DELETE FROM T070MstPrintrStg ")
            sql.AppendLine("WHERE 1=1")
            sql.AppendLine(" AND com_member_id  =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id      =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine(" AND login_user_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine(" AND comprint_no  =" + SqlHelper.GetSqlCharForString(dr("comprint_no")))

            dq = dAccess.CreatePreparedQuery(sql.ToString)

            dq.ExecuteNoQuery()

            ' The method either returns True or lets the exception propagate.
            DeleteDataAll = True
        Catch ex As Exception
            Throw ex
        Finally
            If dq IsNot Nothing Then dq.Dispose()
        End Try
    End Function

#End Region

#Region "登録処理"

    ''' <summary>
    ''' 登録処理
    ''' </summary>
    ''' <param name="dt">入力情報</param>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function InsertData(ByVal dAccess As DataAccess, ByVal dt As DataTable) As Boolean

#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
        Dim dq As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        ' The method either returns True or lets the exception propagate. Rows that are skipped do
        ' not change the result.
        InsertData = False

        Try
            ' One INSERT is issued per input row. Each row must have the comprint_no,
            ' comprint_eda_no, printer_nm, tray_cd, tray_nm, yohaku_top and yohaku_left columns,
            ' as GetReportData returns them.
            For Each row As DataRow In dt.Rows

                ' A row whose printer name reads as empty is skipped, so a report with no printer
                ' chosen gets no settings row.
                If CStr(Byd.Connection.DBHelper.GetString(row("printer_nm"))).Equals(String.Empty) Then
                    Continue For
                End If

                sql = New StringBuilder
                sql.AppendLine("INSERT INTO T070MstPrintrStg")
                sql.AppendLine("(                           ")
                sql.AppendLine("  com_member_id             ")
                sql.AppendLine("  ,com_pc_id                ")
                sql.AppendLine("  ,login_group_id           ")
                sql.AppendLine("  ,login_user_id            ")
                sql.AppendLine("  ,comprint_no              ")
                sql.AppendLine("  ,comprint_eda_no          ")
                sql.AppendLine("  ,printer_nm               ")
                sql.AppendLine("  ,tray_cd                  ")
                sql.AppendLine("  ,tray_nm                  ")
                sql.AppendLine("  ,yohaku_top               ")
                sql.AppendLine("  ,yohaku_left              ")
                sql.AppendLine("  ,ins_ymd                  ")
                sql.AppendLine("  ,upd_ymd                  ")

                ' The machine_id column is listed under the same SQLType test as its value below.
                ' Changing one test without the other would make the column and value counts
                ' differ.
                If SystemContext.SysInfo.SQLType = 1 Then
                    sql.AppendLine("  ,machine_id               ")
                End If
                sql.AppendLine(")VALUES(                    ")

                sql.AppendLine("  " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(row("comprint_no")))
                ' The branch number and the two margins are written through the number formatter;
                ' the codes and names are written as strings.
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForNumber(row("comprint_eda_no")))

                sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(row("printer_nm")))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(row("tray_cd")))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(row("tray_nm")))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForNumber(row("yohaku_top")))
                sql.AppendLine("  ," + SqlHelper.GetSqlCharForNumber(row("yohaku_left")))
                ' Both ins_ymd and upd_ymd receive the same ConvertSqlDate expression.
                sql.AppendLine("  ," + SqlHelper.ConvertSqlDate)
                sql.AppendLine("  ," + SqlHelper.ConvertSqlDate)

                If SystemContext.SysInfo.SQLType = 1 Then
                    sql.AppendLine("  ," + SqlHelper.GetSqlCharForString(My.Computer.Name))
                End If

                sql.AppendLine(")")

                dq = dAccess.CreatePreparedQuery(sql.ToString)

                dq.ExecuteNoQuery()
                ' The query is disposed and cleared after each row, so the Finally block only
                ' disposes a query left behind by an exception.
                dq.Dispose()
                dq = Nothing
            Next

            InsertData = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not IsNothing(dq) Then dq.Dispose()
        End Try
    End Function

#End Region

#Region "更新処理"

    ''' <summary>
    ''' Moves every setting row of one report in the current session to a new branch number, and
    ''' stamps upd_ymd. For example, argParam with comprint_no "R" and comprint_eda_no 4 sets branch
    ''' 4 on all of R's rows. GetReportData joins MP to RH on the branch number, so this decides
    ''' which history row the settings attach to.
    ''' </summary>
    Public Shared Function UpdateEdaNo(ByVal dAccess As DataAccess, ByVal argParam As Hashtable) As Boolean

#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
#Disable Warning BC42105 ' Function doesn't return a value on all code paths. Are you missing a 'Return' statement?
        Dim dq As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        UpdateEdaNo = False

        Try
            sql = New StringBuilder
            sql.AppendLine("UPDATE T070MstPrintrStg SET ")
            sql.AppendLine("   comprint_eda_no = " + SqlHelper.GetSqlCharForNumber(argParam("comprint_eda_no")))
            sql.AppendLine("  ,upd_ymd         = " + SqlHelper.ConvertSqlDate)
            ' When SQLType is 1, matched rows are also stamped with this computer's name. A row
            ' that had an empty machine_id then belongs to this machine only.
            If SystemContext.SysInfo.SQLType = 1 Then
                sql.AppendLine(" ,machine_id  =" + SqlHelper.GetSqlCharForString(My.Computer.Name))
            End If

            sql.AppendLine("WHERE 1=1")
            sql.AppendLine(" AND com_member_id  =" + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id      =" + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine(" AND login_group_id =" + SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine(" AND login_user_id  =" + SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            ' argParam must hold a comprint_no entry. A missing key yields Nothing, and calling
            ' ToString on it throws.
            sql.AppendLine(" AND comprint_no    =" + SqlHelper.GetSqlCharForString(argParam("comprint_no").ToString))

            ' The same machine filter as in the delete statements: this machine's rows plus rows
            ' with no machine_id.
            If SystemContext.SysInfo.SQLType = 1 Then
                sql.AppendLine(" AND (machine_id  =" + SqlHelper.GetSqlCharForString(My.Computer.Name) + " OR machine_id = '')")
            End If

            dq = dAccess.CreatePreparedQuery(sql.ToString)

            dq.ExecuteNoQuery()

            ' The method either returns True or lets the exception propagate, including when no
            ' rows match.
            UpdateEdaNo = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not IsNothing(dq) Then dq.Dispose()
        End Try
    End Function

#End Region

End Class
End Namespace

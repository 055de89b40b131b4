' Copies label-print header records to newly numbered records, copies their detail rows, and
' updates single columns of the header tables. CopyData writes the selected kanri_no values to
' WorkTable under a fresh key through InsWorkTable, reads the matching headers with that key as a
' filter, and then deletes the work rows through DelWorkTable. It copies each header argCopyCnt
' times inside one transaction through CopyHeadData_1, _2 and _3 and CopyDetailData. Rows that
' share a yuso_kosu_syuyaku_no are copied together as a group. The per-record helpers take the
' caller's DataAccess and rethrow errors, so the caller controls commit and rollback.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Text
Imports Byd.Connection

Namespace Entity
    Partial Public Class T070DpcPlnTrxHer

        ''' <summary>
        ''' Duplicates every T070DpcPlnTrxBDw row of argKANRI_NO under argKANRI_NO_NEW with one
        ''' INSERT ... SELECT. meisai_no and the item columns are kept, so the copy has the same
        ''' detail numbering as its source. Zero source rows inserts nothing and raises no error.
        ''' This method never commits; it runs inside the caller's transaction, which is CopyData's
        ''' open transaction when CopyData calls it.
        ''' </summary>
        Public Sub CopyDetailData(ByVal dAccess As DataAccess _
                                        , ByVal argKANRI_NO As String _
                                        , ByVal argKANRI_NO_NEW As String)
            Dim sql As New StringBuilder
            Dim _query As PreparedQuery = Nothing

            'SQL文作成
            sql.AppendLine("INSERT INTO T070DpcPlnTrxBDw ")
            sql.AppendLine("(")
            sql.AppendLine("com_member_id")
            sql.AppendLine(",com_pc_id")
            sql.AppendLine(",login_group_id")
            sql.AppendLine(",login_user_id")
            sql.AppendLine(",kanri_no")
            sql.AppendLine(",meisai_no")
            sql.AppendLine(",syuyaku_kanri_no")
            sql.AppendLine(",shohin_cd")
            sql.AppendLine(",shohin_nm")
            sql.AppendLine(",shohin_suryo")
            sql.AppendLine(",shohin_jyuryo")
            sql.AppendLine(",shohin_tanka")
            sql.AppendLine(",shohin_kingaku")
            sql.AppendLine(",shohin_biko01")
            sql.AppendLine(",shohin_biko02")
            sql.AppendLine(",shohin_biko03")
            sql.AppendLine(",shohin_biko04")
            sql.AppendLine(",shohin_biko05")
            sql.AppendLine(",shohin_biko06")
            sql.AppendLine(",shohin_biko07")
            sql.AppendLine(",shohin_biko08")
            sql.AppendLine(",shohin_biko09")
            sql.AppendLine(",shohin_biko10")
            sql.AppendLine(",torikomi_syori_kbn")
            sql.AppendLine(",toroku_ymd")
            sql.AppendLine(",koshin_ymd")
            sql.AppendLine(",koshin_login_group_id")
            sql.AppendLine(",koshin_login_user_id")
            sql.AppendLine(",tax_rate_kbn")
            sql.AppendLine(")")
            sql.AppendLine("SELECT")
            sql.AppendLine("com_member_id")
            sql.AppendLine(",com_pc_id")
            sql.AppendLine(",login_group_id")
            sql.AppendLine(",login_user_id")
            ' The only key column that changes: the new kanri_no is written as a string literal in
            ' place of the source column.
            sql.AppendLine("," & SqlHelper.GetSqlCharForString(argKANRI_NO_NEW))
            sql.AppendLine(",meisai_no")
            sql.AppendLine(",syuyaku_kanri_no")
            sql.AppendLine(",shohin_cd")
            sql.AppendLine(",shohin_nm")
            sql.AppendLine(",shohin_suryo")
            sql.AppendLine(",shohin_jyuryo")
            sql.AppendLine(",shohin_tanka")
            sql.AppendLine(",shohin_kingaku")
            sql.AppendLine(",shohin_biko01")
            sql.AppendLine(",shohin_biko02")
            sql.AppendLine(",shohin_biko03")
            sql.AppendLine(",shohin_biko04")
            sql.AppendLine(",shohin_biko05")
            sql.AppendLine(",shohin_biko06")
            sql.AppendLine(",shohin_biko07")
            sql.AppendLine(",shohin_biko08")
            sql.AppendLine(",shohin_biko09")
            sql.AppendLine(",shohin_biko10")
            ' Every copied detail row gets torikomi_syori_kbn '1', whatever the source row held.
            sql.AppendLine(",'1'")
            ' Registration and update dates both come from ConvertSqlDate, so the copy counts as
            ' freshly created rather than inheriting the source dates.
            sql.AppendLine("," & SqlHelper.ConvertSqlDate())
            sql.AppendLine("," & SqlHelper.ConvertSqlDate())
            ' The updater columns take the current login group and user from SystemContext, not
            ' the values on the source row.
            sql.AppendLine("    ," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine("    ," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine(",tax_rate_kbn")
            sql.AppendLine("FROM T070DpcPlnTrxBDw")
            ' Only argKANRI_NO limits the source rows; the member, PC and login columns are copied
            ' as they stand without being filtered.
            sql.AppendLine("WHERE kanri_no = " & SqlHelper.GetSqlCharForString(argKANRI_NO))

            ' Any failure is rethrown unchanged, so the enclosing CopyData transaction can roll
            ' back the whole copy.
            Try
                'コマンドを作成
                _query = dAccess.CreatePreparedQuery(sql.ToString())
                'デフォルト値レコード挿入
                _query.ExecuteNoQuery()
            Catch ex As Exception
                Throw
            Finally
                ' _query stays Nothing if CreatePreparedQuery itself throws, so the check keeps
                ' Dispose from being called on a null reference.
                If Not _query Is Nothing Then
                    'リソースの開放
                    _query.Dispose()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Copies each selected header argCopyCnt times. Headers with no yuso_kosu_syuyaku_no, or
        ''' with a blank yuso_kosu, are copied one by one. Each group is renumbered together: every
        ''' copy of a group gets one new aggregation number shared by its members. Errors roll back
        ''' all copies and appear in a message box; the caller receives no exception.
        ''' </summary>
        Public Sub CopyData(ByVal argKANRI_NOList As List(Of String) _
                                  , ByVal argHAISOYOTEIDD_YMD As String _
                                  , ByVal argHAISOYOTEITIME_KBN As String _
                                  , ByVal argCopyCnt As Integer _
                                  , ByVal argStartMode As Integer)
            Dim dr As DataRow
            ' Holds the aggregation numbers that have already been copied. Several selected rows
            ' can share one number, and without this list the group would be copied again for each
            ' of them.
            Dim KakutyoCheck As New List(Of String)
            Dim mt_dtKanriNo As New DataTable
            Dim mt_dKanriNo As New DataTable
            Dim wk_KEY As String = String.Empty

            Dim sqlWhere As String = String.Empty
            Dim kanriNo As String = String.Empty
            Dim kanriNoNew As String = String.Empty
            Dim YusokosuSyuyaku As String = String.Empty
            Dim YusoKosu As String = String.Empty
            Dim lngCnt As Integer
            Dim intCnt As Integer

            Dim yusokosu_syuyaku_no_new As String = String.Empty
            Dim yusokosu_new As String
            Dim yusokosu_no_new As String

            'ワークテーブルにデータを登録
            wk_KEY = InsWorkTable(argKANRI_NOList)

            ' The EXISTS clause starts with AND, so it must be added to an existing WHERE. It
            ' correlates to T070DpcPlnTrxHer_1.kanri_no, so the query it joins must name that
            ' table. Duplicate kanri_no values in the list cannot multiply the result rows because
            ' EXISTS only tests for a match.
            sqlWhere = " AND EXISTS ("
            sqlWhere &= " SELECT '1'"
            sqlWhere &= " FROM WorkTable "
            sqlWhere &= " WHERE WK_KEY = " & SqlHelper.GetSqlCharForString(wk_KEY)
            sqlWhere &= " AND CONSTANT01 = T070DpcPlnTrxHer_1.kanri_no )"

            ' Each step from here to Commit uses this one DataAccess. The work-table helpers each
            ' fetch their own instance and commit separately.
            Using da = DataAccess.GetInstance()
                Try
                    ' The work rows are needed only for this read, so they are deleted right after
                    ' it and before the copy transaction begins.
                    mt_dKanriNo = GetT070DpcPlnTrxHerData2(da, sqlWhere, String.Empty)
                    'ワークテーブルを削除
                    DelWorkTable(wk_KEY)

                    da.BeginTransaction()

                    '行数だけ繰り返し
                    For Each dr In mt_dKanriNo.Rows
                        ' Null columns become empty strings, so the blank checks below treat NULL
                        ' and '' the same way.
                        YusokosuSyuyaku = Core.ReplaceNullValueAsString(dr("yuso_kosu_syuyaku_no"), "")
                        kanriNo = Core.ReplaceNullValueAsString(dr("kanri_no"), "")
                        YusoKosu = Core.ReplaceNullValueAsString(dr("yuso_kosu"), "")

                        '個数が空の場合は集約使わない
                        If YusoKosu.Trim.Equals(String.Empty) Then
                            ' A blank yuso_kosu makes the row count as ungrouped even when it
                            ' carries an aggregation number.
                            YusokosuSyuyaku = String.Empty
                        End If

                        '集約No.が空の場合
                        If String.IsNullOrEmpty(YusokosuSyuyaku) Then
                            ' If argCopyCnt is 0 or less, this loop does not run and the header is
                            ' not copied.
                            For lngCnt = 1 To argCopyCnt
                                If argStartMode = 1 Then
                                    ' Start mode 1 builds the key from member ID, PC ID and the
                                    ' GetNo("001") value padded to 12 digits. For example, a value
                                    ' of 57 gives member & PC & "000000000057". PadLeft never
                                    ' shortens, so a longer value lengthens the key.
                                    kanriNoNew = SystemContext.ComMemberID & SystemContext.ComPcID & DBHelper.GetString(T070Numbering.GetNo("001")).PadLeft(12, "0"c)
                                Else
                                    ' Any other start mode uses the literal "0000" in place of the
                                    ' PC ID; the rest of the key is the same.
                                    kanriNoNew = SystemContext.ComMemberID & "0000" & DBHelper.GetString(T070Numbering.GetNo("001")).PadLeft(12, "0"c)
                                End If

                                ' An ungrouped copy passes empty strings to CopyHeadData_2 for the
                                ' aggregation number, count and position.
                                CopyHeadData_1(da, kanriNo, kanriNoNew, argHAISOYOTEIDD_YMD, argHAISOYOTEITIME_KBN, argStartMode)
                                CopyHeadData_2(da, kanriNo, kanriNoNew, String.Empty, String.Empty, String.Empty, argStartMode)
                                CopyHeadData_3(da, kanriNo, kanriNoNew, argStartMode)
                                '明細も生成する
                                CopyDetailData(da, kanriNo, kanriNoNew)
                            Next
                            ' Ungrouped rows skip the group logic below and are never added to
                            ' KakutyoCheck.
                            Continue For
                        End If

                        ' The first selected row of a group triggers the copy of the whole group.
                        ' Later rows with the same number are skipped.
                        If Not KakutyoCheck.Contains(YusokosuSyuyaku) Then

                            '2012-01-31 レスポンス改修　START
                            sqlWhere = " AND yuso_kosu_syuyaku_no = " & SqlHelper.GetSqlCharForString(YusokosuSyuyaku)
                            '2012-01-31 レスポンス改修　END

                            mt_dtKanriNo = GetT070DpcPlnTrxHerData2(da, sqlWhere, String.Empty)

                            ' The group's rows are loaded once before this loop; every copy
                            ' iterates over the same DataTable.
                            For intCnt = 1 To argCopyCnt

                                If argStartMode = 1 Then
                                    ' Mode 1 aggregation number: member ID, then the PC ID
                                    ' right-padded with spaces to 8, then GetNo("008") left-padded
                                    ' to 8. For example, PC "12" and value 5 give member & "12
                                    ' " & "00000005".
                                    yusokosu_syuyaku_no_new = SystemContext.ComMemberID & SystemContext.ComPcID.PadRight(8, " "c) & DBHelper.GetString(T070Numbering.GetNo("008")).PadLeft(8, "0"c)
                                Else
                                    ' Other modes pad the member ID to 16 with spaces instead of
                                    ' adding the PC ID, so the numbering part starts at the same
                                    ' offset when the member ID plus PC ID also fill 16
                                    ' characters.
                                    yusokosu_syuyaku_no_new = SystemContext.ComMemberID.PadRight(16, " "c) & DBHelper.GetString(T070Numbering.GetNo("008")).PadLeft(8, "0"c)
                                End If

                                ' Declared inside the copy loop, so index restarts at 1 for each
                                ' copy of the group.
                                Dim index As Integer = 1
                                For Each dr1 As DataRow In mt_dtKanriNo.Rows
                                    kanriNo = Core.ReplaceNullValueAsString(dr1("kanri_no"), "")

                                    If argStartMode = 1 Then
                                        kanriNoNew = SystemContext.ComMemberID & SystemContext.ComPcID & DBHelper.GetString(T070Numbering.GetNo("001")).PadLeft(12, "0"c)
                                    Else
                                        kanriNoNew = SystemContext.ComMemberID & "0000" & DBHelper.GetString(T070Numbering.GetNo("001")).PadLeft(12, "0"c)
                                    End If

                                    CopyHeadData_1(da, kanriNo, kanriNoNew, argHAISOYOTEIDD_YMD, argHAISOYOTEITIME_KBN, argStartMode)

                                    ' Every member gets the group size as its count and its
                                    ' 1-based position as its number. For a three-row group, each
                                    ' copy writes "3" with positions "1", "2" and "3".
                                    yusokosu_new = mt_dtKanriNo.Rows.Count.ToString
                                    yusokosu_no_new = index.ToString
                                    CopyHeadData_2(da, kanriNo, kanriNoNew, yusokosu_syuyaku_no_new, yusokosu_new, yusokosu_no_new, argStartMode)
                                    index += 1

                                    CopyHeadData_3(da, kanriNo, kanriNoNew, argStartMode)

                                    '明細も生成する
                                    CopyDetailData(da, kanriNo, kanriNoNew)
                                Next
                            Next

                            ' Recorded only after all copies of the group succeed; a failure rolls
                            ' everything back anyway.
                            KakutyoCheck.Add(YusokosuSyuyaku)
                        End If
                    Next

                    ' A single commit covers every header and detail copy of every selected row.
                    da.Commit()

                Catch ex As Exception
                    ' The rollback removes all copies made so far. The error is then only shown
                    ' and not rethrown.
                    da.Rollback()
                    MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End Using

        End Sub

        ''' <summary>
        ''' ワークテーブルに管理Noを登録
        ''' </summary>
        ''' <param name="argKANRI_NOList">管理ナンバー</param>
        ''' <returns>ワークテーブルキー</returns>
        ''' <remarks></remarks>
        Public Shared Function InsWorkTable(ByVal argKANRI_NOList As List(Of String)) As String
            ' Writes each kanri_no in the list to WorkTable under a new GUID key in its own
            ' committed transaction and returns that key. On failure it rolls back, shows the
            ' error and returns an empty string. An empty list inserts no rows, so the key then
            ' matches nothing.
            Dim dAccess As DataAccess = DataAccess.GetInstance
            Dim dt As DataTable
            Dim retWkKey As String
            ' A fresh GUID per call keeps concurrent callers' rows apart in the shared WorkTable.
            Dim wkKey As String = Guid.NewGuid.ToString
            Dim sql As New StringBuilder
            Dim mt_Kanri_No As String
            dt = New DataTable
            ' The one column's name matches the :CONSTANT01 parameter, so Insert can bind each row
            ' of dt to it.
            dt.Columns.Add("CONSTANT01")
            For Each mt_Kanri_No In argKANRI_NOList
                dt.Rows.Add(mt_Kanri_No)
            Next

            sql.AppendLine("INSERT INTO WorkTable (")
            sql.AppendLine("    WK_KEY")
            sql.AppendLine("    ,CONSTANT01")
            sql.AppendLine(") VALUES (")
            sql.AppendLine("    " & SqlHelper.GetSqlCharForString(wkKey))
            sql.AppendLine("    ,:CONSTANT01")
            sql.AppendLine(")")

            ' This transaction belongs to the instance from GetInstance here, and the Commit
            ' inside the Using block ends it.
            dAccess.BeginTransaction()

            Try
                'コマンドを作成
                Using _query As PreparedQuery = dAccess.CreatePreparedQuery(sql.ToString)
                    ' Only CONSTANT01 is a bound parameter; WK_KEY is written into the SQL text
                    ' because it is the same for every row.
                    _query.SetString("CONSTANT01")
                    '一括insert
                    _query.Insert(dt)

                    dAccess.Commit()
                End Using

                ' The key is set only after Commit succeeds, so callers never get the key of rows
                ' that were rolled back.
                retWkKey = wkKey

            Catch ex As Exception
                dAccess.Rollback()
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' An empty key tells the caller the insert failed.
                retWkKey = String.Empty
            End Try

            Return retWkKey
        End Function

        ''' <summary>
        ''' ワークテーブルを削除
        ''' </summary>
        ''' <param name="argKey">ワークテーブルキー</param>
        ''' <remarks></remarks>
        Public Shared Sub DelWorkTable(ByVal argKey As String)
            ' Removes every WorkTable row under argKey in a separate committed transaction. Errors
            ' are shown and then swallowed, so the caller keeps going even when the rows remain.
            Dim dAccess As DataAccess = DataAccess.GetInstance
            Dim sql As New StringBuilder

            sql.AppendLine("DELETE FROM WorkTable")
            sql.AppendLine("WHERE WK_KEY =" & SqlHelper.GetSqlCharForString(argKey))

            ' Commit happens only after the DELETE succeeds; the Catch rolls back on any failure.
            dAccess.BeginTransaction()

            Try
                'コマンドを作成
                Using _query As PreparedQuery = dAccess.CreatePreparedQuery(sql.ToString)
                    '削除実行
                    _query.ExecuteNoQuery()

                    dAccess.Commit()

                End Using
            Catch ex As Exception
                dAccess.Rollback()
                MessageBox.Show(ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Leaves the method after reporting the error; nothing follows the Try block, so
                ' the effect is the same as falling through.
                Exit Sub
            End Try
        End Sub

        ''' <summary>
        ''' 出荷送り状運送部データのupdate
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="nimotsu_amn">荷物重量</param>
        ''' <param name="drDetail">詳細テーブル情報</param>
        ''' <remarks></remarks>
        Public Shared Sub UpdateHeadData_2_nimotsuamn(ByVal dAccess As DataAccess _
                                      , ByVal nimotsu_amn As Decimal _
                                      , ByVal drDetail As DataRow)
            ' Sets nimotsu_amn on the T070DpcPlnTrxHer_2 row whose five key columns match
            ' drDetail, inside the caller's transaction. If no row matches, nothing changes and no
            ' error is raised. Failures are rethrown after the query is disposed.
            Dim sql As New StringBuilder
            Dim _query As PreparedQuery = Nothing

            'SQL文作成
            sql.AppendLine("UPDATE T070DpcPlnTrxHer_2 SET")
            sql.AppendLine("nimotsu_amn      =" & SqlHelper.GetSqlCharForNumber(nimotsu_amn))

            'WHERE
            sql.AppendLine("WHERE 1=1")
            ' WHERE 1=1 comes before this line so every key condition can start with AND.
            sql.AppendLine("AND com_member_id  =" & SqlHelper.GetSqlCharForString(drDetail("com_member_id")))
            sql.AppendLine("AND com_pc_id      =" & SqlHelper.GetSqlCharForString(drDetail("com_pc_id")))
            sql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(drDetail("login_group_id")))
            sql.AppendLine("AND login_user_id  =" & SqlHelper.GetSqlCharForString(drDetail("login_user_id")))
            sql.AppendLine("AND kanri_no       =" & SqlHelper.GetSqlCharForString(drDetail("kanri_no")))
            Try
                'コマンドを作成
                _query = dAccess.CreatePreparedQuery(sql.ToString)
                'UPDATEを実行
                _query.ExecuteNoQuery()
            Catch ex As Exception
                Throw
            Finally
                If Not _query Is Nothing Then
                    'リソースの開放
                    _query.Dispose()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' 着後指定のラベルの共通のデータのupdate
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="shizai_amn">資材重量</param>
        ''' <param name="drDetail">詳細テーブル情報</param>
        ''' <remarks></remarks>
        Public Shared Sub UpdateHeadData_3_shizaiamt(ByVal dAccess As DataAccess _
                                      , ByVal shizai_amn As Decimal _
                                      , ByVal drDetail As DataRow)

            ' Same pattern as UpdateHeadData_2_nimotsuamn, but writes shizai_amn on
            ' T070DpcPlnTrxHer_3. The key values again come from drDetail, and errors are rethrown
            ' to the caller.
            Dim sql As New StringBuilder
            Dim _query As PreparedQuery = Nothing

            'SQL文作成
            sql.AppendLine("UPDATE T070DpcPlnTrxHer_3 SET")
            sql.AppendLine("shizai_amn    =" & SqlHelper.GetSqlCharForNumber(shizai_amn))

            'WHERE
            sql.AppendLine("WHERE 1=1")
            sql.AppendLine("AND com_member_id  =" & SqlHelper.GetSqlCharForString(drDetail("com_member_id")))
            sql.AppendLine("AND com_pc_id      =" & SqlHelper.GetSqlCharForString(drDetail("com_pc_id")))
            sql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(drDetail("login_group_id")))
            sql.AppendLine("AND login_user_id  =" & SqlHelper.GetSqlCharForString(drDetail("login_user_id")))
            sql.AppendLine("AND kanri_no       =" & SqlHelper.GetSqlCharForString(drDetail("kanri_no")))
            Try
                'コマンドを作成
                _query = dAccess.CreatePreparedQuery(sql.ToString)
                'UPDATEを実行
                _query.ExecuteNoQuery()
            Catch ex As Exception
                Throw
            Finally
                If Not _query Is Nothing Then
                    'リソースの開放
                    _query.Dispose()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' 着後指定のラベルのデータのupdate
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="dtBranchKokyakuData">顧客情報</param>
        ''' <param name="mt_KanriNo">管理No</param>
        ''' <remarks></remarks>
        Public Shared Sub UpdateHeadData_1_branch(ByVal dAccess As DataAccess _
                                      , ByVal dtBranchKokyakuData As DataTable _
                                      , ByVal mt_KanriNo As String)

            ' Copies the customer fields from the first row of dtBranchKokyakuData into the
            ' goirai_ columns of the T070DpcPlnTrxHer_1 row for mt_KanriNo. Any later rows in the
            ' table are ignored.
            Dim kokyaku_key_cd As String
            Dim gokokyaku_zip As String
            Dim gokokyaku_adr1 As String
            Dim gokokyaku_adr2 As String
            Dim gokokyaku_adr3 As String
            Dim gokokyaku1_nm As String
            Dim gokokyaku2_nm As String
            Dim kokyaku_tel As String

            Dim sql As New StringBuilder
            Dim _query As PreparedQuery = Nothing

            ' Rows(0) below requires at least one row; an empty table throws before any SQL is
            ' built.
            kokyaku_key_cd = String.Empty
            gokokyaku_zip = String.Empty
            gokokyaku_adr1 = String.Empty
            gokokyaku_adr2 = String.Empty
            gokokyaku_adr3 = String.Empty
            gokokyaku1_nm = String.Empty
            gokokyaku2_nm = String.Empty
            kokyaku_tel = String.Empty

            '差出人情報
            kokyaku_key_cd = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku_key_cd"), "") '顧客キーコード
            ' Null customer fields are stored as empty strings, not as NULL.
            gokokyaku_zip = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku_zip"), "") '郵便番号
            gokokyaku_adr1 = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku_adr1"), "") '顧客住所1
            gokokyaku_adr2 = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku_adr2"), "") '顧客住所2
            gokokyaku_adr3 = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku_adr3"), "") '顧客住所3
            gokokyaku1_nm = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku1_nm"), "") '顧客名1
            gokokyaku2_nm = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku2_nm"), "") '顧客名2
            kokyaku_tel = Core.ReplaceNullValueAsString(dtBranchKokyakuData.Rows(0)("kokyaku_tel"), "") '顧客電話番号

            'SQL文作成
            sql.AppendLine("UPDATE T070DpcPlnTrxHer_1 SET")
            sql.AppendLine(" goirai_kokyaku_key_cd = " & SqlHelper.GetSqlCharForString(kokyaku_key_cd))
            sql.AppendLine(" ,goirai_kokyaku_zip = " & SqlHelper.GetSqlCharForString(gokokyaku_zip))
            sql.AppendLine(" ,goirai_kokyaku_adr1 = " & SqlHelper.GetSqlCharForString(gokokyaku_adr1))
            sql.AppendLine(" ,goirai_kokyaku_adr2 = " & SqlHelper.GetSqlCharForString(gokokyaku_adr2))
            sql.AppendLine(" ,goirai_kokyaku_adr3 = " & SqlHelper.GetSqlCharForString(gokokyaku_adr3))
            sql.AppendLine(" ,goirai_kokyaku1_nm = " & SqlHelper.GetSqlCharForString(gokokyaku1_nm))
            sql.AppendLine(" ,goirai_kokyaku2_nm = " & SqlHelper.GetSqlCharForString(gokokyaku2_nm))
            sql.AppendLine(" ,goirai_kokyaku_tel = " & SqlHelper.GetSqlCharForString(kokyaku_tel))

            'WHERE
            sql.AppendLine("WHERE 1=1")
            ' Unlike the other two update methods, this one takes its key columns from the current
            ' SystemContext login. It therefore updates only rows owned by the current member, PC,
            ' group and user.
            sql.AppendLine("AND com_member_id  =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("AND com_pc_id      =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            sql.AppendLine("AND login_user_id  =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sql.AppendLine("AND kanri_no       =" & SqlHelper.GetSqlCharForString(mt_KanriNo))
            Try
                'コマンドを作成
                _query = dAccess.CreatePreparedQuery(sql.ToString)
                'UPDATEを実行
                _query.ExecuteNoQuery()
            Catch ex As Exception
                Throw
            Finally
                If Not _query Is Nothing Then
                    'リソースの開放
                    _query.Dispose()
                End If
            End Try

        End Sub

        ''' <summary>
        ''' Short form: passes an empty ProcessID and BeforeCheck False to _GetSosinData.
        ''' </summary>
        Public Function GetSosinData(ByVal dAccess As DataAccess _
                                           , ByVal kubun As String) As DataTable
            Dim str As String = String.Empty

            Return _GetSosinData(dAccess, kubun, str, False)
        End Function

        ''' <summary>
        ''' Passes all arguments on to _GetSosinData unchanged. BeforeCheck defaults to False when
        ''' the caller leaves it out.
        ''' </summary>
        Public Function GetSosinData(ByVal dAccess As DataAccess _
                                           , ByVal kubun As String _
                                           , ByVal ProcessID As String _
                                           , Optional ByVal BeforeCheck As Boolean = False) As DataTable
            '2011-09-14 前処理呼び出し対応　START
            Return _GetSosinData(dAccess, kubun, ProcessID, BeforeCheck)
            '2011-09-14 前処理呼び出し対応　END
        End Function

    End Class
End Namespace

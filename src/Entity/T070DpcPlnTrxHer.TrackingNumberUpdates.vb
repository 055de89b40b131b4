' Writes tracking results held in a DataRow back onto the T070DpcPlnTrxHer_3 header rows for one
' kanri_no, always limited to rows whose del_kbn is '0'. UpdateTsuisekiNo runs up to two UPDATE
' statements: one for the aggregate and detail status codes, then one for the work dates and, when
' the payer and fare checks allow it, the fare amounts. ClearTsuisekiNo forces the status pair
' 52/34, and UpdateTsuisekiNoStatusRyokin rewrites only the fare amounts. CheckPayMoto and
' CheckUnchinKahi decide whether fares may be written, and ToSqlNumber turns each fare string into
' an invariant-culture numeric literal for the concatenated SQL text.
Option Explicit On 

Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Text
Namespace Entity
    ''' <summary>
    ''' ヘッダ部情報
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class T070DpcPlnTrxHer

        ''' <summary>
        ''' 追跡番号更新
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="kanno"></param>
        ''' <param name="dr"></param>
        ''' <param name="acd_status_lbk_xst"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function UpdateTsuisekiNo(ByVal dAccess As DataAccess, _
                                                 ByVal kanno As String, _
                                                 ByVal dr As DataRow, _
                                           ByVal acd_status_lbk_xst As String) As Boolean
            ' Returns True once both statements have run. Any failure, including a non-numeric
            ' date or fare string, is rethrown rather than turned into False, so callers see
            ' either True or an exception.
            Dim sql As New StringBuilder()
            Dim query As PreparedQuery = Nothing
            Dim ret As Boolean = False
            Try
                'ステータス取得
                '集約ステータス設定
                Dim sts_syu As String = String.Empty
                ' Both codes stay empty when acd_status_lbk_xst is '0' and TsuisekiInfoStatusCD is
                ' '90', which makes the test further down skip the status UPDATE entirely.
                Dim sts_mei As String = String.Empty
                ' sts_sent marks the JikoKbn = '1' case. It later drops the haikan_sagyo_ymd
                ' guard, so that status pair is written whatever delivery date is stored.
                Dim sts_sent As Boolean = False
                '追跡ステータス = 応答受信の場合、ステータスはアップデートしない。
                If acd_status_lbk_xst = "0" And DBHelper.GetString(dr("TsuisekiInfoStatusCD")) = "90" Then
                ElseIf DBHelper.GetString(dr("JikoKbn")) = "1" Then
                    ' Reached only when the first test fails. JikoKbn '1' forces the status pair
                    ' 52/34, the same pair ClearTsuisekiNo writes.
                    sts_syu = "52"
                    sts_mei = "34"
                    sts_sent = True
                Else
                    ' Otherwise the row's own codes are copied after trimming. If both trim to
                    ' empty, no status update is issued.
                    sts_syu = DBHelper.GetString(dr("TsuisekiInfoStatusCD")).Trim
                    sts_mei = DBHelper.GetString(dr("TsuisekiStatusHojoCD")).Trim
                End If
                ' Concatenating the two codes means the UPDATE runs when either one is non-empty.
                If sts_syu & sts_mei <> String.Empty Then
                    sql = New StringBuilder()
                    sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                    sql.AppendLine(" hai_statussyuyaku_cd = " & SqlHelper.GetSqlCharForString(sts_syu))
                    sql.AppendLine(",hai_statusmeisai_cd  = " & SqlHelper.GetSqlCharForString(sts_mei))
                    sql.AppendLine(" WHERE 1 = 1         ")
                    sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " & SqlHelper.GetSqlCharForString(kanno))
                    sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
                    ' For ordinary statuses the update applies only while no haikan_sagyo_ymd is
                    ' stored, or, when HikiukeDate is given, while the stored value is not later
                    ' than it. Rows that fail this guard keep their old status.
                    If Not sts_sent Then
                        sql.AppendLine(" AND ( haikan_sagyo_ymd IS NULL ")
                        If DBHelper.GetString(dr("HikiukeDate")) <> String.Empty Then '引受を取らない＝データ作成時は、配完日データは無い
                            sql.AppendLine(" OR (haikan_sagyo_ymd IS NOT NULL ")
                            ' HikiukeDate holds digits such as 12345678, which Long.Parse and the
                            ' '0000/00/00' pattern turn into '1234/56/78'. A seven-digit value is
                            ' zero-padded to '0123/45/67', and non-numeric text throws.
                            sql.AppendLine(" AND haikan_sagyo_ymd  <= " & SqlHelper.GetSqlCharForDate(Format(Long.Parse(DBHelper.GetString(dr("HikiukeDate"))), "0000/00/00")))
                            sql.AppendLine(" ) ")
                        End If
                        sql.AppendLine(" ) ")
                    End If

                    ' The status statement executes on its own before the second statement is
                    ' built, so the two are separate executions on dAccess.
                    query = dAccess.CreatePreparedQuery(sql.ToString)
                    query.ExecuteNoQuery()
                End If
                '引受日付設定
                sql = New StringBuilder()
                ' haikan_sagyo_ymd is always the first SET item of the second statement, so every
                ' later item can begin with a comma.
                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                ' HikanKbn '2' clears the delivery date. Otherwise a HikanDate of 12345678 is
                ' stored as '1234/56/78', and an empty one leaves the column as it is.
                If DBHelper.GetString(dr("HikanKbn")) <> "2" Then
                    If DBHelper.GetString(dr("HikanDate")) <> String.Empty Then
                        sql.AppendLine(" haikan_sagyo_ymd = " & SqlHelper.GetSqlCharForString(Format(Long.Parse(DBHelper.GetString(dr("HikanDate"))), "0000/00/00")))
                    Else
                        ' The self-assignment keeps the SET clause well formed when there is no
                        ' new date to write.
                        sql.AppendLine(" haikan_sagyo_ymd = haikan_sagyo_ymd ")
                    End If
                Else
                    sql.AppendLine(" haikan_sagyo_ymd = NULL ")
                End If
                ' The acceptance and jiko dates share one rule: kbn '2' or a blank date writes
                ' NULL, otherwise the formatted date is written. Unlike haikan_sagyo_ymd, a blank
                ' date here clears the stored value.
                If DBHelper.GetString(dr("HikiukeKbn")) <> "2" And DBHelper.GetString(dr("HikiukeDate")) <> String.Empty Then
                    sql.AppendLine(",khikiuke_sagyo_ymd = " & SqlHelper.GetSqlCharForString(Format(Long.Parse(DBHelper.GetString(dr("HikiukeDate"))), "0000/00/00")))
                Else
                    sql.AppendLine(",khikiuke_sagyo_ymd = NULL ")
                End If
                If DBHelper.GetString(dr("JikoKbn")) <> "2" And DBHelper.GetString(dr("JikoDate")) <> String.Empty Then
                    sql.AppendLine(",jiko_sagyo_ymd = " & SqlHelper.GetSqlCharForString(Format(Long.Parse(DBHelper.GetString(dr("JikoDate"))), "0000/00/00")))
                Else
                    sql.AppendLine(",jiko_sagyo_ymd = NULL ")
                End If
                '料金設定
                Dim SakiFlg As Boolean = False
                Dim Paysaki As Boolean = False
                ' The first 12 characters of kanno are compared with the current member ID plus
                ' '0000' and with the member ID plus the PC ID. A match on either skips this block
                ' and leaves Paysaki False, so fares may still be written. A kanno shorter than 12
                ' characters makes Substring throw.
                If kanno.Substring(0, 12).Equals(SystemContext.ComMemberID.Trim & "0000") Then
                ElseIf kanno.Substring(0, 12).Equals(SystemContext.ComMemberID.Trim & SystemContext.ComPcID.Trim) Then
                Else
                    'リモートでデータをアップロードした場合、集約後連携送信日が上書きされるため
                    If CheckSyukasakiData(dAccess, kanno) Then
                        ' Only kanno values from another member/PC reach this branch. It is the
                        ' only place in this method where saki_renkeisoshin_ymd may be cleared and
                        ' where CheckPayMoto is consulted.
                        sql.AppendLine(",saki_renkeisoshin_ymd = NULL ")
                    End If
                    ' SakiFlg is reset to False inside CheckPayMoto and not read here afterwards.
                    ' Only the return value steers the fare block.
                    Paysaki = CheckPayMoto(kanno, SakiFlg)
                End If
                ' Fares are written only when acceptance is recorded (HikiukeKbn not '2' and
                ' HikiukeDate present), Paysaki is False and CheckUnchinKahi1 returns True. In
                ' every other case the fare columns keep their stored values.
                If DBHelper.GetString(dr("HikiukeKbn")) <> "2" And DBHelper.GetString(dr("HikiukeDate")) <> String.Empty Then
                    If Paysaki = False Then
                        If CheckUnchinKahi1(kanno) Then
                            If DBHelper.GetString(dr("OuroFare")) <> String.Empty Then
                                ' Each fare field maps to one column: a non-blank string goes
                                ' through ToSqlNumber and a blank one writes NULL. A string that
                                ' ToSqlNumber cannot parse throws and aborts the whole second
                                ' statement.
                                sql.AppendLine(" ,unchin_amn                    = " & ToSqlNumber(DBHelper.GetString(dr("OuroFare"))))
                            Else
                                sql.AppendLine(" ,unchin_amn                    = NULL ")
                            End If

                            If DBHelper.GetString(dr("HukuroFare")) <> String.Empty Then
                                sql.AppendLine(" ,fukurounchin_amn              = " & ToSqlNumber(DBHelper.GetString(dr("HukuroFare"))))
                            Else
                                sql.AppendLine(" ,fukurounchin_amn              = NULL ")
                            End If

                            If DBHelper.GetString(dr("NimotsuWarimashi")) <> String.Empty Then
                                sql.AppendLine(" ,warimashi_amn                 = " & ToSqlNumber(DBHelper.GetString(dr("NimotsuWarimashi"))))
                            Else
                                sql.AppendLine(" ,warimashi_amn                 = NULL ")
                            End If
                            If DBHelper.GetString(dr("NimotsuWaribiki")) <> String.Empty Then
                                sql.AppendLine(" ,waribiki_amn                  = " & ToSqlNumber(DBHelper.GetString(dr("NimotsuWaribiki"))))
                            Else
                                sql.AppendLine(" ,waribiki_amn                  = NULL ")
                            End If
                            If DBHelper.GetString(dr("DaibikiFee")) <> String.Empty Then
                                sql.AppendLine(" ,daibiki_hikikae_amn           = " & ToSqlNumber(DBHelper.GetString(dr("DaibikiFee"))))
                            Else
                                sql.AppendLine(" ,daibiki_hikikae_amn           = NULL ")
                            End If

                            If DBHelper.GetString(dr("Hasu")) <> String.Empty Then
                                sql.AppendLine(" ,chosei_amn                    = " & ToSqlNumber(DBHelper.GetString(dr("Hasu"))))
                            Else
                                sql.AppendLine(" ,chosei_amn                    = NULL ")
                            End If

                            If DBHelper.GetString(dr("HikiukeGokei")) <> String.Empty Then
                                sql.AppendLine(" ,ryosyu_amn      = " & ToSqlNumber(DBHelper.GetString(dr("HikiukeGokei"))))
                            Else
                                sql.AppendLine(" ,ryosyu_amn      = NULL ")
                            End If

                            If DBHelper.GetString(dr("HikiukeTax")) <> String.Empty Then
                                sql.AppendLine(" ,unchinshohizei_amn = " & ToSqlNumber(DBHelper.GetString(dr("HikiukeTax"))))
                            Else
                                sql.AppendLine(" ,unchinshohizei_amn = NULL ")
                            End If
                        End If
                    End If
                End If


                ' The WHERE clause repeats the first statement's key without the delivery-date
                ' guard. Dates and fares are therefore written even when the status update was
                ' filtered out.
                sql.AppendLine(" WHERE 1 = 1         ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " & SqlHelper.GetSqlCharForString(kanno))
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
                query = dAccess.CreatePreparedQuery(sql.ToString)
                query.ExecuteNoQuery()


                ' ret becomes True only after both statements execute. Because the Catch rethrows,
                ' the initial False is never returned.
                ret = True
            Catch ex As Exception
                Throw ex
            Finally
                ' query is still Nothing if the failure happened before the first
                ' CreatePreparedQuery.
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try

            Return ret
        End Function
        ''' <summary>
        ''' 取り消し用追跡番号削除
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="kanno"></param>
        ''' <param name="dr"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ClearTsuisekiNo(ByVal dAccess As DataAccess, _
                                                 ByVal kanno As String, _
                                                 ByVal dr As DataRow) As Boolean
            ' Cancellation path: unconditionally writes the status pair 52/34 for kanno's live
            ' rows, with no delivery-date guard. Dates and fares are left untouched.
            Dim sql As New StringBuilder()
            Dim query As PreparedQuery = Nothing
            Dim ret As Boolean = False
            Try

                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                sql.AppendLine(" hai_statussyuyaku_cd = " & SqlHelper.GetSqlCharForString("52"))
                sql.AppendLine(",hai_statusmeisai_cd  = " & SqlHelper.GetSqlCharForString("34"))
                ' Unlike in UpdateTsuisekiNo, this check runs for every kanno, including ones
                ' prefixed by the current member.
                If CheckSyukasakiData(dAccess, kanno) Then
                    sql.AppendLine(",saki_renkeisoshin_ymd = NULL ")
                End If
                sql.AppendLine(" WHERE 1 = 1         ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " & SqlHelper.GetSqlCharForString(kanno))
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")

                query = dAccess.CreatePreparedQuery(sql.ToString)
                query.ExecuteNoQuery()
                ' Returns True after the UPDATE runs, however many rows matched. Failures are
                ' rethrown.
                ret = True
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return ret
        End Function
        ''' <summary>
        ''' 追跡番号端末認識時　集約ステータス=00　運賃料金 上書き処理
        ''' </summary>
        ''' <param name="dAccess"></param>
        ''' <param name="kanno"></param>
        ''' <param name="dr"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function UpdateTsuisekiNoStatusRyokin(ByVal dAccess As DataAccess, _
                                                 ByVal kanno As String, _
                                                 ByVal dr As DataRow) As Boolean
            ' Fare-only overwrite of the same eight columns as UpdateTsuisekiNo. It is gated by
            ' CheckPayMoto and CheckUnchinKahi rather than CheckUnchinKahi1, and has no kanno
            ' prefix test.
            Dim ret As Boolean = False
            Dim chkPaySaki As Boolean = False

            ' Without recorded acceptance there is nothing to overwrite, so the method returns
            ' True at once with no database access.
            If DBHelper.GetString(dr("HikiukeKbn")) = "2" Or DBHelper.GetString(dr("HikiukeDate")) = String.Empty Then
                Return True
            End If

            ' Both checks must pass, in this order. A True from CheckPayMoto skips CheckUnchinKahi
            ' entirely.
            If CheckPayMoto(kanno, chkPaySaki) = False Then
                If CheckUnchinKahi(kanno) = True Then

                    Dim sql As New StringBuilder()
                    Dim query As PreparedQuery = Nothing
                    sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                    If DBHelper.GetString(dr("OuroFare")) <> String.Empty Then
                        ' This is the first SET item, so it has no leading comma, unlike the
                        ' matching line in UpdateTsuisekiNo where date columns precede it.
                        sql.AppendLine("  unchin_amn                    = " & ToSqlNumber(DBHelper.GetString(dr("OuroFare"))))
                    Else
                        sql.AppendLine("  unchin_amn                    = NULL ")
                    End If

                    If DBHelper.GetString(dr("HukuroFare")) <> String.Empty Then
                        sql.AppendLine(" ,fukurounchin_amn              = " & ToSqlNumber(DBHelper.GetString(dr("HukuroFare"))))
                    Else
                        sql.AppendLine(" ,fukurounchin_amn              = NULL ")
                    End If


                    If DBHelper.GetString(dr("NimotsuWarimashi")) <> String.Empty Then
                        sql.AppendLine(" ,warimashi_amn                 = " & ToSqlNumber(DBHelper.GetString(dr("NimotsuWarimashi"))))
                    Else
                        sql.AppendLine(" ,warimashi_amn                 = NULL ")
                    End If

                    If DBHelper.GetString(dr("NimotsuWaribiki")) <> String.Empty Then
                        sql.AppendLine(" ,waribiki_amn                  = " & ToSqlNumber(DBHelper.GetString(dr("NimotsuWaribiki"))))
                    Else
                        sql.AppendLine(" ,waribiki_amn                  = NULL ")
                    End If

                    If DBHelper.GetString(dr("DaibikiFee")) <> String.Empty Then
                        sql.AppendLine(" ,daibiki_hikikae_amn           = " & ToSqlNumber(DBHelper.GetString(dr("DaibikiFee"))))
                    Else
                        sql.AppendLine(" ,daibiki_hikikae_amn           = NULL ")
                    End If

                    If DBHelper.GetString(dr("Hasu")) <> String.Empty Then
                        sql.AppendLine(" ,chosei_amn                    = " & ToSqlNumber(DBHelper.GetString(dr("Hasu"))))
                    Else
                        sql.AppendLine(" ,chosei_amn                    = NULL ")
                    End If

                    If DBHelper.GetString(dr("HikiukeGokei")) <> String.Empty Then
                        sql.AppendLine(" ,ryosyu_amn      = " & ToSqlNumber(DBHelper.GetString(dr("HikiukeGokei"))))
                    Else
                        sql.AppendLine(" ,ryosyu_amn      = NULL ")
                    End If

                    If DBHelper.GetString(dr("HikiukeTax")) <> String.Empty Then
                        sql.AppendLine(" ,unchinshohizei_amn = " & ToSqlNumber(DBHelper.GetString(dr("HikiukeTax"))))
                    Else
                        sql.AppendLine(" ,unchinshohizei_amn = NULL ")
                    End If


                    'リモートでデータをアップロードした場合、集約後連携送信日が上書きされるため
                    If CheckSyukasakiData(dAccess, kanno) Then
                        sql.AppendLine(",saki_renkeisoshin_ymd = NULL ")
                    End If

                    sql.AppendLine(" WHERE 1 = 1         ")
                    sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " & SqlHelper.GetSqlCharForString(kanno))
                    sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")
                    ' Errors from the UPDATE are rethrown. Errors inside CheckUnchinKahi are
                    ' logged there and only make it return False.
                    Try
                        query = dAccess.CreatePreparedQuery(sql.ToString)
                        query.ExecuteNoQuery()
                        ret = True
                    Catch ex As Exception
                        Throw ex
                    Finally
                        If query IsNot Nothing Then
                            query.Dispose()
                        End If
                    End Try
                End If
            End If
            ' The result is True on every path that does not throw, whether or not the UPDATE ran.
            Return True
        End Function

        ''' <summary>
        ''' 支払い元契約取得
        ''' </summary>
        ''' <param name="kanno"></param>
        ''' <param name="SakiFlg"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Shared Function CheckPayMoto(ByVal kanno As String, ByRef SakiFlg As Boolean) As Boolean
            ' Reads the moto_* and saki_* member, PC and login user IDs stored for kanno under the
            ' current member and PC. Returns what T070MemberHndlngPlcLnkageDic.CheckPaySaki says
            ' about them, or False when no row is found.
            Dim PayM As Boolean = False
            Dim dtOther As New DataTable()
            Dim sql As New StringBuilder()
            Dim query As PreparedQuery = Nothing
            ' SakiFlg is cleared on entry and not assigned again in this method, so callers always
            ' get False back through it.
            SakiFlg = False
            sql.AppendLine(" SELECT ")
            sql.AppendLine("     T070DpcPlnTrxHer_1.moto_commember_id ")
            sql.AppendLine("    ,T070DpcPlnTrxHer_1.moto_pc_id ")
            sql.AppendLine("    ,T070DpcPlnTrxHer_1.moto_login_user_id ")
            sql.AppendLine("    ,T070DpcPlnTrxHer_2.saki_com_member_id ")
            sql.AppendLine("    ,T070DpcPlnTrxHer_2.saki_com_pc_id ")
            sql.AppendLine("    ,T070DpcPlnTrxHer_2.saki_login_user_id ")
            sql.AppendLine(" FROM (T070DpcPlnTrxHer_1 ")
            sql.AppendLine("   INNER JOIN T070DpcPlnTrxHer_2 ON (")
            sql.AppendLine("         T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id      ")
            sql.AppendLine("     AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id              ")
            sql.AppendLine("     AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id    ")
            sql.AppendLine("     AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id      ")
            sql.AppendLine("     AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no                ")
            ' This extra join term keeps only _2 rows whose saki_com_member_id equals the _1 row's
            ' own com_member_id.
            sql.AppendLine("     AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.saki_com_member_id ")
            sql.AppendLine("    ))                                                                       ")
            sql.AppendLine(" WHERE T070DpcPlnTrxHer_1.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine("   AND T070DpcPlnTrxHer_1.com_pc_id     = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.AppendLine("   AND T070DpcPlnTrxHer_1.kanri_no      = " & SqlHelper.GetSqlCharForString(kanno))

            Try
                ' Uses the shared DataAccess.GetInstance(), since no DataAccess is passed in.
                query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                query.Fill(dtOther)
                '２００ｍｓかかる
                If dtOther.Rows.Count > 0 Then
                    ' Only the first returned row is inspected. CheckPaySaki receives '0', then
                    ' the three moto IDs, then the three saki IDs, in that order.
                    If T070MemberHndlngPlcLnkageDic.CheckPaySaki("0", DBHelper.GetString(dtOther(0)("moto_commember_id")), DBHelper.GetString(dtOther(0)("moto_pc_id")), DBHelper.GetString(dtOther(0)("moto_login_user_id")), _
                                                                 DBHelper.GetString(dtOther(0)("saki_com_member_id")), DBHelper.GetString(dtOther(0)("saki_com_pc_id")), DBHelper.GetString(dtOther(0)("saki_login_user_id"))) Then
                        PayM = True
                    End If
                End If
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
            Return PayM
        End Function


        ''' <summary>
        ''' Builds kanno's transaction structure, fetches its daibiki table through the BizCommon
        ''' routine chosen by input_kbn, and inspects fpd_shinnsei098 in the first row. Any
        ''' exception is logged through WriteErrLog.i and yields False instead of propagating.
        ''' </summary>
        Private Shared Function CheckUnchinKahi(ByVal kanno As String) As Boolean
            Dim ret As Boolean = False

            Try
                Dim tsuData As T070DpcPlnTrxHer.T070DpcPlnTrxData? = T070DpcPlnTrxHer.CreateTransactionStructure(kanno)
                Dim rowYobi2 As DataRow = Nothing
                Dim dtDaibiki As New DataTable
                Dim msg As String = String.Empty
                Dim GetSts As Boolean = False
                ''代引き区分取得処理
                If tsuData.HasValue Then
                    ' input_kbn values 1 to 4 share the standard lookup and 5 uses the Syukka
                    ' lookup, all with GETKIND.BIZ32. Any other value apart from 7 gives False.
                    Select Case tsuData.Value.Head.input_kbn
                        Case "1"
                            GetSts = BizCommon.GetDaibikiKbnStandard(tsuData.Value, rowYobi2, dtDaibiki, msg, BizCommon.GETKIND.BIZ32)
                        Case "3"
                            GetSts = BizCommon.GetDaibikiKbnStandard(tsuData.Value, rowYobi2, dtDaibiki, msg, BizCommon.GETKIND.BIZ32)
                        Case "2"
                            GetSts = BizCommon.GetDaibikiKbnStandard(tsuData.Value, rowYobi2, dtDaibiki, msg, BizCommon.GETKIND.BIZ32)
                        Case "4"
                            GetSts = BizCommon.GetDaibikiKbnStandard(tsuData.Value, rowYobi2, dtDaibiki, msg, BizCommon.GETKIND.BIZ32)
                        Case "5"
                            GetSts = BizCommon.GetDaibikiKbnSyukka(tsuData.Value, rowYobi2, dtDaibiki, msg, BizCommon.GETKIND.BIZ32)
                        Case "7"
                            Dim dtYobi1 As DataTable = New DataTable
                            ' For input_kbn 7 the lookup depends on syuka_renkei_kbn. A value
                            ' other than '1' or '2' leaves GetSts False.
                            Select Case tsuData.Value.Head.syuka_renkei_kbn
                                Case "1"
                                    GetSts = BizCommon.GetDaibikiKbnShitenCyokusetsu(tsuData.Value, rowYobi2, dtDaibiki, dtYobi1, msg, BizCommon.GETKIND.BIZ32)
                                Case "2"
                                    Dim dtYobi2 As DataTable = New DataTable
                                    ' The Zenkoku result is negated before use, so GetSts is True
                                    ' here when GetDaibikiKbnZenkoku returns False.
                                    GetSts = Not BizCommon.GetDaibikiKbnZenkoku(tsuData.Value, rowYobi2, dtDaibiki, dtYobi1, dtYobi2, msg, BizCommon.GETKIND.BIZ32)
                            End Select
                        Case Else
                            GetSts = False
                    End Select
                Else
                    GetSts = False
                End If

                If GetSts Then
                    ' fpd_shinnsei098 = '1' allows fares for any input_kbn. Otherwise only
                    ' input_kbn '2' or '4' does: input_kbn '4' with '0' gives True, while '5' with
                    ' '0' gives False. An empty dtDaibiki makes Rows(0) throw, which the Catch
                    ' turns into False.
                    If dtDaibiki.Rows(0)("fpd_shinnsei098").ToString() <> "1" Then
                        Select Case tsuData.Value.Head.input_kbn
                            Case "2", "4"
                                ret = True
                        End Select
                    Else
                        ret = True
                    End If
                End If
            Catch ex As Exception
                WriteErrLog.i(ex, False)
            End Try
            Return ret
        End Function

        ''' <summary>
        ''' Parses with NumberStyles.Float and the invariant culture, so spaces, a sign, a '.'
        ''' decimal point and an exponent are accepted but a thousands comma is not. For example, '
        ''' 0120 ' becomes '120', '12.50' stays '12.50' because decimal keeps its scale, and '1,000'
        ''' throws FormatException. The output always uses '.', so it fits unquoted into the SQL
        ''' text.
        ''' </summary>
        Private Shared Function ToSqlNumber(ByVal value As String) As String
            Return Decimal.Parse(value.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
        End Function

    End Class
End Namespace

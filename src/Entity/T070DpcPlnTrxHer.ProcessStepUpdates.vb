' Updates rows of T070DpcPlnTrxHer_3 as a transaction passes through later processing steps, and
' checks whether a transaction's representative data carries a particular category flag. Each
' updater builds one UPDATE statement in a StringBuilder, runs it through a PreparedQuery on the
' caller's DataAccess, and disposes the query in Finally. These methods never commit, so the
' caller decides when the transaction on dAccess ends. Most updaters rethrow errors, but the two
' matome updaters roll back dAccess, show a message box and return False. The transaction-state
' check loads data through CreateTransactionStructure and the shared BizEx helper, and it logs
' errors instead of throwing them.
Imports System.Text
Imports Byd.Connection

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports jp.pelrora.LabelPrintClient.Z01I01V01.[Const]
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    Partial Public Class T070DpcPlnTrxHer


        ''' <summary>
        ''' 差出１種区分チェック
        ''' </summary>
        ''' <param name="kanno">[in]取扱通知書管理番号</param>
        ''' <returns>[bool]結果 
        '''   True  ：差出１種区分
        '''   False ：非差出１種区分,エラー](他の区分、または存在しない)</returns>
        Private Shared Function CheckUnchinKahi1(ByVal kanno As String) As Boolean
            ' Starts as False, so any path that fails to load representative data, and any
            ' exception, reports the transaction as not being in the category.
            Dim rtn As Boolean = False

            Try
                'データの取得
                Dim objTransaction As T070DpcPlnTrxHer.T070DpcPlnTrxData?
                ' The result is a Nullable structure, so the IsNot Nothing test below checks
                ' whether it has a value rather than checking a reference.
                objTransaction = T070DpcPlnTrxHer.CreateTransactionStructure(kanno)

                '待機代表データ
                Dim row As DataRow = Nothing
                '代表データ
                Dim dtDaihyo As New DataTable
                'エラーコード
                Dim sErrCode As String = String.Empty
                '戻り値
                Dim Reti As Boolean = False

                ' BizEx is a shared field created on first use, so every later call in the process
                ' reuses the same helper instance.
                If BizEx Is Nothing Then
                    BizEx = New BizCommonEx
                End If

                '代表データ取得
                If objTransaction IsNot Nothing Then
                    ' input_kbn picks which BizEx loader fills dtDaihyo. Codes "1" to "4" use the
                    ' standard loader, "5" uses the shipment loader, and "7" branches again on
                    ' syuka_renkei_kbn.
                    Select Case objTransaction.Value.Head.input_kbn
                        Case "1", "3", "2", "4"
                            Reti = BizEx.GetDaibikiKbnStandard(objTransaction.Value, row, dtDaihyo, sErrCode, BizCommonEx.GETKIND.BIZ32)
                        Case "5"
                            Reti = BizEx.GetDaibikiKbnSyukka(objTransaction.Value, row, dtDaihyo, sErrCode, BizCommonEx.GETKIND.BIZ32)
                        Case "7"
                            Dim dtlist As New DataTable
                            ' Any syuka_renkei_kbn other than "1" or "2" leaves Reti at False, so
                            ' the transaction counts as not being in the category.
                            Select Case objTransaction.Value.Head.syuka_renkei_kbn
                                Case "1"
                                    Reti = BizEx.GetDaibikiKbnShitenCyokusetsu(objTransaction.Value, row, dtDaihyo, dtlist, sErrCode, BizCommonEx.GETKIND.BIZ32)
                                Case "2"
                                    Dim dtKyoten As New DataTable
                                    Reti = BizEx.GetDaibikiKbnZenkoku(objTransaction.Value, row, dtDaihyo, dtlist, dtKyoten, sErrCode, BizCommonEx.GETKIND.BIZ32)
                            End Select
                        ' An unknown input_kbn is treated as a failed load, and the method returns
                        ' False without touching dtDaihyo.
                        Case Else
                            Reti = False
                    End Select
                Else
                    Reti = False
                End If

                '代表データ取得成功時
                If Reti Then
                    ' Only the first representative row is read. If the loader reported success
                    ' but left dtDaihyo empty, Rows(0) throws, the Catch below handles it, and the
                    ' result is False. With input_kbn "2" or "4" the result is True whatever the
                    ' flag holds. With input_kbn "1", the flag fpd_shinnsei098 must equal "1".
                    If dtDaihyo.Rows(0)("fpd_shinnsei098").ToString = "1" OrElse objTransaction.Value.Head.input_kbn = "2" OrElse objTransaction.Value.Head.input_kbn = "4" Then
                        rtn = True
                    End If
                End If

            Catch ex As Exception
                ' Exceptions are logged and swallowed here, so callers cannot tell an error apart
                ' from a genuine False.
                WriteErrLog.i(ex, False)
            End Try

            'それ以外
            Return rtn

        End Function


#Region "工程３（配達支局出力以降）"

        '------------------------------------------
        ' 3-1.配達支局出力
        '------------------------------------------

        ''' <summary>
        ''' 入力補助区分更新（叉は、データ作成処理用）
        ''' </summary>
        ''' <param name="dAccess">[in]データアクセスオブジェクト</param>
        ''' <param name="kanri_no">[in]管理番号</param>
        ''' <param name="input_hojo_kbn">[in]入力補助区分</param>
        ''' <returns>Boolean(True=成功 )</returns>
        ''' <remarks>
        '''   入力補助区分
        '''     1. 追跡番号により取得・補助データ作成済み
        '''     2. ＣＳＶデータより取得
        '''     3. 手動入力：標準入力画面より入力
        ''' </remarks>
        Public Shared Function UpdateInputHojoKbn(ByVal dAccess As DataAccess _
                                                , ByVal kanri_no As String _
                                                , ByVal input_hojo_kbn As String) As Boolean
            Dim sql As New StringBuilder
            Dim q As PreparedQuery = Nothing
            Dim result As Boolean = False

            Try
                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                ' CInt converts the code and writes it as a bare number, so "02" is stored as 2. A
                ' value that is not numeric throws before any SQL runs, and the Catch rethrows
                ' that error.
                sql.AppendLine(" input_hojo_kbn = " & CInt(input_hojo_kbn).ToString())
                sql.AppendLine(" WHERE 1 = 1         ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " + SqlHelper.GetSqlCharForString(kanri_no))
                ' Only rows that are not logically deleted (del_kbn '0') are changed. A kanri_no
                ' with no such row runs without error and still returns True.
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'")

                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()

                result = True

            Catch ex As Exception
                ' Rethrowing means this method either returns True or raises an error, so a False
                ' return never reaches the caller.
                Throw ex
            Finally
                If Not q Is Nothing Then q.Dispose()
            End Try

            Return result

        End Function

#End Region

#Region "工程４９"
        ''' <summary>
        ''' 配達支局出力日時を更新
        ''' </summary>
        ''' <param name="dAccess">[in]データアクセスオブジェクト</param>
        ''' <param name="kanno">[in]管理番号</param>
        ''' <returns>True：成功、False：失敗</returns>
        Public Shared Function UpdateRenkeisosinYMD(ByVal dAccess As Byd.Connection.DataAccess _
                                                   , ByVal kanno As String _
                                            ) As Boolean

            Dim sql As New StringBuilder
            Dim q As PreparedQuery = Nothing
            Dim result As Boolean = False

            Try
                'T070DpcPlnTrxHer（基本） □更新
                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                ' Sets the step-4.9 timestamp from SqlHelper.ConvertSqlDate(). The yoyakumake and
                ' khikiukemake updaters can later set this column back to NULL.
                sql.AppendLine(" saki_renkeisoshin_ymd = " & SqlHelper.ConvertSqlDate())

                sql.AppendLine(" WHERE 1 = 1         ")

                ' Unlike the other kanri_no updaters in this class, this WHERE clause has no
                ' del_kbn condition, so it matches the row whatever its delete flag is.
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " + SqlHelper.GetSqlCharForString(kanno))

                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()

                result = True

            Catch ex As Exception
                Throw ex
            Finally
                If Not q Is Nothing Then q.Dispose()
            End Try

            Return result

        End Function

#End Region

#Region "工程12.5"

        ''' <summary>
        ''' 荷もの受付一覧表日時を更新
        ''' </summary>
        ''' <param name="dAccess">[in]データアクセスオブジェクト</param>
        ''' <param name="kanno">[in]管理番号</param>
        ''' <returns>True：成功、False：失敗</returns>
        ''' <remarks>荷もの受付一覧表日時を更新</remarks>
        Public Shared Function UpdateYoyakumakeYMD(ByVal dAccess As Byd.Connection.DataAccess _
                                                   , ByVal kanno As String _
                                            ) As Boolean

            Dim sql As New StringBuilder
            Dim q As PreparedQuery = Nothing
            Dim result As Boolean = False

            Try
                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                sql.AppendLine(" yoyakumake_ymd = " & SqlHelper.ConvertSqlDate())
                ' CheckSyukasakiData runs against the same dAccess before this UPDATE is executed,
                ' so it sees the row as it was before this step. When it returns True, the
                ' delivery-side sent timestamp is cleared, which undoes an earlier
                ' UpdateRenkeisosinYMD.
                If CheckSyukasakiData(dAccess, kanno) = True Then
                    sql.AppendLine(",saki_renkeisoshin_ymd = NULL ")
                End If

                '入力補助区分を更新
                sql.AppendLine(",input_hojo_kbn = 0 ")

                ' yoyakumake_ymd is always the first SET item, so the optional
                ' saki_renkeisoshin_ymd clause and the input_hojo_kbn reset to 0 can safely begin
                ' with a comma.
                sql.AppendLine(" WHERE 1 = 1         ")

                sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " + SqlHelper.GetSqlCharForString(kanno))
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")

                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()

                result = True

            Catch ex As Exception
                Throw ex
            Finally
                If Not q Is Nothing Then q.Dispose()
            End Try

            Return result
        End Function


        ''' <summary>
        ''' 窓口書留は不要
        ''' </summary>
        ''' <param name="dAccess">[in]データアクセスオブジェクト</param>
        ''' <param name="kanno">[in]管理番号</param>
        ''' <returns>True：成功、False：失敗</returns>
        Public Shared Function UpdateKhikiukemakeYMD(ByVal dAccess As Byd.Connection.DataAccess _
                                                   , ByVal kanno As String _
                                            ) As Boolean

            Dim sql As New StringBuilder
            Dim q As PreparedQuery = Nothing
            Dim result As Boolean = False

            Try
                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                ' This does the same as UpdateYoyakumakeYMD for the khikiukemake_ymd column, but
                ' it leaves input_hojo_kbn unchanged.
                sql.AppendLine(" khikiukemake_ymd = " & SqlHelper.ConvertSqlDate())

                ' The check runs before the SQL is built, so its result reflects the row before
                ' this update.
                If CheckSyukasakiData(dAccess, kanno) = True Then
                    sql.AppendLine(",saki_renkeisoshin_ymd = NULL ")
                End If

                sql.AppendLine(" WHERE 1 = 1         ")

                sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " + SqlHelper.GetSqlCharForString(kanno))
                ' Rows with del_kbn other than '0' are left untouched, and no matching row is not
                ' treated as an error.
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")

                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()

                result = True

            Catch ex As Exception
                Throw ex
            Finally
                If Not q Is Nothing Then q.Dispose()
            End Try

            Return result

        End Function

        ''' <summary>
        ''' 残中料払含む　まとめ精算データ更新
        ''' </summary>
        ''' <param name="dAccess">[in]データアクセスオブジェクト</param>
        ''' <param name="argtsuiseki_no">[in]追跡番号</param>
        ''' <param name="argmatome_nyukin_ymd">[in]まとめ入金日</param>
        ''' <param name="argmatome_keiri_ymd">[in]まとめ経理日</param>
        ''' <param name="argmatome_kessai_sbt">[in]まとめ決済種別</param>
        ''' <param name="argmatome_shinadai_kingaku">[in]まとめ品代金額</param>
        ''' <param name="argmatome_shinashohizei_kingaku">[in]まとめ品代消費税金額</param>
        ''' <param name="argmatome_shinainshizei_kingaku">[in]まとめ品代印紙税金額</param>
        ''' <returns>True：成功、False：失敗</returns>
        Public Shared Function UpdateMatomeSeisan(ByVal dAccess As DataAccess _
                                               , ByVal argtsuiseki_no As String _
                                               , ByVal argmatome_nyukin_ymd As String _
                                               , ByVal argmatome_keiri_ymd As String _
                                               , ByVal argmatome_kessai_sbt As String _
                                               , ByVal argmatome_shinadai_kingaku As Integer _
                                               , ByVal argmatome_shinashohizei_kingaku As Integer _
                                               , ByVal argmatome_shinainshizei_kingaku As Integer) As Boolean
            Dim sql As New StringBuilder
            Dim q As PreparedQuery = Nothing
            Dim result As Boolean = False

            Dim matome_shinakazei_kingaku As Integer = 0
            Dim matome_sokin_kingaku As Integer = 0

            Try
                ' Taxable amount = goods amount minus consumption tax. For example, 10800 − 800 =
                ' 10000.
                matome_shinakazei_kingaku = argmatome_shinadai_kingaku - argmatome_shinashohizei_kingaku
                ' Remittance amount = goods amount minus stamp tax. For example, 10800 − 200 =
                ' 10600. The consumption tax is not subtracted here, so the two derived amounts
                ' use different deductions.
                matome_sokin_kingaku = argmatome_shinadai_kingaku - argmatome_shinainshizei_kingaku

                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3    ")

                ' Where the join goes depends on the SQL type. Mdb needs the "UPDATE
                ' table JOIN ... SET" form, and SqlServer needs the "UPDATE ... SET ... FROM
                ' ... JOIN" form further down. SQLType must be one of these two, because the WHERE
                ' clause always refers to T070DpcPlnTrxHer_1.
                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                    ' The seven join columns together match a T070DpcPlnTrxHer_3 row to its
                    ' T070DpcPlnTrxHer_1 row. This lets the rows be selected by the tracking
                    ' number, which is held only on T070DpcPlnTrxHer_1.
                    sql.AppendLine(" INNER JOIN T070DpcPlnTrxHer_1   ")
                    sql.AppendLine(" ON (T070DpcPlnTrxHer_3.com_member_id = T070DpcPlnTrxHer_1.com_member_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.com_pc_id = T070DpcPlnTrxHer_1.com_pc_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_group_id = T070DpcPlnTrxHer_1.login_group_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_user_id = T070DpcPlnTrxHer_1.login_user_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.kanri_no = T070DpcPlnTrxHer_1.kanri_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_no = T070DpcPlnTrxHer_1.meisai_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_eda_no = T070DpcPlnTrxHer_1.meisai_eda_no)  ")
                End If

                ' For Mdb the SET list follows the join. For SqlServer the join is appended after
                ' the SET list instead, and the column list in between is the same for both.
                sql.AppendLine(" SET    ")

                sql.AppendLine(" matome_nyukin_ymd = " + SqlHelper.GetSqlCharForString(argmatome_nyukin_ymd))
                sql.AppendLine(",matome_keiri_ymd = " + SqlHelper.GetSqlCharForString(argmatome_keiri_ymd))
                sql.AppendLine(",matome_kessai_sbt = " + SqlHelper.GetSqlCharForString(argmatome_kessai_sbt))
                sql.AppendLine(",matome_shinadai_kingaku = " + SqlHelper.GetSqlCharForNumber(argmatome_shinadai_kingaku))
                sql.AppendLine(",matome_shinashohizei_kingaku = " + SqlHelper.GetSqlCharForNumber(argmatome_shinashohizei_kingaku))
                sql.AppendLine(",matome_shinainshizei_kingaku = " + SqlHelper.GetSqlCharForNumber(argmatome_shinainshizei_kingaku))
                sql.AppendLine(",matome_shinakazei_kingaku = " + SqlHelper.GetSqlCharForNumber(matome_shinakazei_kingaku))
                sql.AppendLine(",matome_sokin_kingaku = " + SqlHelper.GetSqlCharForNumber(matome_sokin_kingaku))
                ' The write date comes from the local clock as an eight-digit yyyyMMdd string, not
                ' from the database server.
                sql.AppendLine(",matome_kakikomi_ymd = " + SqlHelper.GetSqlCharForString(DateTime.Now.ToString("yyyyMMdd")))

                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                    sql.AppendLine(" FROM T070DpcPlnTrxHer_3   ")
                    sql.AppendLine(" INNER JOIN T070DpcPlnTrxHer_1   ")
                    sql.AppendLine(" ON (T070DpcPlnTrxHer_3.com_member_id = T070DpcPlnTrxHer_1.com_member_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.com_pc_id = T070DpcPlnTrxHer_1.com_pc_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_group_id = T070DpcPlnTrxHer_1.login_group_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_user_id = T070DpcPlnTrxHer_1.login_user_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.kanri_no = T070DpcPlnTrxHer_1.kanri_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_no = T070DpcPlnTrxHer_1.meisai_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_eda_no = T070DpcPlnTrxHer_1.meisai_eda_no)  ")
                End If

                sql.AppendLine(" WHERE 1 = 1         ")
                ' Every joined row with this tracking number is updated, and there is no del_kbn
                ' condition. An unknown tracking number changes nothing and still returns True.
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.tsuiseki_no = " + SqlHelper.GetSqlCharForString(argtsuiseki_no))

                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()

                result = True

            Catch ex As Exception
                ' Failure rolls back the caller's whole transaction on dAccess, not just this
                ' statement. The error is shown to the user and not rethrown, so the caller must
                ' check for a False return and must not keep using the rolled-back transaction.
                dAccess.Rollback()
                MessageBox.Show(ex.Message, _
                               "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If Not q Is Nothing Then q.Dispose()
            End Try

            Return result

        End Function

        ''' <summary>
        ''' 決済処理  
        ''' </summary>
        ''' <param name="dAccess">[in]データアクセスオブジェクト</param>
        ''' <param name="argtsuiseki_no">[in]追跡番号</param>
        ''' <param name="argmatome_nyukin_ymd">[in]まとめ入金日</param>
        ''' <param name="argmatome_keiri_ymd">[in]まとめ経理日</param>
        ''' <param name="argmatome_kessai_sbt">[in]まとめ決済種別</param>
        ''' <param name="argmatome_shinadai_kingaku">[in]まとめ品代金額</param>
        ''' <param name="argmatome_shinainshizei_kingaku">[in]まとめ品代印紙税金額</param>
        ''' <returns>True：成功、False：失敗</returns>
        Public Shared Function UpdateMatomeKessai(ByVal dAccess As DataAccess _
                                               , ByVal argtsuiseki_no As String _
                                               , ByVal argmatome_nyukin_ymd As String _
                                               , ByVal argmatome_keiri_ymd As String _
                                               , ByVal argmatome_kessai_sbt As String _
                                               , ByVal argmatome_shinadai_kingaku As Integer _
                                               , ByVal argmatome_shinainshizei_kingaku As Integer) As Boolean
            Dim sql As New StringBuilder
            Dim q As PreparedQuery = Nothing
            Dim result As Boolean = False

            Dim matome_sokin_kingaku As Integer = 0

            Try
                ' Only the remittance amount is derived here. For example, a goods amount of 5000
                ' with stamp tax 200 gives 4800.
                matome_sokin_kingaku = argmatome_shinadai_kingaku - argmatome_shinainshizei_kingaku

                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3    ")

                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                    sql.AppendLine(" INNER JOIN T070DpcPlnTrxHer_1   ")
                    sql.AppendLine(" ON (T070DpcPlnTrxHer_3.com_member_id = T070DpcPlnTrxHer_1.com_member_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.com_pc_id = T070DpcPlnTrxHer_1.com_pc_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_group_id = T070DpcPlnTrxHer_1.login_group_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_user_id = T070DpcPlnTrxHer_1.login_user_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.kanri_no = T070DpcPlnTrxHer_1.kanri_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_no = T070DpcPlnTrxHer_1.meisai_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_eda_no = T070DpcPlnTrxHer_1.meisai_eda_no)  ")
                End If

                sql.AppendLine(" SET    ")

                sql.AppendLine(" matome_nyukin_ymd = " + SqlHelper.GetSqlCharForString(argmatome_nyukin_ymd))
                sql.AppendLine(",matome_keiri_ymd = " + SqlHelper.GetSqlCharForString(argmatome_keiri_ymd))
                sql.AppendLine(",matome_kessai_sbt = " + SqlHelper.GetSqlCharForString(argmatome_kessai_sbt))
                sql.AppendLine(",matome_shinadai_kingaku = " + SqlHelper.GetSqlCharForNumber(argmatome_shinadai_kingaku))
                ' This settlement path carries no consumption-tax figure. It writes NULL so that
                ' values left by an earlier UpdateMatomeSeisan do not remain.
                sql.AppendLine(",matome_shinashohizei_kingaku = null")
                sql.AppendLine(",matome_shinainshizei_kingaku = " + SqlHelper.GetSqlCharForNumber(argmatome_shinainshizei_kingaku))
                ' The taxable amount depends on consumption tax, so it is cleared along with that
                ' tax.
                sql.AppendLine(",matome_shinakazei_kingaku = null")
                sql.AppendLine(",matome_sokin_kingaku = " + SqlHelper.GetSqlCharForNumber(matome_sokin_kingaku))
                sql.AppendLine(",matome_kakikomi_ymd = " + SqlHelper.GetSqlCharForString(DateTime.Now.ToString("yyyyMMdd")))

                If SystemContext.SysInfo.SQLType = SystemContext.SqlType.SqlServer Then
                    sql.AppendLine(" FROM T070DpcPlnTrxHer_3   ")
                    sql.AppendLine(" INNER JOIN T070DpcPlnTrxHer_1   ")
                    sql.AppendLine(" ON (T070DpcPlnTrxHer_3.com_member_id = T070DpcPlnTrxHer_1.com_member_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.com_pc_id = T070DpcPlnTrxHer_1.com_pc_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_group_id = T070DpcPlnTrxHer_1.login_group_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.login_user_id = T070DpcPlnTrxHer_1.login_user_id)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.kanri_no = T070DpcPlnTrxHer_1.kanri_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_no = T070DpcPlnTrxHer_1.meisai_no)  ")
                    sql.AppendLine(" AND (T070DpcPlnTrxHer_3.meisai_eda_no = T070DpcPlnTrxHer_1.meisai_eda_no)  ")
                End If

                sql.AppendLine(" WHERE 1 = 1         ")
                sql.AppendLine(" AND T070DpcPlnTrxHer_1.tsuiseki_no = " + SqlHelper.GetSqlCharForString(argtsuiseki_no))

                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()

                result = True

            Catch ex As Exception
                ' The error handling matches UpdateMatomeSeisan: roll back dAccess, show the
                ' message, and return False instead of throwing.
                dAccess.Rollback()
                MessageBox.Show(ex.Message, _
                               "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If Not q Is Nothing Then q.Dispose()
            End Try

            Return result

        End Function

        '***************************************************************************
        '  機能　： 郵便物追跡日時を更新
        '--------------------------------------------------------------------------
        '  <返り値>
        '     True：成功、False：失敗
        '***************************************************************************
        Public Shared Function UpdateoguchifdmakeYMD(ByVal dAccess As Byd.Connection.DataAccess _
                                                   , ByVal kanno As String _
                                            ) As Boolean

            Dim sql As New StringBuilder
            Dim q As PreparedQuery = Nothing
            Dim result As Boolean = False

            Try
                sql.AppendLine(" UPDATE T070DpcPlnTrxHer_3 SET   ")
                ' Only this one timestamp is set, from SqlHelper.ConvertSqlDate(), on rows that
                ' are not deleted and match the kanri_no.
                sql.AppendLine(" oguchifdmake_ymd = " & SqlHelper.ConvertSqlDate())

                sql.AppendLine(" WHERE 1 = 1         ")

                sql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = " + SqlHelper.GetSqlCharForString(kanno))
                ' As in the other kanri_no updaters, rows with a delete flag other than '0' are
                ' skipped without error.
                sql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0' ")

                q = dAccess.CreatePreparedQuery(sql.ToString)
                q.ExecuteNoQuery()

                result = True

            Catch ex As Exception
                Throw ex
            Finally
                If Not q Is Nothing Then q.Dispose()
            End Try

            Return result


        End Function

        ''' <summary>
        ''' 一覧表示するオブジェクトの最終取扱日時に更新
        ''' </summary>
        ''' <remarks>追跡一覧のセット</remarks>
        Public Shared Sub UpdateTracking(ByVal dAccess As DataAccess, ByVal dt As DataTable, ByVal Kanri As String)

            Dim strsql As New StringBuilder
            Dim dba As PreparedQuery = Nothing
            Dim strday$ = String.Empty    '日付文字列
            Dim strStatus$ = String.Empty ' ステータスコード
            Dim strHaiStatus$ = String.Empty    '廃止ステータスコード（節）
            Dim strHaiStatusMeisai$ = String.Empty     '廃止ステータス（明細）
            Dim datDay As New Date        '年月日時

            ' Only the first row of dt is read. An empty table throws here, outside the Try, and
            ' the error reaches the caller directly.
            strday = Core.ReplaceNullValueAsString(dt.Rows(0)("LastHandlingDate"), String.Empty).Trim()
            strStatus = Core.ReplaceNullValueAsString(dt.Rows(0)("LastStatusCode"), String.Empty).Trim()

            '日付を型変換
            If strday <> String.Empty Then
                ' The date must be exactly eight digits in yyyyMMdd form, or ParseExact throws. If
                ' the value is empty, datDay keeps the default Date value.
                datDay = Date.ParseExact(strday, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
            End If

            'ステータスコードを分割
            If strStatus <> String.Empty Then
                ' A status of fewer than four characters makes Substring throw. For example,
                ' "5236" splits into section "52" and detail "36", and " 101" trims to "1" and
                ' "01". If the section is blank after trimming, the method returns without issuing
                ' any UPDATE.
                strHaiStatus = strStatus.Substring(0, 2).Trim '廃止ステータスコード（節）を取得
                strHaiStatusMeisai = strStatus.Substring(2, 2).Trim     '廃止ステータスコード（項）を取得
            End If

            '更新する項目が無い場合は何もしない
            If strHaiStatus = String.Empty Then Exit Sub

            'SQLを書いて
            strsql.AppendLine("UPDATE T070DpcPlnTrxHer_3 SET")

            'ステータスコード（節）
            If strHaiStatus <> String.Empty Then
                ' Once the early exit is passed, this clause is always written first. That is why
                ' the following optional clauses can begin with a comma.
                strsql.AppendLine("hai_statussyuyaku_cd = " & SqlHelper.GetSqlCharForString(strHaiStatus))
            End If

            'ステータスコード（明細）
            If strHaiStatusMeisai <> String.Empty Then
                ' A blank detail part leaves hai_statusmeisai_cd unchanged while the section code
                ' is still updated.
                strsql.AppendLine(",hai_statusmeisai_cd = " & SqlHelper.GetSqlCharForString(strHaiStatusMeisai))
            End If

            '廃棄作業日時
            If (strHaiStatus = "52" Or strHaiStatus = "53") AndAlso strStatus <> "5236" Then
                ' The disposal work date is written only for sections "52" and "53", and never for
                ' the full code "5236". For example, "5301" writes the parsed date, while "5236"
                ' and "5101" do not. If LastHandlingDate was empty, the default Date value is what
                ' gets passed.
                strsql.AppendLine(",haikan_sagyo_ymd = " & SqlHelper.GetSqlCharForString(datDay))
            End If

            '管理番号
            strsql.AppendLine("WHERE 1=1")
            ' This kanri_no condition has no table prefix and no del_kbn condition, so the update
            ' matches the row whatever its delete flag is.
            strsql.AppendLine("AND kanri_no       =" & SqlHelper.GetSqlCharForString(Kanri))

            ' Only executing the query is inside the Try, because building the SQL above cannot
            ' leave a query open that needs disposing.
            Try
                dba = dAccess.CreatePreparedQuery(strsql.ToString)
                dba.ExecuteNoQuery()

            Catch ex As Exception
                ' The error is rethrown after Finally disposes the query, so this Sub either
                ' completes the update or raises an error to the caller.
                Throw ex
            Finally
                If Not dba Is Nothing Then dba.Dispose()
            End Try

        End Sub

#End Region


    End Class


End Namespace

' Reads the pre-grant records of T030CliPreGrantPoMst for one exact combination of EntCod, BEsCod,
' Dep001Cod, Dep002Cod, MotCla, CorCod and OBsCod that are in effect on a given date. The
' seven-argument SelectRecordData takes that date from SqlHelper.GetNowDate and forwards to the
' eight-argument overload. That overload gets its SQL text from the private SelectRecordDataSql,
' runs it through DataAccess and returns the filled table. A query failure is logged with
' WriteErrLog.i rather than thrown, and the result is then Nothing.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity


    ''' <summary>
    ''' T030CliPreGrantPoMst　事前付与する依頼人データーに対する処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T030CliPreGrantPoMst

        ''' <summary>
        ''' 事業所に関する利用者の条件情報を取得する
        ''' </summary>
        ''' <param name="EntCod">企業コード</param>
        ''' <param name="BEsCod">事業所コード</param>
        ''' <param name="Dep001Cod">999固定</param>
        ''' <param name="Dep002Cod">999固定</param>
        ''' <param name="MotCla">1固定</param>
        ''' <param name="CorCod">配達郵便局コード</param>
        ''' <param name="OBsCod">配達事業所コード</param>
        ''' <returns>レコードデータ</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function SelectRecordData(ByVal EntCod As String, _
                                                          ByVal BEsCod As String, _
                                                          ByVal Dep001Cod As String, _
                                                          ByVal Dep002Cod As String, _
                                                          ByVal MotCla As String, _
                                                          ByVal CorCod As String, _
                                                          ByVal OBsCod As String) As DataTable

            ' The .NET pattern needs uppercase MM for the month, because lowercase mm means
            ' minutes. The result is the eight-digit year-month-day string that the SQL compares
            ' against the validity columns.
            Dim curdate As DateTime = SqlHelper.GetNowDate()

            Return SelectRecordData(EntCod, _
                                    BEsCod, _
                                    Dep001Cod, _
                                    Dep002Cod, _
                                    MotCla, _
                                    CorCod, _
                                    OBsCod, _
                                    curdate.ToString("yyyyMMdd"))
        End Function

        ''' <summary>
        ''' 事業所に関する利用者の条件情報を取得する
        ''' </summary>
        ''' <param name="EntCod">企業コード</param>
        ''' <param name="BEsCod">事業所コード</param>
        ''' <param name="Dep001Cod">999固定</param>
        ''' <param name="Dep002Cod">999固定</param>
        ''' <param name="MotCla">1固定</param>
        ''' <param name="CorCod">配達郵便局コード</param>
        ''' <param name="OBsCod">配達事業所コード</param>
        ''' <param name="curdate">抽出基準日付</param>
        ''' <returns>レコードデータ</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Function SelectRecordData(ByVal EntCod As String, _
                                                          ByVal BEsCod As String, _
                                                          ByVal Dep001Cod As String, _
                                                          ByVal Dep002Cod As String, _
                                                          ByVal MotCla As String, _
                                                          ByVal CorCod As String, _
                                                          ByVal OBsCod As String, _
                                                          ByVal curdate As String) As DataTable

            ' Stays Nothing unless Fill succeeds. Callers therefore get Nothing on error and an
            ' empty table when nothing matches, and must check for Nothing before reading rows.
            Dim result As DataTable = Nothing

            Dim sqlText As String = SelectRecordDataSql(EntCod, _
                                                        BEsCod, _
                                                        Dep001Cod, _
                                                        Dep002Cod, _
                                                        MotCla, _
                                                        CorCod, _
                                                        OBsCod, _
                                                        curdate)

            ' The Finally block closes the command, and the Using block then disposes it.
            Using selectCmd As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sqlText)

                Try
                    Dim recordTable As New DataTable
                    selectCmd.Fill(recordTable)

                    result = recordTable

                Catch ex As System.Exception
                    ' The exception is written to the log and not rethrown, so execution continues
                    ' to the return with result still Nothing.
                    WriteErrLog.i(ex)
                Finally
                    selectCmd.Close()
                End Try

            End Using

            Return result
        End Function

        ''' <summary>
        ''' レコードデータのSql文を組み立てる
        ''' </summary>
        ''' <param name="curdate">対象日付。</param>
        ''' <returns>SQL文</returns>
        ''' <remarks></remarks>
        Private Shared Function SelectRecordDataSql(ByVal EntCod As String, _
                                                    ByVal BEsCod As String, _
                                                    ByVal Dep001Cod As String, _
                                                    ByVal Dep002Cod As String, _
                                                    ByVal MotCla As String, _
                                                    ByVal CorCod As String, _
                                                    ByVal OBsCod As String, _
                                                    ByVal curdate As String) As String

            ' Every key argument becomes an exact equality condition, so none of the seven keys is
            ' optional. Every column is qualified with the cpg alias.
            Dim str As New System.Text.StringBuilder

            '抽出項目
            str.Append("select")
            str.Append("  cpg.EntCod")
            str.Append(", cpg.BEsCod")
            str.Append(", cpg.Dep001Cod")
            str.Append(", cpg.Dep002Cod")
            str.Append(", cpg.MotCla")
            str.Append(", cpg.CorCod")
            str.Append(", cpg.OBsCod")
            str.Append(", cpg.RcdAplSttYmd")
            str.Append(", cpg.RcdAplTmtYmd")
            str.Append(", cpg.LbrStoFaxNum")
            str.Append(", cpg.LbrStoCtPInChrgDepNme")
            str.Append(", cpg.LbrStoCtPNme")
            str.Append(", cpg.LbrStoMalAdr")
            str.Append(", cpg.PstCliKanNme")
            str.Append(", cpg.PstCliAbbNam")
            str.Append(", cpg.PstCliTelNum")
            str.Append(", cpg.SchBrvCod")
            str.Append(", cpg.PckPkgIptPtnCod")

            str.Append(", cpg.SysRegTsp")
            str.Append(", cpg.SysRegUsrIds")
            str.Append(", cpg.SysRegScrPrsIds")
            str.Append(", cpg.SysUdtTsp")
            str.Append(", cpg.SysUdtUsrIds")
            str.Append(", cpg.SysUdtScrPrsIds")
            str.Append(", cpg.SysDelFlg")
            str.Append(", cpg.SysUdtExclsvKeyNum")

            '抽出テーブル
            str.Append(" from ")
            str.Append("T030CliPreGrantPoMst as cpg")

            '抽出条件
            str.Append(" where ")
            ' Each value goes through GetSqlCharForString, which produces the SQL literal for it.
            str.Append(" cpg.EntCod = " + SqlHelper.GetSqlCharForString(EntCod))
            str.Append(" and cpg.BEsCod = " + SqlHelper.GetSqlCharForString(BEsCod))
            str.Append(" and cpg.Dep001Cod = " + SqlHelper.GetSqlCharForString(Dep001Cod))
            str.Append(" and cpg.Dep002Cod = " + SqlHelper.GetSqlCharForString(Dep002Cod))
            str.Append(" and cpg.MotCla = " + SqlHelper.GetSqlCharForString(MotCla))

            str.Append(" and cpg.CorCod = " + SqlHelper.GetSqlCharForString(CorCod))
            str.Append(" and cpg.OBsCod = " + SqlHelper.GetSqlCharForString(OBsCod))

            ' NvlFunction replaces a null start date with a fixed early literal and a null end
            ' date with a fixed late literal, so records missing either bound still match. For
            ' example, a record with no start date and a set end date matches any curdate up to
            ' and including that end date. BETWEEN compares the eight-digit strings character by
            ' character, which agrees with date order.
            str.AppendFormat(" and {0} between {1} and {2}", _
                             SqlHelper.GetSqlCharForString(curdate), _
                             SqlHelper.NvlFunction("cpg.RcdAplSttYmd", "'19900101'"), _
                             SqlHelper.NvlFunction("cpg.RcdAplTmtYmd", "'99991231'"))

            'ソート順序の指定
            str.Append(" order by ")
            str.Append("  cpg.EntCod")
            str.Append(", cpg.BEsCod")
            str.Append(", cpg.Dep001Cod")
            str.Append(", cpg.Dep002Cod")
            str.Append(", cpg.MotCla")
            str.Append(", cpg.CorCod")
            str.Append(", cpg.OBsCod")
            str.Append(", cpg.RcdAplSttYmd")

            Return str.ToString

        End Function

    End Class

End Namespace

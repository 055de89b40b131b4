' Builds the list of tracking-number frames for the current member and PC from SystemContext, with
' a remaining-count column. GetTuisekiNoData reads the frames that are valid today. Depending on
' env_kbn and the line settings in T070UsrLinMst, it rewrites their product codes
' (TsuisekiWakuDT_Mod) or appends mapped copies (TsuisekiWakuDT_Add). Then, for each row, it sums
' the remaining numbers from T070TsuisekiNo into ZAN_MAISU. The SelectRecord overloads chain from
' the context IDs to today's yyyyMMdd date and on to the SQL from SelectRecordSql. They return a
' single frame lookup, or Nothing when the query fails.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
    Public Class T070MemberTuisekiNoWaku

        ''' <summary>
        ''' 追跡番号枠と残り枚数を取得する
        ''' </summary>
        ''' <returns>戻り値</returns>
        Public Shared Function GetTuisekiNoData() As DataTable

            Dim retDT As DataTable = New DataTable
            Dim pQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder
            ' dt holds the frame rows. It is mutated by the Mod/Add helpers and by the count loop,
            ' then returned; retDT is only scratch for each per-row query.
            Dim dt As DataTable = New DataTable
            Dim dr As DataRow

            sql.AppendLine(" SELECT ")
            sql.AppendLine("     tsuiseki_no_kosu ")
            sql.AppendLine("   , TsuisekiNoShikibetsuCD ")
            sql.AppendLine("   , KamotsuShohinCD ")
            ' The constant 0 column creates ZAN_MAISU in dt, so the count loop can write into it
            ' and TsuisekiWakuDT_Add can copy it.
            sql.AppendLine("   , 0 as ZAN_MAISU  ")
            sql.AppendLine(" FROM ")
            sql.AppendLine("     T070MemberTuisekiNoWaku  ")
            sql.AppendLine(" WHERE ")
            sql.AppendLine("   1 = 1  ")
            sql.AppendLine("   AND com_member_id =" & _
                    SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) & _
                    "")
            sql.AppendLine("   AND com_pc_id =" & _
                    SqlHelper.GetSqlCharForString(SystemContext.ComPcID) & _
                    "")

            ' SQLType 0 uses the Format(Now(),'yyyymmdd') syntax, and every other value uses the
            ' SQL Server CONVERT style 112. Both produce fixed-width yyyymmdd text, so the string
            ' comparisons follow date order.
            If SystemContext.SysInfo.SQLType = 0 Then

                sql.AppendLine(" AND apl_tmt_ymd >= Format(Now(),'yyyymmdd')")
                sql.AppendLine(" AND apl_stt_ymd <= Format(Now(),'yyyymmdd')")

            Else
                '他はSqlServerの場合
                sql.AppendLine(" AND apl_tmt_ymd >= CONVERT(varchar(20), GETDATE(), 112)")
                sql.AppendLine(" AND apl_stt_ymd <= CONVERT(varchar(20), GETDATE(), 112)")
            End If
            ' The ordering fixes the row order of the returned table; rows appended later by
            ' TsuisekiWakuDT_Add go after these, not in sorted position.
            sql.AppendLine(" ORDER BY ")
            sql.AppendLine("     tsuiseki_no_kosu ")
            sql.AppendLine("   , TsuisekiNoShikibetsuCD ")
            sql.AppendLine("   , KamotsuShohinCD ")

            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                pQuery.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            'マスタに存在しない識別コードの場合料金後払小包とする
            If SystemContext.MemberDic.env_kbn = "0" Then    '共同担持用
                Dim thisKosuKosuCnt As Long = T070UsrLinMst.GetLineInfKbnCnt("0")     '書込み対象の配送ライン情報区分が０：個数の件数を取得
                Dim thisKosuShikibetsuCnt As Long = T070UsrLinMst.GetLineInfKbnCnt("1")     '書込み対象の配送ライン情報区分が１：識別コードの件数を取得
                If thisKosuKosuCnt > 0 Then  '書込み対象の配送ライン情報区分が０：個数が１件以上存在する場合
                    If thisKosuShikibetsuCnt > 0 Then    '書込み対象の配送ライン情報区分が１：識別コードが１件以上存在する場合
                        TsuisekiWakuDT_Add(dt)
                    Else    '１件も存在しない場合
                        TsuisekiWakuDT_Mod(dt)
                    End If
                End If
            Else
                ' Otherwise, codes are rewritten only when the primary-key row of T070UsrLinMst
                ' has LINE_information_kbn "0". A missing row or a null value (treated as "")
                ' leaves dt unchanged.
                Dim thisWriteDR As DataRow = T070UsrLinMst.FindByPrimaryKey()
                If thisWriteDR IsNot Nothing Then
                    Dim thisLineInformationKbn As String = Core.ReplaceNullValueAsString(thisWriteDR("LINE_information_kbn"), "")
                    If thisLineInformationKbn = "0" Then    '"0"個数のとき　SAGユーザコンに印字されていないものが対象
                        TsuisekiWakuDT_Mod(dt)
                    End If
                End If
            End If

            ' The loop runs after the Mod/Add step, so rewritten codes and appended rows also get
            ' their counts.
            For i As Integer = 0 To dt.Rows.Count - 1

                retDT = New DataTable
                ' The builder is cleared and reused for each row's query.
                sql.Remove(0, sql.Length)

                sql.AppendLine(" SELECT ")
                sql.AppendLine("     TsuisekiNoFrom ")
                sql.AppendLine("   , TsuisekiNoTo ")
                sql.AppendLine("   , tsuiseki_no_now ")
                sql.AppendLine(" FROM ")
                sql.AppendLine("     T070TsuisekiNo  ")
                sql.AppendLine(" WHERE ")
                sql.AppendLine("     com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sql.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                ' The key is the row's current KamotsuShohinCD, which may already have been
                ' replaced by the mapped CONSTANT01 value, so counts follow the mapped code.
                sql.AppendLine(" AND TsuisekiNoShikibetsuCD = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(dt.Rows(i)("TsuisekiNoShikibetsuCD"))))
                sql.AppendLine(" AND KamotsuShohinCD = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(dt.Rows(i)("KamotsuShohinCD"))))
                If SystemContext.SysInfo.SQLType = 0 Then
                    sql.AppendLine(" AND RcdAplTmtYmd >= Format(Now(),'yyyymmdd')")
                    sql.AppendLine(" AND RcdAplSttYmd <= Format(Now(),'yyyymmdd')")
                Else
                    '他はSqlServerの場合
                    sql.AppendLine(" AND RcdAplTmtYmd >= CONVERT(varchar(20), GETDATE(), 112)")
                    sql.AppendLine(" AND RcdAplSttYmd <= CONVERT(varchar(20), GETDATE(), 112)")
                End If

                Try
                    pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                    pQuery.Fill(retDT)

                    Dim ZanMaisu As Long = 0
                    For Each dr In retDT.Rows
                        '残り枚数の計算
                        Dim wkZanMaisu As Long = 0
                        ' The range is inclusive of the current number. For example, TsuisekiNoTo
                        ' 1050 with tsuiseki_no_now 1001 gives 1050 - 1001 + 1 = 50.
                        wkZanMaisu = DBHelper.GetLong(dr("TsuisekiNoTo")) - DBHelper.GetLong(dr("tsuiseki_no_now")) + 1
                        ZanMaisu = ZanMaisu + wkZanMaisu
                    Next
                    ' Counts from all valid number ranges for the same identifier and product code
                    ' are summed; with no range rows the total is 0.
                    dt.Rows(i).Item("ZAN_MAISU") = ZanMaisu

                Catch ex As Exception
                    Throw ex
                Finally
                    If Not pQuery Is Nothing Then
                        pQuery.Dispose()
                    End If
                End Try

            Next

            Return dt
        End Function

        ''' <summary>
        ''' 未登録追跡No、識別コード、商品コードを取得する
        ''' </summary>
        ''' <param name="tsuisekiNoShikibetsuCD">追跡No識別コード</param>
        ''' <param name="kamotsuShohinCD">貨物商品コード(明細)</param>
        ''' <returns>取得データテーブル</returns>
        Public Shared Function SelectRecord( _
            ByVal tsuisekiNoShikibetsuCD As String, _
            ByVal kamotsuShohinCD As String) As DataTable

            ' Fills the member and PC IDs from SystemContext and delegates to the four-argument
            ' overload.
            Return T070MemberTuisekiNoWaku.SelectRecord( _
                    SystemContext.ComMemberID, _
                    SystemContext.ComPcID, _
                    tsuisekiNoShikibetsuCD, _
                    kamotsuShohinCD)

        End Function

        ''' <summary>
        ''' 未登録追跡No、識別コード、商品コードを取得する
        ''' </summary>
        ''' <param name="comMemberID">社内メンバーID</param>
        ''' <param name="comPcID">社内PCID</param>
        ''' <param name="tsuisekiNoShikibetsuCD">追跡No識別コード</param>
        ''' <param name="kamotsuShohinCD">貨物商品コード(明細)</param>
        ''' <returns>取得データテーブル</returns>
        Public Shared Function SelectRecord( _
            ByVal comMemberID As String, _
            ByVal comPcID As String, _
            ByVal tsuisekiNoShikibetsuCD As String, _
            ByVal kamotsuShohinCD As String) As DataTable

            '現在日付を取得
            Dim curdate As DateTime = SqlHelper.GetNowDate()

            ' Passes the date from SqlHelper.GetNowDate as yyyyMMdd text, the format
            ' SelectRecordSql compares as a number.
            Return T070MemberTuisekiNoWaku.SelectRecord( _
                    comMemberID, _
                    comPcID, _
                    tsuisekiNoShikibetsuCD, _
                    kamotsuShohinCD, _
                    curdate.ToString("yyyyMMdd"))

        End Function

        ''' <summary>
        ''' 未登録追跡No、識別コード、商品コードを取得する
        ''' </summary>
        ''' <param name="comMemberID">社内メンバーID</param>
        ''' <param name="comPcID">社内PCID</param>
        ''' <param name="tsuisekiNoShikibetsuCD">追跡No識別コード</param>
        ''' <param name="kamotsuShohinCD">貨物商品コード(明細)</param>
        ''' <param name="curdate">現在日付</param>
        ''' <returns>取得データテーブル</returns>
        Public Shared Function SelectRecord( _
            ByVal comMemberID As String, _
            ByVal comPcID As String, _
            ByVal tsuisekiNoShikibetsuCD As String, _
            ByVal kamotsuShohinCD As String, _
            ByVal curdate As String) As DataTable

            ' ret stays Nothing when Fill throws, because the catch only logs the error and does
            ' not rethrow; callers must test for Nothing.
            Dim ret As DataTable = Nothing

            '追跡号取得SQL取得
            Dim sql As String = _
                    SelectRecordSql( _
                        comMemberID, _
                        comPcID, _
                        tsuisekiNoShikibetsuCD, _
                        kamotsuShohinCD, _
                        curdate)

            'データ取得
            Using pquery As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql)

                Try
                    Dim dt As New DataTable
                    pquery.Fill(dt)
                    ret = dt

                Catch ex As Exception
                    'エラーログ出力
                    WriteErrLog.i(ex, False)
                Finally
                    ' The query is closed here and then disposed again when the Using block ends.
                    pquery.Close()
                End Try
            End Using

            Return ret
        End Function

        ''' <summary>
        ''' 未登録追跡No、識別コード、商品コードを取得するSQL文を取得する
        ''' </summary>
        ''' <param name="comMemberID">社内メンバーID</param>
        ''' <param name="comPcID">社内PCID</param>
        ''' <param name="tsuisekiNoShikibetsuCD">追跡No識別コード</param>
        ''' <param name="kamotsuShohinCD">貨物商品コード(明細)</param>
        ''' <param name="curdate">現在日付</param>
        ''' <returns>SQL文</returns>
        Public Shared Function SelectRecordSql( _
            ByVal comMemberID As String, _
            ByVal comPcID As String, _
            ByVal tsuisekiNoShikibetsuCD As String, _
            ByVal kamotsuShohinCD As String, _
            ByVal curdate As String) As String

            Dim sql As New StringBuilder

            sql.Append("select")
            sql.Append("  waku.com_member_id")
            sql.Append(", waku.com_pc_id")
            sql.Append(", waku.TsuisekiNoShikibetsuCD")
            sql.Append(", waku.KamotsuShohinCD")
            sql.Append(", waku.tsuiseki_no_kosu")
            sql.Append(", waku.toroku_ymd")
            sql.Append(", waku.koshin_ymd")
            sql.Append(", waku.apl_stt_ymd")
            sql.Append(", waku.apl_tmt_ymd")
            sql.Append(", waku.koshin_login_group_id")
            sql.Append(", waku.koshin_login_user_id")
            sql.Append(" from ")
            sql.Append("  T070MemberTuisekiNoWaku as waku")

            sql.Append(" where ")
            sql.Append("waku.com_member_id = " & SqlHelper.GetSqlCharForString(comMemberID))
            sql.Append("and waku.com_pc_id = " & SqlHelper.GetSqlCharForString(comPcID))
            sql.Append("and waku.TsuisekiNoShikibetsuCD = " & SqlHelper.GetSqlCharForString(tsuisekiNoShikibetsuCD))
            sql.Append("and waku.KamotsuShohinCD = " & SqlHelper.GetSqlCharForString(kamotsuShohinCD))

            '認証日付指定
            '  追跡番号枠_入力日付が有効かどうかのチェック　開始日付≦入力日付≦終了日付
            sql.Append("and " & _
                    SqlHelper.GetSqlCharForNumber(curdate) & _
                    " between " & _
                     SqlHelper.NvlFunction("waku.apl_stt_ymd", SqlHelper.GetSqlCharForNumber("19900101")) & _
                    " and " & _
                    SqlHelper.NvlFunction("waku.apl_tmt_ymd", SqlHelper.GetSqlCharForNumber("99991231")))

            Return sql.ToString
        End Function

        ''' <summary>
        ''' 追跡Ｎｏ枠⇒共同担持用　SAGユーザコンに存在しない場合（未印字）　の場合の処理
        ''' </summary>
        Private Shared Function TsuisekiWakuDT_Mod(ByVal argDT As DataTable) As DataTable
            ' Loads code list "84" and, for each frame, replaces KamotsuShohinCD with CONSTANT01
            ' from the first entry whose trimmed CODE_NO equals it. Frames with no match are
            ' unchanged. argDT is edited in place, and the same table is returned.
            Try
                Dim DT As DataTable = argDT
                '識別コード取得
                Dim CodeDT As DataTable = T070SigStgMst.GetCodeList("84")
                For Each Waku As DataRow In DT.Rows
                    '識別コードの切替えを行う
                    For Each ThisData As DataRow In CodeDT.Rows
                        If Core.ReplaceNullValueAsString(Waku.Item("KamotsuShohinCD"), "").Trim() = Core.ReplaceNullValueAsString(ThisData.Item("CODE_NO"), "").Trim() Then
                            Waku.Item("KamotsuShohinCD") = Core.ReplaceNullValueAsString(ThisData.Item("CONSTANT01"), "").Trim()
                            Exit For
                        End If
                    Next
                Next
                Return DT
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' 追跡Ｎｏ枠⇒共同担持用　SAGユーザコンパクトに存在するものしかレコードが無い場合（SAGにて印字済み）の場合の処理
        ''' </summary>
        Private Shared Function TsuisekiWakuDT_Add(ByVal argDT As DataTable) As DataTable
            ' For each frame whose trimmed KamotsuShohinCD matches a CODE_NO in list "84", appends
            ' one copy with KamotsuShohinCD set to that entry's CONSTANT01; the original row
            ' stays. The copy's ZAN_MAISU is copied from the source row, which holds 0 at this
            ' point because counts are filled in later.
            Try
                Dim DT As DataTable = argDT
                'SAGユーザコン（識別コード）取得
                Dim CodeDT As DataTable = T070SigStgMst.GetCodeList("84")
                '追跡番チェック枠の追跡枠識別コードが取得深堀識別コードマスタの識別コードに無い場合は追跡枠識別コードに「９０」を代入したレコードを追加する
                For idx As Integer = 0 To DT.Rows.Count - 1
                    '識別コード存在チェック
                    For Each ThisData As DataRow In CodeDT.Rows
                        If Core.ReplaceNullValueAsString(DT.Rows(idx).Item("KamotsuShohinCD"), "").Trim() = Core.ReplaceNullValueAsString(ThisData.Item("CODE_NO"), "").Trim() Then
                            Dim AddRow As DataRow = DT.NewRow()
                            AddRow("tsuiseki_no_kosu") = Core.ReplaceNullValueAsLong(DT.Rows(idx).Item("tsuiseki_no_kosu"), 0)
                            AddRow("TsuisekiNoShikibetsuCD") = Core.ReplaceNullValueAsString(DT.Rows(idx).Item("TsuisekiNoShikibetsuCD"), "").Trim()
                            AddRow("KamotsuShohinCD") = Core.ReplaceNullValueAsString(ThisData.Item("CONSTANT01"), "").Trim()
                            AddRow("ZAN_MAISU") = Core.ReplaceNullValueAsLong(DT.Rows(idx).Item("ZAN_MAISU"), 0)
                            DT.Rows.Add(AddRow)
                            Exit For
                        End If
                    Next
                Next
                Return DT
            Catch ex As Exception
                Throw ex
            End Try
        End Function

    End Class
End Namespace

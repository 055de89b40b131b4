' Resolves store names for a shipment record. The delivery store name comes from T021SortNo by
' postal code. The reception store name goes through a chain of SelectUketsuketenName overloads:
' the shortest takes the IDs from SystemContext, the next adds the current SQL date from
' SqlHelper, and the last reads the record from the T070DpcPlnTrxHer tables. Depending on which
' member the record belongs to and its syuka_renkei_kbn, that last overload either looks up the
' user's default office through the member dictionary tables or returns the shop name stored on
' the record. All queries are built as SQL text, with values quoted through SqlHelper.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Dao
Imports Byd.Connection
Imports System.Text

Namespace Utility
    Public Class StoreNameUtility

        ''' <summary>
        ''' 配達店名を取得します。
        ''' </summary>
        ''' <param name="postalcode">郵便番号</param>
        ''' <returns>配達店名</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectHaitatsutenName(ByVal postalcode As String) As String
            ' Stays empty when the postal code is blank or whitespace (no query is run), when no
            ' row matches, or when an exception is logged.
            Dim result As String = String.Empty
            Try
                If Not String.IsNullOrEmpty(postalcode) AndAlso _
                   Not String.IsNullOrEmpty(postalcode.Trim) Then
                    Dim dt As DataTable = T021SortNo.FindByPrimaryKey(postalcode)
                    If dt.Rows.Count > 0 Then
                        ' Only the first matching row is used, and its OfficeName is trimmed.
                        result = dt.Rows(0)("OfficeName").ToString.Trim
                    End If
                End If
            Catch ex As Exception
                WriteErrLog.i(ex)
            End Try

            Return result
        End Function

        ''' <summary>
        ''' 受付店名を取得します。
        ''' </summary>
        ''' <param name="kanriNo">管理番号</param>
        ''' <returns>受付店名</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectUketsuketenName( _
                ByVal kanriNo As String _
                ) As String
            ' Uses the signed-in session's member, PC, group and user IDs from SystemContext.
            Return SelectUketsuketenName( _
                SystemContext.ComMemberID, _
                SystemContext.ComPcID, _
                SystemContext.LoginGroupID, _
                SystemContext.LoginUserID, _
                kanriNo)
        End Function

        ''' <summary>
        ''' 受付店名を取得します。
        ''' </summary>
        ''' <param name="comMemberID">会員ＩＤ</param>
        ''' <param name="comPcID">ＰＣ識別ＩＤ</param>
        ''' <param name="LoginGroupID">ログイングループＩＤ</param>
        ''' <param name="LoginUserID">ログインユーザＩＤ</param>
        ''' <param name="kanriNo">管理番号</param>
        ''' <returns>受付店名</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectUketsuketenName( _
                ByVal comMemberID As String, _
                ByVal comPcID As String, _
                ByVal LoginGroupID As String, _
                ByVal LoginUserID As String, _
                ByVal kanriNo As String _
                ) As String

            '現在のSQL日付の取得
            Dim curdate As String = SqlHelper.ConvertSqlDataToLng()

            ' The date is taken once here, so both the record lookup and the office validity
            ' checks use the same value.
            Return SelectUketsuketenName( _
                    comMemberID, _
                    comPcID, _
                    LoginGroupID, _
                    LoginUserID, _
                    kanriNo, _
                    curdate)
        End Function

        ''' <summary>
        ''' 受付店名を取得します。
        ''' </summary>
        ''' <param name="comMemberID">会員ＩＤ</param>
        ''' <param name="comPcID">ＰＣ識別ＩＤ</param>
        ''' <param name="LoginGroupID">ログイングループＩＤ</param>
        ''' <param name="LoginUserID">ログインユーザＩＤ</param>
        ''' <param name="kanriNo">管理番号</param>
        ''' <param name="curdate">現在のSQL日付</param>
        ''' <returns>受付店名</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectUketsuketenName( _
          ByVal comMemberID As String, _
          ByVal comPcID As String, _
          ByVal LoginGroupID As String, _
          ByVal LoginUserID As String, _
          ByVal kanriNo As String, _
          ByVal curdate As String _
          ) As String

            Dim UketsuketenName As String = String.Empty
            Dim dt As DataTable

            dt = SelectTransactionData( _
                                comMemberID, _
                                comPcID, _
                                LoginGroupID, _
                                LoginUserID, _
                                kanriNo)

            ' Stays empty when the query failed (dt is Nothing) or found no row; moto_commember_id
            ' comes from a left join, so it may be null, and it is read with String.Empty as the
            ' substitute.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim moto_commember_id As String = Core.ReplaceNullValueAsString(dt.Rows(0)("moto_commember_id"), String.Empty)
                Dim saki_com_member_id As String = Core.ReplaceNullValueAsString(dt.Rows(0)("saki_com_member_id"), String.Empty)
                Dim syuka_renkei_kbn As String = Core.ReplaceNullValueAsString(dt.Rows(0)("syuka_renkei_kbn"), String.Empty)
                ' Branch 1: the record has no destination member, or the destination is the
                ' signed-in member, and syuka_renkei_kbn is neither 1 nor 2, so the user's default
                ' office name is used. The comparison is with SystemContext.ComMemberID, not with
                ' the comMemberID parameter.
                If (String.IsNullOrEmpty(saki_com_member_id) OrElse _
                    saki_com_member_id.Equals(SystemContext.ComMemberID)) AndAlso _
                   Not syuka_renkei_kbn.Equals("1") AndAlso _
                   Not syuka_renkei_kbn.Equals("2") Then

                    '汎用郵便から
                    Dim CorpCode As String = String.Empty
                    Dim ShitenCodey As String = String.Empty
                    Dim ShitenName As String = String.Empty
                    ' On a false return UketsuketenName stays empty; CorpCode and ShitenCodey are
                    ' filled but not used here.
                    If SelectDefaultUketsuketenName( _
                        comMemberID, _
                        comPcID, _
                        LoginUserID, _
                        curdate, _
                        CorpCode, _
                        ShitenCodey, _
                        ShitenName) Then
                        UketsuketenName = ShitenName
                    End If
                ElseIf moto_commember_id.Equals(SystemContext.ComMemberID) AndAlso _
                       Not saki_com_member_id.Equals(SystemContext.ComMemberID) AndAlso _
                       Not syuka_renkei_kbn.Equals("1") AndAlso _
                       Not syuka_renkei_kbn.Equals("2") Then

                    '汎用郵便から
                    Dim CorpCode As String = String.Empty
                    Dim ShitenCodey As String = String.Empty
                    Dim ShitenName As String = String.Empty
                    If SelectDefaultUketsuketenName( _
                        comMemberID, _
                        comPcID, _
                        LoginUserID, _
                        curdate, _
                        CorpCode, _
                        ShitenCodey, _
                        ShitenName) Then
                        UketsuketenName = ShitenName
                    End If
                ElseIf String.IsNullOrEmpty(saki_com_member_id) Then
                    If syuka_renkei_kbn.Equals("1") OrElse _
                       syuka_renkei_kbn.Equals("2") Then

                        UketsuketenName = Core.ReplaceNullValueAsString(dt.Rows(0)("lin_shop_nm"), String.Empty)

                    End If
                End If
            End If

            Return UketsuketenName

        End Function

        ''' <summary>
        ''' 予約データを取得します。
        ''' </summary>
        ''' <param name="comMemberID">会員ＩＤ</param>
        ''' <param name="comPcID">ＰＣ識別ＩＤ</param>
        ''' <param name="LoginGroupID">ログイングループＩＤ</param>
        ''' <param name="LoginUserID">ログインユーザＩＤ</param>
        ''' <param name="kanriNo">管理番号</param>
        ''' <returns>予約データ</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectTransactionData( _
          ByVal comMemberID As String, _
          ByVal comPcID As String, _
          ByVal LoginGroupID As String, _
          ByVal LoginUserID As String, _
          ByVal kanriNo As String _
          ) As DataTable
            ' Stays Nothing if Fill throws, and callers test for that.
            Dim dt As DataTable = Nothing
            Dim sql As String = SelectTransactionDataSql( _
                                        comMemberID, _
                                        comPcID, _
                                        LoginGroupID, _
                                        LoginUserID, _
                                        kanriNo)

            ' The query is closed in Finally as well as disposed by Using, so the connection is
            ' released even after a logged error.
            Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql)
                Try
                    Dim table As New DataTable
                    query.Fill(table)
                    dt = table
                Catch ex As Exception
                    WriteErrLog.i(ex)
                Finally
                    query.Close()
                End Try
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' 予約データを取得するSQLを作成します。
        ''' </summary>
        ''' <param name="comMemberID">会員ＩＤ</param>
        ''' <param name="comPcID">ＰＣ識別ＩＤ</param>
        ''' <param name="LoginGroupID">ログイングループＩＤ</param>
        ''' <param name="LoginUserID">ログインユーザＩＤ</param>
        ''' <param name="kanriNo">管理番号</param>
        ''' <returns>予約データを取得するSQL</returns>
        ''' <remarks></remarks>
        Private Shared Function SelectTransactionDataSql( _
          ByVal comMemberID As String, _
          ByVal comPcID As String, _
          ByVal LoginGroupID As String, _
          ByVal LoginUserID As String, _
          ByVal kanriNo As String _
          ) As String
            Dim sbSql As New StringBuilder()
            sbSql.Append("select")
            sbSql.Append("  trn2.lin_shop_nm")
            sbSql.Append(", trn1.moto_commember_id")
            sbSql.Append(", trn2.saki_com_member_id")
            sbSql.Append(", trn2.syuka_renkei_kbn")
            sbSql.Append(" from ")
            ' trn2 drives the query; trn1 is left-joined on all five key columns, so a missing
            ' trn1 row still returns the trn2 row with a null moto_commember_id.
            sbSql.Append("  T070DpcPlnTrxHer_2 trn2")
            sbSql.Append(" left join T070DpcPlnTrxHer_1 as trn1 on (")
            sbSql.Append(" trn1.com_member_id = trn2.com_member_id")
            sbSql.Append(" and trn1.com_pc_id = trn2.com_pc_id")
            sbSql.Append(" and trn1.login_group_id = trn2.login_group_id")
            sbSql.Append(" and trn1.login_user_id = trn2.login_user_id")
            sbSql.Append(" and trn1.kanri_no = trn2.kanri_no")
            sbSql.Append(") ")
            sbSql.Append(" where ")
            ' Each value passes through SqlHelper.GetSqlCharForString before being embedded in the
            ' SQL text.
            sbSql.Append(" trn2.com_member_id = " & SqlHelper.GetSqlCharForString(comMemberID))
            sbSql.Append(" and trn2.com_pc_id = " & SqlHelper.GetSqlCharForString(comPcID))
            sbSql.Append(" and trn2.login_group_id = " & SqlHelper.GetSqlCharForString(LoginGroupID))
            sbSql.Append(" and trn2.login_user_id = " & SqlHelper.GetSqlCharForString(LoginUserID))
            sbSql.Append(" and trn2.kanri_no = " & SqlHelper.GetSqlCharForString(kanriNo))
            Return sbSql.ToString()
        End Function

        ''' <summary>
        ''' 汎用郵便から受付店名を取得します。
        ''' </summary>
        ''' <param name="comMemberID">会員ＩＤ</param>
        ''' <param name="comPcID">ＰＣ識別ＩＤ</param>
        ''' <param name="LoginUserID">ログインユーザＩＤ</param>
        ''' <param name="CorpCode">郵便局コード</param>
        ''' <param name="ShitenCode">支店コード</param>
        ''' <param name="ShitenName">支店名</param>
        ''' <returns>True/False</returns>
        ''' <remarks></remarks>
        Public Shared Function SelectDefaultUketsuketenName( _
          ByVal comMemberID As String, _
          ByVal comPcID As String, _
          ByVal LoginUserID As String, _
          ByVal curdate As String, _
          ByRef CorpCode As String, _
          ByRef ShitenCode As String, _
          ByRef ShitenName As String _
          ) As Boolean

            Dim result As Boolean = False
            ' The ByRef outputs are copied to locals and written back at the end, so when no row
            ' is found or an error is logged, the caller gets its original values back unchanged.
            Dim res_CorpCode As String = CorpCode
            Dim res_ShitenCode As String = ShitenCode
            Dim res_ShitenName As String = ShitenName

            ' The SQL is built outside the Try, so an exception from Integer.Parse on a
            ' non-numeric curdate is not logged here and reaches the caller.
            Dim sql As String = SelectDefaultUketsuketenNameSql( _
                                        comMemberID, _
                                        comPcID, _
                                        LoginUserID, _
                                        curdate)

            Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sql)
                Try
                    Dim table As New DataTable
                    Dim count As Integer = query.Fill(table)
                    ' True only when Fill reports at least one row; the first row's office code,
                    ' branch code and name are trimmed and returned.
                    If count > 0 Then
                        result = True
                        res_CorpCode = Core.ReplaceNullValueAsString(table.Rows(0)("CorCod"), String.Empty).Trim()
                        res_ShitenCode = Core.ReplaceNullValueAsString(table.Rows(0)("OBsCod"), String.Empty).Trim()
                        res_ShitenName = Core.ReplaceNullValueAsString(table.Rows(0)("OBsNme"), String.Empty).Trim()
                    End If
                Catch ex As Exception
                    WriteErrLog.i(ex)
                Finally
                    query.Close()
                End Try
            End Using

            CorpCode = res_CorpCode
            ShitenCode = res_ShitenCode
            ShitenName = res_ShitenName

            Return result
        End Function

        ''' <summary>
        ''' 汎用郵便から受付店名を取得するSQLを作成します。
        ''' </summary>
        ''' <param name="comMemberID">会員ＩＤ</param>
        ''' <param name="comPcID">ＰＣ識別ＩＤ</param>
        ''' <param name="LoginUserID">ログインユーザＩＤ</param>
        ''' <returns>汎用郵便から受付店名を取得するSQL</returns>
        ''' <remarks></remarks>
        Private Shared Function SelectDefaultUketsuketenNameSql( _
          ByVal comMemberID As String, _
          ByVal comPcID As String, _
          ByVal LoginUserID As String, _
          ByVal curdate As String _
          ) As String
            Dim sbSql As New StringBuilder()
            sbSql.Append("select")
            sbSql.Append("  office.OBsNme")
            sbSql.Append(", office.CorCod")
            sbSql.Append(", office.OBsCod")
            sbSql.Append(" from ")
            sbSql.Append("(")
            sbSql.Append(" T070MemberLinDic as mld")
            ' The user's row in T070MemberLinDic links through far_mot_cd to a T070MemberFarDic
            ' row, and that row's shop_cop_cd and shop_cd select the office in T021Office.
            sbSql.Append(" inner join T070MemberFarDic as mfd on (mld.com_member_id = mfd.com_member_id and mld.com_pc_id = mfd.com_pc_id and mld.far_mot_cd = mfd.far_mot_cd)")
            sbSql.Append(" ) inner join T021Office as office on (mfd.shop_cop_cd = office.CorCod and mfd.shop_cd = office.OBsCod)")
            sbSql.Append(" where ")
            sbSql.Append(" mld.com_member_id = " & SqlHelper.GetSqlCharForString(comMemberID))
            sbSql.Append(" and mld.com_pc_id = " & SqlHelper.GetSqlCharForString(comPcID))
            ' Filters on member, PC and user only; the login group is not part of this lookup.
            sbSql.Append(" and mld.login_user_id = " & SqlHelper.GetSqlCharForString(LoginUserID))

            ' The dictionary date columns are compared as numbers, so curdate is parsed as an
            ' Integer with NumberStyles.Any. A null start date falls back to 19900101 and a null
            ' end date to 99999999, so a missing bound does not exclude the row.
            sbSql.Append(" and " & CreateBetweenString( _
                                                    Integer.Parse(curdate, Globalization.NumberStyles.Any), _
                                                    "mld.apl_stt_ymd", 19900101, "mld.apl_tmt_ymd", 99999999))
            sbSql.Append(" and " & CreateBetweenString( _
                                                    Integer.Parse(curdate, Globalization.NumberStyles.Any), _
                                                    "mfd.apl_stt_ymd", 19900101, "mfd.apl_tmt_ymd", 99999999))
            'DBのデフォルト値が00000000のため
            '"RcdAplSttYmd","RcdAplTmtYmd"は 00000000 で比較する
            sbSql.Append(" and " & CreateBetweenString( _
                                                    curdate, _
                                                    "office.RcdAplSttYmd", "00000000", "office.RcdAplTmtYmd", "99999999"))

            Return sbSql.ToString()
        End Function

        ''' <summary>
        ''' BETWEEN XXX AND YYY で使用するwhere条件で使用する文字列を作成します.
        ''' </summary>
        ''' <param name="value">数字</param>
        ''' <param name="fromValue">開始値</param>
        ''' <param name="fromReplaceValue">開始値が無い場合の代替値</param>
        ''' <param name="toValue">終了値</param>
        ''' <param name="toReplaceValue">終了値が無い場合の代替値</param>
        ''' <returns>BETWEEN XXX AND YYY で使用するwhere条件で使用する文字列</returns>
        ''' <remarks></remarks>
        Private Shared Function CreateBetweenString( _
        ByVal value As Integer, _
        ByVal fromValue As String, ByVal fromReplaceValue As Integer, _
        ByVal toValue As String, ByVal toReplaceValue As Integer _
        ) As String
            ' Produces text of the form value between NVL(start column, replacement) and NVL(end
            ' column, replacement), with the number literals formatted by
            ' SqlHelper.GetSqlCharForNumber, so the current date is checked against the record's
            ' validity range.
            Dim sbSql As New System.Text.StringBuilder
            sbSql.Append(SqlHelper.GetSqlCharForNumber(value))
            sbSql.Append(" between ")
            sbSql.Append(SqlHelper.NvlFunction( _
                fromValue, _
                SqlHelper.GetSqlCharForNumber(fromReplaceValue)))
            sbSql.Append(" and ")
            sbSql.Append(SqlHelper.NvlFunction( _
                toValue, _
                SqlHelper.GetSqlCharForNumber(toReplaceValue)))
            Return sbSql.ToString()
        End Function

        ''' <summary>
        ''' BETWEEN XXX AND YYY で使用するwhere条件で使用する文字列を作成します.
        ''' </summary>
        ''' <param name="value">文字列（数字）</param>
        ''' <param name="fromValue">開始値</param>
        ''' <param name="fromReplaceValue">開始値が無い場合の代替値</param>
        ''' <param name="toValue">終了値</param>
        ''' <param name="toReplaceValue">終了値が無い場合の代替値</param>
        ''' <returns>BETWEEN XXX AND YYY で使用するwhere条件で使用する文字列</returns>
        ''' <remarks></remarks>
        Private Shared Function CreateBetweenString( _
        ByVal value As String, _
        ByVal fromValue As String, ByVal fromReplaceValue As String, _
        ByVal toValue As String, ByVal toReplaceValue As String _
        ) As String
            ' String version of the same BETWEEN condition: the value and both replacements are
            ' quoted with SqlHelper.GetSqlCharForString, so the comparison is done on text, as the
            ' office columns need.
            Dim sbSql As New System.Text.StringBuilder
            sbSql.Append(SqlHelper.GetSqlCharForString(value))
            sbSql.Append(" between ")
            sbSql.Append(SqlHelper.NvlFunction( _
                fromValue, _
                SqlHelper.GetSqlCharForString(fromReplaceValue)))
            sbSql.Append(" and ")
            sbSql.Append(SqlHelper.NvlFunction( _
                toValue, _
                SqlHelper.GetSqlCharForString(toReplaceValue)))
            Return sbSql.ToString()
        End Function

    End Class

End Namespace

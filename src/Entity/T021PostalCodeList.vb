' Runs read-only queries against the T021PostalCodeList table. Each query is built as SQL text in
' a StringBuilder, executed through DataAccess.GetInstance().CreatePreparedQuery and filled into a
' new DataTable. Every query keeps only rows whose RcdAplSttYmd to RcdAplTmtYmd range contains
' today, in one of two SQL dialects chosen by SystemContext.SysInfo.SQLType. GetJyuSyou and
' GetSimuras pass query failures back to the caller. SelectDataFromPostalCode logs them with
' WriteErrLog.i and still returns its table. Caller values enter the SQL as literals through
' SqlHelper.GetSqlCharForString or, inside LIKE patterns, SqlHelper.ConvertSingleQuot.
Imports Byd.Connection
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

    ''' <summary>
    ''' T021PostalCodeList CRUD操作を担う
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class T021PostalCodeList

        ''' <summary>
        ''' 住所検索リストを返す
        ''' </summary>
        ''' <returns>住所検索リスト</returns>
        ''' <remarks></remarks>
        Public Shared Function GetJyuSyou(ByVal todofuken As String, ByVal simura As String, ByVal searchCode As String, ByVal searchType As String) As DataTable
            'DataTable宣言
            Dim dtResult As DataTable = New DataTable

            ' Declared outside the Try so the Finally block can dispose it. It stays Nothing if
            ' CreatePreparedQuery throws, which the Nothing check in Finally allows for.
            Dim query As PreparedQuery = Nothing
            Dim Str As StringBuilder = New StringBuilder

            Str.AppendLine(" SELECT                      ")
            Str.AppendLine(" PslNum                      ")
            ' Jyusho joins the prefecture, city, town-area and chome names as stored, untrimmed,
            ' unlike the trimmed expression used for searchType 3 below.
            Str.AppendLine(",AllPfcNme + D20CtyDivWadTwnVlgNme + LclAdrNme + D62AzaChoumeNme as [Jyusho]  ")
            Str.AppendLine(",LrgLotCliNme                ")
            Str.AppendLine(",LrgLotCliSglBytKanNme       ")
            Str.AppendLine(",AllPfcNme                   ")
            Str.AppendLine(",D20CtyDivWadTwnVlgNme       ")
            Str.AppendLine(",LclAdrNme                   ")
            Str.AppendLine(",D62AzaChoumeNme             ")
            Str.AppendLine(",AllPfcSglBytKanNme          ")
            Str.AppendLine(",D40CtyDivWadTwnVlgSglBytKanNme   ")
            Str.AppendLine(",LclAdrSglBytKanNme          ")
            Str.AppendLine(",InChrgOBsPslNum             ")
            Str.AppendLine(",InChrgOBsNme                ")
            Str.AppendLine(",BEsPrvMilBoxDiv             ")
            Str.AppendLine(",LrgLotPslNumMltStgDiv       ")
            Str.AppendLine(",OneLclAdrMltPslNumFlg       ")
            Str.AppendLine(",SmlAzaEacBanchiPriNumFlg    ")
            Str.AppendLine(",ChoumeXstFlg                ")
            Str.AppendLine(",OnePslNumMltLclAdrFlg       ")
            Str.AppendLine(",PslNumDiyUdtDiv             ")
            Str.AppendLine(",PslNumDiyChgReasonCod       ")
            Str.AppendLine(",LrgLotPslNumUdtDiv          ")
            Str.AppendLine(" FROM                        ")
            Str.AppendLine(" T021PostalCodeList          ")

            ' WHERE 1 = 1 lets every later condition begin with AND, whichever optional filters
            ' end up being added.
            Str.AppendLine(" WHERE 1 = 1                 ")
            ' The IS NULL branch is needed because a comparison with NULL is never true, so rows
            ' with no flag would otherwise be dropped. Only rows explicitly flagged '1' are
            ' excluded.
            Str.AppendLine(" AND (LrgLotPslNumNotPbnFlg <> '1' OR LrgLotPslNumNotPbnFlg IS NULL) ")

            ' The prefecture and city filters are exact matches that apply whatever searchType is,
            ' and they can be combined with the text search below.
            If Not String.IsNullOrEmpty(todofuken) Then
                Str.AppendLine(" AND AllPfcNme = " + SqlHelper.GetSqlCharForString(todofuken))
            End If

            If Not String.IsNullOrEmpty(simura) Then
                Str.AppendLine(" AND D20CtyDivWadTwnVlgNme = " + SqlHelper.GetSqlCharForString(simura))
            End If

            ' searchType chooses the column searchCode is matched against: '0' city name contains
            ' it, '1' town-area name contains it, '2' postal code starts with it, '3' the joined
            ' address contains it. Any other value adds no text condition. For example, searchType
            ' '2' with searchCode '123' adds PslNum Like '123%'.
            Select Case searchType
                Case "0"
                    '市区町村で検索
                    If Not String.IsNullOrEmpty(searchCode) Then
                        Str.AppendLine(" AND D20CtyDivWadTwnVlgNme Like '%" + SqlHelper.ConvertSingleQuot(searchCode) + "%' ")
                    End If
                Case "1"
                    '町域名で検索
                    If Not String.IsNullOrEmpty(searchCode) Then
                        Str.AppendLine(" AND LclAdrNme Like '%" + SqlHelper.ConvertSingleQuot(searchCode) + "%' ")
                    End If
                Case "2"
                    '郵便番号の前方一致で検索
                    If Not String.IsNullOrEmpty(searchCode) Then
                        Str.AppendLine(" AND PslNum Like '" + SqlHelper.ConvertSingleQuot(searchCode) + "%' ")
                    End If
                Case "3"
                    ' Each address part is right-trimmed and a null part becomes an empty string,
                    ' so trailing blanks or a missing part do not break a search term that spans
                    ' two parts. isnull is used when SQLType is 1 and IIf with is null otherwise.
                    If (SystemContext.SysInfo.SQLType = 1) Then
                        If Not String.IsNullOrEmpty(searchCode) Then
                            Str.AppendLine(" AND isnull(rtrim(AllPfcNme),'') + isnull(rtrim(D20CtyDivWadTwnVlgNme),'') + isnull(rtrim(LclAdrNme),'') + isnull(rtrim(D62AzaChoumeNme),'') Like '%" + SqlHelper.ConvertSingleQuot(searchCode) + "%' ")
                        End If
                    Else
                        If Not String.IsNullOrEmpty(searchCode) Then
                            Str.AppendLine(" AND IIf(AllPfcNme is null,'',rtrim(AllPfcNme)) + IIf(D20CtyDivWadTwnVlgNme is null,'',rtrim(D20CtyDivWadTwnVlgNme)) + IIf(LclAdrNme is null,'',rtrim(LclAdrNme)) + IIf(D62AzaChoumeNme is null,'',rtrim(D62AzaChoumeNme)) Like '%" + SqlHelper.ConvertSingleQuot(searchCode) + "%' ")
                        End If
                    End If
            End Select

            ' Dates are compared as eight-digit year-month-day strings, whose text order matches
            ' date order. Format(now(), 'yyyymmdd') is used when SQLType is 0; otherwise CONVERT
            ' with style 112 produces the same eight-digit form.
            If SystemContext.SysInfo.SQLType = 0 Then
                Str.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            Else
                Str.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            End If
            ' With no prefecture, city or search text, 1=2 makes the query return the full column
            ' set with no rows instead of every valid row in the table.
            If String.IsNullOrEmpty(todofuken) And String.IsNullOrEmpty(simura) And String.IsNullOrEmpty(searchCode) Then
                Str.AppendLine(" AND 1=2 ")
            End If
            ' PslNumSNo orders rows that share the same PslNum.
            Str.AppendLine(" ORDER BY               ")
            Str.AppendLine(" PslNum                 ")
            Str.AppendLine(",PslNumSNo              ")

            ' An exception from creating or filling the query reaches the caller, and the Finally
            ' block still disposes the query.
            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(Str.ToString())
                query.Fill(dtResult)
                Return dtResult
            Catch ex As System.Exception
                Throw ex
            Finally
                If (Not query Is Nothing) Then query.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' 住所検索結果に表示する市区町村名リストを返す
        ''' </summary>
        ''' <param name="todofuken">都道府県名</param>
        ''' <returns>市区町村名リスト</returns>
        ''' <remarks></remarks>
        Public Shared Function GetSimuras(ByVal todofuken As String) As DataTable
            'DataTable宣言
            Dim dtResult As DataTable = New DataTable

            ' GetSimuras returns one row per distinct city name in the given prefecture that is
            ' valid today. The name is copied into both a Text and a Value column.
            Dim query As PreparedQuery = Nothing
            Dim Str As StringBuilder = New StringBuilder

            Str.AppendLine(" SELECT                      ")
            Str.AppendLine(" D20CtyDivWadTwnVlgNme as [Text]  ")
            Str.AppendLine(",D20CtyDivWadTwnVlgNme as [Value] ")
            Str.AppendLine(" FROM                        ")
            Str.AppendLine(" T021PostalCodeList          ")
            Str.AppendLine(" WHERE 1 = 1                 ")
            Str.AppendLine(" AND AllPfcNme = " + SqlHelper.GetSqlCharForString(todofuken))
            If SystemContext.SysInfo.SQLType = 0 Then
                Str.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            Else
                Str.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            End If
            ' Grouping on the only selected column collapses the many postal rows of one city into
            ' a single row.
            Str.AppendLine(" GROUP BY D20CtyDivWadTwnVlgNme    ")
            Str.AppendLine(" ORDER BY               ")
            Str.AppendLine(" D20CtyDivWadTwnVlgNme                 ")

            ' As in GetJyuSyou, errors reach the caller and the query is disposed in Finally.
            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(Str.ToString())
                query.Fill(dtResult)
                Return dtResult

            Catch ex As System.Exception
                Throw ex
            Finally
                If (Not query Is Nothing) Then query.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' 郵便番号マスタの行データ
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure PostalRow
            ''' <summary>
            ''' Holds one postal record as strings, with fields named after most columns that
            ''' SelectDataFromPostalCode reads, but nothing in this class fills it.
            ''' </summary>
            Public PslNum As String
            Public PslNumSNo As String
            Public RcdAplSttYmd As String
            Public RcdAplTmtYmd As String
            Public OldPslNum As String
            Public PslNumCla As String
            Public LrgLotCliNme As String
            Public LrgLotCliSglBytKanNme As String
            Public LclPbcBdyCod As String
            Public AllPfcNme As String
            Public D20CtyDivWadTwnVlgNme As String
            Public LclAdrNme As String
            Public D62AzaChoumeNme As String
            Public AllPfcSglBytKanNme As String
            Public D40CtyDivWadTwnVlgSglBytKanNme As String
            Public LclAdrSglBytKanNme As String
            Public InChrgOBsPslNum As String
            Public InChrgOBsNme As String
            Public BEsPrvMilBoxDiv As String
            Public LrgLotPslNumMltStgDiv As String
            Public OneLclAdrMltPslNumFlg As String
            Public SmlAzaEacBanchiPriNumFlg As String
            Public ChoumeXstFlg As String
            Public OnePslNumMltLclAdrFlg As String
            Public PslNumDiyUdtDiv As String
            Public PslNumDiyChgReasonCod As String
            Public LrgLotPslNumUdtDiv As String

            ''' <summary>
            ''' These three fields match no column selected by any query in this class, so their
            ''' values come from outside it.
            ''' </summary>
            Public Kokyaku_adr1 As String
            Public Kokyaku_adr2 As String
            Public Kokyaku_adr3 As String
        End Structure

        ''' <summary>
        ''' 郵便番号から住所を取得する
        ''' </summary>
        ''' <param name="postalcode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SelectDataFromPostalCode(ByVal postalcode As String) As DataTable

            ' Passing Nothing adds no extra conditions to the lookup.
            Return SelectDataFromPostalCode(postalcode, Nothing)
        End Function

        ''' <summary>
        ''' 郵便番号から住所を取得する
        ''' </summary>
        ''' <param name="postalcode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function SelectDataFromPostalCode(ByVal postalcode As String, ByVal cndoption As Dictionary(Of String, String)) As DataTable

            ' Collects every column, including the system registration and update columns, for all
            ' rows with exactly this postal code that are valid today.
            Dim str As New StringBuilder
            '抽出項目
            str.Append("select")
            str.Append("  PslNum")
            str.Append(", PslNumSNo")
            str.Append(", RcdAplSttYmd")
            str.Append(", RcdAplTmtYmd")
            str.Append(", OldPslNum")
            str.Append(", PslNumCla")
            str.Append(", LrgLotCliNme")
            str.Append(", LrgLotCliSglBytKanNme")
            str.Append(", LclPbcBdyCod")
            str.Append(", AllPfcNme")
            str.Append(", D20CtyDivWadTwnVlgNme")
            str.Append(", LclAdrNme")
            str.Append(", D62AzaChoumeNme")
            str.Append(", AllPfcSglBytKanNme")
            str.Append(", D40CtyDivWadTwnVlgSglBytKanNme")
            str.Append(", LclAdrSglBytKanNme")
            str.Append(", InChrgOBsPslNum")
            str.Append(", InChrgOBsNme")
            str.Append(", BEsPrvMilBoxDiv")
            str.Append(", LrgLotPslNumMltStgDiv")
            str.Append(", OneLclAdrMltPslNumFlg")
            str.Append(", SmlAzaEacBanchiPriNumFlg")
            str.Append(", ChoumeXstFlg")
            str.Append(", OnePslNumMltLclAdrFlg")
            str.Append(", PslNumDiyUdtDiv")
            str.Append(", PslNumDiyChgReasonCod")
            str.Append(", LrgLotPslNumUdtDiv")
            str.Append(", LrgLotPslNumNotPbnFlg")

            str.Append(", CrclteTsp")
            str.Append(", SysRegTsp")
            str.Append(", SysRegUsrIds")
            str.Append(", SysRegScrPrsIds")
            str.Append(", SysUdtTsp")
            str.Append(", SysUdtUsrIds")
            str.Append(", SysUdtScrPrsIds")
            str.Append(", SysDelFlg")
            str.Append(", SysUdtExclsvKeyNum")
            ''抽出テーブル
            str.Append(" from ")
            str.Append("T021PostalCodeList")
            ''抽出条件
            str.Append(" where ")
            ' The postal code must match exactly. Unlike T021SortNo.FindByPrimaryKey, no
            ' separators or other non-digit characters are removed, so the caller must pass the
            ' stored form.
            str.Append(" PslNum =" + SqlHelper.GetSqlCharForString(postalcode))
            ' The same dialect switch on SQLType as in GetJyuSyou. AppendLine here only adds a
            ' line break, and the following conditions start with a space.
            If SystemContext.SysInfo.SQLType = 0 Then
                str.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            Else
                str.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            End If

            ''条件指定があれば条件追加
            If cndoption IsNot Nothing Then
                ' Each entry adds an equality condition. The key is inserted as written, so it
                ' must be a column name of T021PostalCodeList, while the value is quoted by
                ' GetSqlCharForString. For example, the entry SysDelFlg with value 0 adds " and
                ' SysDelFlg = " followed by the quoted literal for 0.
                For Each itm As KeyValuePair(Of String, String) In cndoption
                    str.Append(String.Format(" and {0} = {1}", itm.Key, SqlHelper.GetSqlCharForString(itm.Value)))
                Next
            End If

            ''データセット生成
            Dim dt As New DataTable

            ''クエリー設定
            Using cmd As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(str.ToString())
                ' A failure here is only logged, and the method goes on to return dt anyway. A
                ' caller therefore cannot tell a query error from a postal code with no match.
                Try
                    ''クエリ実行
                    cmd.Fill(dt)
                Catch ex As System.Exception
                    ''エラー発生時、エラーログを出力
                    WriteErrLog.i(ex)
                Finally
                    ''クエリをCLOSE
                    cmd.Close()
                End Try
            End Using

            ' Close in the Finally block runs first, then the Using block disposes cmd before this
            ' return.
            Return dt


        End Function

    End Class

End Namespace

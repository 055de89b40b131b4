Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    Public Class T021Office
        ''' <summary>
        ''' Groups four office columns under their T021Office names: office name, representative
        ''' phone number, office postal code and office address. The query methods below return
        ''' DataTables rather than filling this structure.
        ''' </summary>
        Public Structure OfficeRow
            Public OBsNme As String
            Public RpsTelNum As String
            Public OBsPslNum As String
            Public OBsAdr As String
        End Structure

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' T021Officeから局データを取得する
        ''' </summary>
        ''' <param name="lin_shop_cop_cd">局コーポレーションコード</param>
        ''' <param name="lin_shop_cd">局コード</param>
        ''' <returns>局データ集合(1件)</returns>
        ''' -----------------------------------------------------------------------------
        Public Function GetT021OfficeData(ByVal lin_shop_cop_cd As String _
                                        , ByVal lin_shop_cd As String) As DataTable

            ' Returns the rows for one corporation code and office code whose validity window
            ' contains today's date. The summary promises one row, but the query sets no row
            ' limit, so every matching row is returned.
            Dim dt As New DataTable
            Dim Query As PreparedQuery = Nothing
            Dim sql As New Text.StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" O.*                 ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T021Office AS O     ")
            sql.AppendLine(" WHERE 1=1           ")
            sql.AppendLine(" AND CorCod = " & SqlHelper.GetSqlCharForString(lin_shop_cop_cd))
            sql.AppendLine(" AND OBsCod = " & SqlHelper.GetSqlCharForString(lin_shop_cd))
            ' The date expression depends on the configured database. Access's Format with
            ' 'yyyymmdd' and SQL Server's CONVERT style 112 both give an eight-digit
            ' year-month-day string. The BETWEEN against RcdAplSttYmd and RcdAplTmtYmd is
            ' therefore a text comparison, inclusive at both ends, and uses the database clock
            ' rather than the client's.
            If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
            End If

            ' Any query error is rethrown to the caller. The Finally disposes the query whether
            ' Fill succeeded or not. Query is still Nothing if CreatePreparedQuery itself threw,
            ' which is why it is checked first.
            Try
                Query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                Query.Fill(dt)

                Return dt
            Catch ex As Exception
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try
        End Function

        ''' <summary>
        ''' 郵便局名称から取得
        ''' </summary>
        ''' <param name="lin_shop_nm">郵便局名称</param>
        Public Function GetT021OfficeDataByName(ByVal lin_shop_nm As String) As DataTable
            ' Takes the current date from SqlHelper.GetNowDate and formats it as yyyyMMdd (capital
            ' MM is month in .NET). It then delegates, so both name overloads share one SQL
            ' builder.
            Dim sysTime As Date = SqlHelper.GetNowDate()
            Return GetT021OfficeDataByName(lin_shop_nm, sysTime.ToString("yyyyMMdd"))
        End Function

        ''' <summary>
        ''' 郵便局名称から取得
        ''' </summary>
        ''' <param name="lin_shop_nm">郵便局名称</param>
        ''' <param name="curdate">抽出対象日</param>
        Public Function GetT021OfficeDataByName(ByVal lin_shop_nm As String, curdate As String) As DataTable
            ' Unlike GetT021OfficeData, this method does not throw. Errors are logged through
            ' WriteErrLog.i with False and an empty DataTable is returned, so zero rows can mean
            ' either no such office or a failed query.
            Dim dt As New DataTable
            Dim sql As String = GetT021OfficeDataByNameSql(lin_shop_nm, curdate)

            Using Query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql)
                Try
                    ' Fill writes into a separate table, which replaces dt only after Fill
                    ' returns. A failure part-way through leaves the caller with the original
                    ' empty table, not a partly filled one.
                    Dim dtResut As New DataTable
                    Query.Fill(dtResut)
                    dt = dtResut
                Catch ex As Exception
                    '存在しないとき
                    Call WriteErrLog.i(ex, False)
                Finally
                    ' Close runs in Finally, and the Using block then disposes the same query, so
                    ' it is closed and disposed on both the success and the logged-error paths.
                    Query.Close()
                End Try
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' 郵便局名称取得用SQL取得
        ''' </summary>
        ''' <param name="lin_shop_nm">郵便局名称</param>
        ''' <param name="curdate">抽出対象日</param>
        Private Shared Function GetT021OfficeDataByNameSql(ByVal lin_shop_nm As String, curdate As String) As String
            ' Names every column explicitly instead of using O.*. The columns of the result and
            ' their order are therefore fixed by this list.
            Dim SQL As New System.Text.StringBuilder
            SQL.Append("select")
            SQL.Append("  office.CorCod")        ' '局コーポレーションコード
            SQL.Append(", office.OBsCod")         ' '郵便局コード
            SQL.Append(", office.RcdAplSttYmd")   ' '開始レコードを適用した日付
            SQL.Append(", office.RcdAplTmtYmd")   ' '終了レコードを適用した日付
            SQL.Append(", office.OBsNme")         ' '郵便局名
            SQL.Append(", office.OBsSglBytKanNme")  ' '郵便局名半漢字
            SQL.Append(", office.OBsEchNme")      ' '郵便局名英字
            SQL.Append(", office.OBsPslNum")      ' '郵便局郵便番号
            SQL.Append(", office.OBsAdr")         ' '郵便局住所
            SQL.Append(", office.AllPfcCod")      ' '都道府県コード
            SQL.Append(", office.CtyDivWadTwnVlgCod")    ' '市区町村コード
            SQL.Append(", office.BigAzaPprNamCod")     ' '大字・町名コード
            SQL.Append(", office.AzaChoumeCod")   ' '字・丁目コード
            SQL.Append(", office.D48CtyDivWadTwnVlgSglBytKanNme")  ' '市区町村名半漢字
            SQL.Append(", office.D48BigAzaSmlAzaSglBytKanNme")     ' '大字・小字名半漢字
            SQL.Append(", office.RpsTelNum")      ' '代表電話番号
            SQL.Append(", office.RpsFaxNum")      ' '代表ファクシミリ番号
            SQL.Append(", office.StfChgIplYmd")   ' '人事異動発令日
            SQL.Append(", office.StfChgRsnCod")   ' '人事異動事由コード
            SQL.Append(", office.OvsOBsCod")      ' '海外郵便局コード
            SQL.Append(", office.OBsCla")         ' '郵便局等種別
            SQL.Append(", office.CrclteTsp")      ' '電算化処理年月日時
            SQL.Append(", office.SysRegTsp")      ' '登録年月日時
            SQL.Append(", office.SysRegUsrIds")   ' '登録ユーザID
            SQL.Append(", office.SysRegScrPrsIds")  ' '登録画面処理ID
            SQL.Append(", office.SysUdtTsp")      ' '更新年月日時
            SQL.Append(", office.SysUdtUsrIds")   ' '更新ユーザID
            SQL.Append(", office.SysUdtScrPrsIds")  ' '更新画面処理ID
            SQL.Append(", office.SysDelFlg")      ' '削除フラグ
            SQL.Append(", office.SysUdtExclsvKeyNum")  ' '更新排他キー
            SQL.Append(" from ")
            SQL.Append("T021Office as office")
            SQL.Append(" where ")
            ' Exact name equality only: a name that differs by a single character finds nothing.
            SQL.Append(" office.OBsNme = " & SqlHelper.GetSqlCharForString(lin_shop_nm))
            ' The target date comes from the caller's curdate, not from the database clock. Each
            ' validity column goes through SqlHelper.NvlFunction paired with a fallback literal.
            ' curdate must use the same eight-digit form as those columns, because the comparison
            ' is between strings.
            SQL.Append(" and " & SqlHelper.GetSqlCharForString(curdate) & " between " & SqlHelper.NvlFunction("office.RcdAplSttYmd", SqlHelper.GetSqlCharForString("19900101")) & " and " & SqlHelper.NvlFunction("office.RcdAplTmtYmd", SqlHelper.GetSqlCharForString("99991231")))
            ' Only rows whose SysDelFlg is '0' are returned. None of the other queries in this
            ' class test this flag.
            SQL.Append(" and office.SysDelFlg = '0'")

            Return SQL.ToString()

        End Function

        ''' <summary>
        ''' 郵便局リストを取得する
        ''' </summary>
        ''' <param name="searchType">検索種別</param>
        ''' <param name="searchCode">検索条件</param>
        ''' <returns>郵便局データ集合</returns>
        Public Shared Function GetOfficeList(ByVal searchType As String _
                                           , ByVal searchCode As String) As DataTable

            ' Runs a two-stage query. The inner query O1 filters active offices and reduces them
            ' to one CorCod per (OBsCod, OBsPslNum) pair. The outer join then fetches the display
            ' columns from the T021Office rows carrying that pair and CorCod.
            Dim returnTable As New DataTable
            Dim Query As PreparedQuery = Nothing
            Dim sql As New Text.StringBuilder
            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" O.OBsNme as OfficeName          ")
            sql.AppendLine(",O.RpsTelNum as OfficeTel        ")
            sql.AppendLine(",O.OBsPslNum as OfficeZip        ")
            sql.AppendLine(",O.OBsAdr as OfficeJyusho        ")
            sql.AppendLine(",O.AllPfcCod as AllPfcCod        ")
            sql.AppendLine(",O.CtyDivWadTwnVlgCod as CtyDivWadTwnVlgCod        ")
            sql.AppendLine(" FROM (              ")
            sql.AppendLine(" SELECT  ")
            ' MAX picks one corporation code per group. Example: two valid rows with OBsCod 123
            ' and the same postal code, with CorCod 'A' and 'B', form one group with CorCod 'B',
            ' and the join then keeps only the row or rows with 'B'.
            sql.AppendLine("  MAX(OO.CorCod) as CorCod     ")           ' '局コーポ－レーションコード
            sql.AppendLine(" ,OO.OBsCod      as OBsCod     ") ' '郵便局コード
            sql.AppendLine(" ,OO.OBsPslNum   as OBsPslNum  ") ' '郵便局郵便番号
            sql.AppendLine(" FROM T021Office AS OO         ")
            sql.AppendLine(" WHERE 1=1           ")

            '検索種別
            Select Case searchType
                ' searchType selects the column and the match style. Any other value, including
                ' Nothing, adds no condition, so every active office is listed.
                Case "0"                   '0:郵便局名
                    ' Name, phone and address searches are substring matches. searchCode goes
                    ' through ConvertSingleQuot because it is written between the quotes of a LIKE
                    ' pattern rather than built as a whole literal.
                    sql.AppendLine(" AND OO.OBsNme Like '%" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "1"                   '1:代表電話番号
                    sql.AppendLine(" AND OO.RpsTelNum Like '%" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "2"                   '2:郵便局郵便番号
                    ' The postal code search is a prefix match: '100' matches '1000001' but not
                    ' '2100000'.
                    sql.AppendLine(" AND OO.OBsPslNum Like '" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "4"                   '4:郵便局住所
                    sql.AppendLine(" AND OO.OBsAdr Like '%" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "3"                   '3:郵便局名（完全一致）
                    ' Type 3 compares the whole name for equality, so it returns only offices
                    ' named exactly searchCode.
                    sql.AppendLine(" AND OO.OBsNme = " & SqlHelper.GetSqlCharForString(searchCode))
            End Select

            ' This validity check in the inner query must match the one in the join. Otherwise the
            ' grouped CorCod could come from a row that the outer query then rejects, and that
            ' office would vanish from the list.
            If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN OO.RcdAplSttYmd AND OO.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN OO.RcdAplSttYmd AND OO.RcdAplTmtYmd ")
            End If
            '「OO.ObsCla」には局種別が"11","12","21"の場合はさらし台帳に反映
            sql.AppendLine(" AND OO.ObsCla in ('11', '12','21') ")
            '「OO.StfChgRsnCod」にはコードが”B08”・“C01”・“C02”の場合「廃止」
            sql.AppendLine(" AND OO.StfChgRsnCod not in ('B08', 'C01', 'C02') ")
            ' Rows are grouped by office code and postal code, not by name. One office code with
            ' two postal codes therefore appears twice in the list.
            sql.AppendLine(" GROUP BY OO.OBsCod,OO.OBsPslNum) as O1 ")
            ' The join repeats the date, type and abolition filters on O, because O1 carries only
            ' the key and CorCod. If several O rows share that key and are all valid today, each
            ' of them is returned.
            sql.AppendLine(" INNER JOIN T021Office as O ON( ")
            sql.AppendLine(" O1.CorCod = O.CorCod ")         ' '局コーポ－レーションコード
            sql.AppendLine(" AND O1.OBsCod = O.OBsCod ") ' '郵便局コ－ド
            sql.AppendLine(" AND O1.OBsPslNum = O.OBsPslNum ") ' '郵便局郵便番号
            If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
            End If
            '「O.ObsCla」には局種別が"11","12","21"の場合はさらし台帳に反映
            sql.AppendLine(" AND O.ObsCla in ('11', '12','21') ")
            '「O.StfChgRsnCod」にはコードが”B08”・“C01”・“C02”の場合「廃止」
            sql.AppendLine(" AND O.StfChgRsnCod not in ('B08', 'C01', 'C02') ")
            sql.AppendLine(" ) ")
            sql.AppendLine(" WHERE 1=1           ")
            '郵便局種別が「21:五種混合分室」かつ郵便局あるいは機能するものを検索対象とする
            sql.AppendLine(" AND (O.ObsCla <> '21' OR (O.ObsCla = '21' AND (O.OBsNme Like '%郵便局' or O.OBsNme Like '%分室')))  ")
            ' Any name containing 廃止 anywhere is excluded, in addition to the StfChgRsnCod
            ' exclusions above.
            sql.AppendLine(" AND NOT (O.OBsNme Like '%廃止%')  ")

            '検索種別
            Select Case searchType
                ' The same search condition is applied again to O, since the join guarantees only
                ' the key and CorCod, not the value of the searched column.
                Case "0"                   '0:郵便局名
                    sql.AppendLine(" AND O.OBsNme Like '%" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "1"                   '1:代表電話番号
                    sql.AppendLine(" AND O.RpsTelNum Like '%" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "2"                   '2:郵便局郵便番号
                    sql.AppendLine(" AND O.OBsPslNum Like '" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "4"                   '4:郵便局住所
                    sql.AppendLine(" AND O.OBsAdr Like '%" & SqlHelper.ConvertSingleQuot(searchCode) & "%' ")
                Case "3"                   '3:郵便局名（完全一致）
                    sql.AppendLine(" AND O.OBsNme = " & SqlHelper.GetSqlCharForString(searchCode))
            End Select

            ' Rows are sorted by office name, then representative phone, then postal code.
            sql.AppendLine(" ORDER BY           ")
            '郵便局名①郵便番号の小さい順 ②電話番号の小さい順
            sql.AppendLine(" O.OBsNme           ")       '郵便局名
            sql.AppendLine(",O.RpsTelNum        ")       '代表電話番号
            sql.AppendLine(",O.OBsPslNum        ")       '郵便局郵便番号

            ' Errors propagate to the caller, and the query is disposed in Finally whether Fill
            ' succeeded or not.
            Try
                Query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                Query.Fill(returnTable)

                Return returnTable
            Catch ex As Exception
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' 局名が一致した場合、局をT021Officeから取得
        ''' </summary>
        ''' <param name="shitenName">局名</param>
        ''' <returns>該当する局データ集合</returns>
        Public Shared Function GetOfficeData(ByVal shitenName As String, ByVal postalCode As String, ByVal address As String) As DataTable

            ' Inputs are trimmed before the emptiness checks below, so a value of only spaces
            ' counts as empty and adds no filter. Nothing stays Nothing and is also skipped.
            If shitenName IsNot Nothing Then
                shitenName = shitenName.Trim
            End If
            If postalCode IsNot Nothing Then
                postalCode = postalCode.Trim
            End If
            If address IsNot Nothing Then
                address = address.Trim
            End If

            Dim returnTable As New DataTable
            Dim Query As PreparedQuery = Nothing
            Dim sql As New Text.StringBuilder
            sql.AppendLine("SELECT")
            sql.AppendLine("  O.OBsNme as OfficeName")
            sql.AppendLine(", O.RpsTelNum as OfficeTel")
            sql.AppendLine(", O.OBsPslNum as OfficeZip")
            ' OfficeJyusho here is not the stored OBsAdr. It is the prefecture name and city name
            ' from T021AddressKajo, each right-trimmed and joined with +.
            sql.AppendLine(", RTrim(K.AllPfcNme) + RTrim(K.CtyDivWadTwnVlgNme) as OfficeJyusho")
            sql.AppendLine(" FROM ")
            sql.AppendLine("  T021Office AS O")
            sql.AppendLine(", (SELECT ")
            ' Performs the same reduction as GetOfficeList: one maximum CorCod per (OBsCod,
            ' OBsPslNum) among rows valid today that pass the name, postal code and type filters.
            sql.AppendLine("   MAX(CorCod) as CorCod, OBsCod as OBsCod, OBsPslNum as OBsPslNum ")
            sql.AppendLine("   FROM T021Office ")
            sql.AppendLine("   WHERE 1=1 ")
            If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                sql.AppendLine("   AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            Else
                sql.AppendLine("   AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            End If

            ' Every filter is optional. With all three arguments empty, the query returns every
            ' active office that has a matching city-level address row.
            If Not String.IsNullOrEmpty(shitenName) Then
                sql.AppendLine("   AND OBsNme = " & SqlHelper.GetSqlCharForString(shitenName))
            End If
            If Not String.IsNullOrEmpty(postalCode) Then
                sql.AppendLine("   AND OBsPslNum = " & SqlHelper.GetSqlCharForString(postalCode))
            End If
            '「OO.ObsCla」には局種別が"11","12","21"の場合はさらし台帳に反映
            sql.AppendLine("   AND ObsCla in ('11', '12','21') ")
            '「OO.StfChgRsnCod」にはコードが”B08”・“C01”・“C02”の場合「廃止」
            sql.AppendLine("   AND StfChgRsnCod not in ('B08', 'C01', 'C02') ")
            '郵便局種別が「21:五種混合分室」かつ郵便局あるいは機能するものを検索対象とする
            sql.AppendLine("   AND (ObsCla <> '21' OR (ObsCla = '21' AND (OBsNme Like '%郵便局' or OBsNme Like '%分室')))  ")
            sql.AppendLine("   AND NOT (OBsNme Like '%廃止%')  ")

            sql.AppendLine("   GROUP BY OBsCod, OBsPslNum")
            sql.AppendLine("  ) AS O1 ")
            ' Uses comma joins, with the join conditions in WHERE. An office without a
            ' T021AddressKajo row for its prefecture and city codes that is valid today drops out
            ' of the result.
            sql.AppendLine(", T021AddressKajo AS K")
            sql.AppendLine(" WHERE ")

            sql.AppendLine(" O1.CorCod = O.CorCod")
            sql.AppendLine(" AND O1.OBsCod = O.OBsCod")
            sql.AppendLine(" AND O1.OBsPslNum = O.OBsPslNum")

            sql.AppendLine(" AND K.AllPfcCod = O.AllPfcCod")
            sql.AppendLine(" AND K.CtyDivWadTwnVlgCod = O.CtyDivWadTwnVlgCod")
            '住所仮名テーブルには大字・小字の概念がないので000に
            sql.AppendLine(" AND K.BigAzaPprNamCodKjo = '000'")
            sql.AppendLine(" AND K.AzaChoumeCodKjo = '000'")
            ' Both O and K must be valid on the database's current date.
            If SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN K.RcdAplSttYmd AND K.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN K.RcdAplSttYmd AND K.RcdAplTmtYmd ")
            End If
            ' The name and postal code filters are repeated on O because O1 is grouped only by
            ' key. Without them, another row sharing the key and CorCod but with a different name
            ' could be joined in.
            If Not String.IsNullOrEmpty(shitenName) Then
                sql.AppendLine(" AND O.OBsNme = " & SqlHelper.GetSqlCharForString(shitenName))
            End If
            If Not String.IsNullOrEmpty(postalCode) Then
                sql.AppendLine(" AND O.OBsPslNum = " & SqlHelper.GetSqlCharForString(postalCode))
            End If
            ' The address must equal the trimmed prefecture name followed directly by the trimmed
            ' city name. Example: prefecture 'P  ' and city 'C ' give 'PC', so neither 'P C' nor a
            ' longer street address will match.
            If Not String.IsNullOrEmpty(address) Then
                sql.AppendLine(" AND RTrim(K.AllPfcNme) + RTrim(K.CtyDivWadTwnVlgNme) = " & SqlHelper.GetSqlCharForString(address))
            End If

            '「O.ObsCla」には局種別が"11","12","21"の場合はさらし台帳に反映
            sql.AppendLine(" AND O.ObsCla in ('11', '12','21') ")
            '「O.StfChgRsnCod」にはコードが”B08”・“C01”・“C02”の場合「廃止」
            sql.AppendLine(" AND O.StfChgRsnCod not in ('B08', 'C01', 'C02') ")
            '郵便局種別が「21:五種混合分室」かつ郵便局あるいは機能するものを検索対象とする
            sql.AppendLine(" AND (O.ObsCla <> '21' OR (O.ObsCla = '21' AND (O.OBsNme Like '%郵便局' or O.OBsNme Like '%分室')))  ")
            sql.AppendLine(" AND NOT (O.OBsNme Like '%廃止%')  ")

            ' Rows are sorted by office name, representative phone, then postal code, the same
            ' order as GetOfficeList.
            sql.AppendLine(" ORDER BY ")
            '郵便局名①郵便番号の小さい順
            sql.AppendLine("  O.OBsNme")
            sql.AppendLine(", O.RpsTelNum")
            sql.AppendLine(", O.OBsPslNum")


            ' Errors are rethrown, and the query is disposed in Finally, as in the other Shared
            ' lookups.
            Try
                Query = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                Query.Fill(returnTable)

                Return returnTable
            Catch ex As Exception
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' ログインユーザの郵便番号を取得する
        ''' </summary>
        ''' <returns>取得した郵便番号</returns>
        Public Shared Function SelectUserPostalCode() As DataTable

            ' Supplies the member ID, PC ID and login user from SystemContext and delegates. The
            ' chain ends in the four-argument overload, which builds the SQL with the date.
            SelectUserPostalCode = T021Office.SelectUserPostalCode(SystemContext.ComMemberID, SystemContext.ComPcID, SystemContext.LoginUserID)

        End Function

        ''' <summary>
        ''' ユーザ郵便局情報テーブルから郵便局情報を取得する
        ''' </summary>
        ''' <param name="comMemberID">随時発送機のコンピュータメンバー管理ID</param>
        ''' <param name="comPCID">1PC管理ID</param>
        ''' <param name="LoginUserID">ログインユーザ</param>
        Public Shared Function SelectUserPostalCode(ByVal comMemberID As String, ByVal comPCID As String, ByVal LoginUserID As String) As DataTable
            ' Takes the date from SqlHelper.GetNowDate and formats it as yyyyMMdd, the eight-digit
            ' form that the validity columns are compared against.
            Dim sysTime As Date = SqlHelper.GetNowDate()
            SelectUserPostalCode = T021Office.SelectUserPostalCode(comMemberID, comPCID, LoginUserID, sysTime.ToString("yyyyMMdd"))
        End Function

        ''' <summary>
        ''' ユーザ郵便局情報テーブルから郵便局情報を取得する
        ''' </summary>
        ''' <param name="comMemberID">随時発送機のコンピュータメンバー管理ID</param>
        ''' <param name="comPCID">1PC管理ID</param>
        ''' <param name="LoginUserID">ログインユーザ</param>
        Public Shared Function SelectUserPostalCode(ByVal comMemberID As String, ByVal comPCID As String, _
                                                    ByVal LoginUserID As String, ByVal curdate As String) As DataTable
            ' Errors are logged through WriteErrLog.i instead of thrown. Fill writes straight into
            ' dt, unlike GetT021OfficeDataByName, so after an error dt is returned as Fill left
            ' it.
            Dim dt As New DataTable
            Dim sql As String = SelectUserPostalCodeSql(comMemberID, comPCID, LoginUserID, curdate)

            Using Query As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql)
                Try
                    Query.Fill(dt)
                Catch ex As Exception                                                               '抽出なし
                    Call WriteErrLog.i(ex)
                Finally
                    Query.Close()
                End Try
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' ユーザ郵便局情報テーブルから郵便局情報取得用SQL作成
        ''' </summary>
        ''' <param name="comMemberID">随時発送機のコンピュータメンバー管理ID</param>
        ''' <param name="comPCID">1PC管理ID</param>
        ''' <param name="LoginUserID">ログインユーザ</param>
        Private Shared Function SelectUserPostalCodeSql(ByVal comMemberID As String, ByVal comPCID As String, _
                                                        ByVal LoginUserID As String, ByVal curdate As String) As String
            ' Resolves the login user's office. T070MemberLinDic rows for this member, PC and user
            ' lead through T070MemberFarDic to the office code pair, and T021Office supplies that
            ' office's postal code and name.
            Dim SQL As New System.Text.StringBuilder
            SQL.Append("select")
            SQL.Append("  office.OBsPslNum as postalcode")                      ' 郵便局郵便番号
            SQL.Append(" ,office.OBsNme as sashidasiten")                      ' 郵便局名称
            SQL.Append(" from ")
            ' The parentheses around the first join are there for Access, which requires nested
            ' parentheses when a FROM clause has more than one JOIN. SQL Server also accepts them.
            SQL.Append("(")
            SQL.Append("T021Office as office")
            '随時発送機起動時の初期設定情報取得
            SQL.Append(" inner join T070MemberFarDic as mfd on (")
            SQL.Append(" office.CorCod = mfd.shop_cop_cd")        ' '局コーポレーションコード
            SQL.Append(" and office.OBsCod = mfd.shop_cd")    ' '郵便局コード
            SQL.Append(")")
            '随時発送機固有端末情報テーブル
            SQL.Append(") inner join T070MemberLinDic as mld on (")
            ' mld and mfd are matched on member, PC and far_mot_cd, so a user is linked only to
            ' setting rows for the same terminal and the same code.
            SQL.Append(" mld.com_member_id = mfd.com_member_id")
            SQL.Append(" and mld.com_pc_id = mfd.com_pc_id")
            SQL.Append(" and mld.far_mot_cd = mfd.far_mot_cd")
            SQL.Append(")")
            SQL.Append(" where ")
            SQL.Append(" mld.com_member_id = " & SqlHelper.GetSqlCharForString(comMemberID))
            SQL.Append(" and mld.com_pc_id = " & SqlHelper.GetSqlCharForString(comPCID))
            SQL.Append(" and mld.login_user_id = " & SqlHelper.GetSqlCharForString(LoginUserID))
            ' curdate must fall inside the validity window of each of the three tables, with
            ' NvlFunction fallbacks for the bounds. If any one table has no row valid on that day,
            ' the result is empty.
            SQL.Append(" and " & SqlHelper.GetSqlCharForString(curdate) & " between " & SqlHelper.NvlFunction("office.RcdAplSttYmd", "'19900101'") & " and " & SqlHelper.NvlFunction("office.RcdAplTmtYmd", "'99991231'"))
            SQL.Append(" and " & curdate & " between " & SqlHelper.NvlFunction("mfd.apl_stt_ymd", "19900101") & " and " & SqlHelper.NvlFunction("mfd.apl_tmt_ymd", "99991231"))
            SQL.Append(" and " & curdate & " between " & SqlHelper.NvlFunction("mld.apl_stt_ymd", "19900101") & " and " & SqlHelper.NvlFunction("mld.apl_tmt_ymd", "99991231"))

            Return SQL.ToString()
        End Function

    End Class
End Namespace

' Reads the T070ConvrnPslClaCgoPdt conversion table, restricting every query to records whose
' RcdAplSttYmd–RcdAplTmtYmd range contains today's date in yyyyMMdd form. The parameterless
' FindByPrimaryKey returns all such records. The fifteen-key overloads return one record for a
' full set of classification codes, and GetYubinBunruiCD maps a tracking number to a
' yuubin_bunrui_cd through T040MTrcNoRangeSymCpy. GetMatomeKamotsuShoCd lists the
' label_print_shohin_cd values whose daibiki_matome_kbn is '2'. When a single-record lookup finds
' nothing, it logs an ApplicationException carrying the SQL text through WriteErrLog.i instead of
' throwing. Each query runs on the shared DataAccess instance and is closed in Finally before
' Using disposes it.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports System.Text

Namespace Entity
    Public Class T070ConvrnPslClaCgoPdt
        ''' <summary>
        ''' 郵便商品変換マスタから適用期間内のレコードを取得する
        ''' </summary>
        ''' <returns>郵便商品変換マスタのレコード</returns>
        Public Overloads Shared Function FindByPrimaryKey() As DataTable
            ' On a normal return, result is the filled table, which has no rows when no record is
            ' valid today. An exception from Fill propagates instead.
            Dim result As DataTable = Nothing
            Dim sqlQuery As New StringBuilder
            sqlQuery.Append("select")
            sqlQuery.Append("  cnv.yubin_sbt")
            sqlQuery.Append(", cnv.horei_sbt")
            sqlQuery.Append(", cnv.motochaku_sbt")
            sqlQuery.Append(", cnv.daibiki_sbt")
            sqlQuery.Append(", cnv.kakitome_security_sbt")
            sqlQuery.Append(", cnv.yupack_oufuk_kbn")
            sqlQuery.Append(", cnv.kukoriyo_kbn")
            sqlQuery.Append(", cnv.leisure_kbn")
            sqlQuery.Append(", cnv.over_25kg_kbn")
            sqlQuery.Append(", cnv.haitatsu_zon_shiteiyubin_sbt")
            sqlQuery.Append(", cnv.haitatsushitei_sbt")
            sqlQuery.Append(", cnv.haitatsushitei_yobi_sbt")
            sqlQuery.Append(", cnv.jigyoshoshishobako_kbn")
            sqlQuery.Append(", cnv.daibiki_matome_kbn")
            sqlQuery.Append(", cnv.yumail_spsiyo_kbn")
            sqlQuery.Append(", cnv.tsuiseki_no_shikibetsu_cd")
            sqlQuery.Append(", cnv.no_shohin_cd")
            ' yuubin_bunrui_cd is right-trimmed in SQL and keeps its column name through the
            ' alias, so callers read it without trailing padding. The same expression is used in
            ' the keyed lookup below.
            sqlQuery.Append(", rtrim(cnv.yuubin_bunrui_cd) as yuubin_bunrui_cd")
            sqlQuery.Append(", cnv.label_print_shohin_cd")
            sqlQuery.Append(", cnv.kamotsu_shohin_cd")
            sqlQuery.Append(", cnv.tyui_cd")
            sqlQuery.Append(", cnv.yubin_sbt_cd")
            sqlQuery.Append(", cnv.tokusyu_tori_cd")
            sqlQuery.Append(", cnv.RcdAplSttYmd")
            sqlQuery.Append(", cnv.RcdAplTmtYmd")
            sqlQuery.Append(", cnv.toroku_ymd")
            sqlQuery.Append(", cnv.koshin_ymd")
            sqlQuery.Append(", cnv.koshin_login_group_id")
            sqlQuery.Append(" from ")
            sqlQuery.Append("T070ConvrnPslClaCgoPdt cnv")
            sqlQuery.Append(" where 1=1 ")
            ' Today's date, formatted as the eight-digit number yyyyMMdd, is tested against the
            ' RcdAplSttYmd–RcdAplTmtYmd range built by ConvertSqlBetween. This keeps out records
            ' not yet applicable or already expired. The same test is repeated in every query of
            ' this class.
            sqlQuery.Append(" and " & SqlHelper.GetSqlCharForNumber(DateTime.Now.ToString("yyyyMMdd")) & " " & _
                            SqlHelper.ConvertSqlBetween("cnv.RcdAplSttYmd", "cnv.RcdAplTmtYmd"))

            Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sqlQuery.ToString)

                Try
                    'クエリを実行し、結果を取得する
                    Dim dt As New DataTable
                    query.Fill(dt)
                    result = dt
                Finally
                    ' Close runs even when Fill throws; the Using block then disposes the query.
                    query.Close()
                End Try
            End Using

            Return result
        End Function

        ''' <summary>
        ''' プライマリキーが一致する郵便商品変換マスタから郵便分類コードを取得する
        ''' </summary>
        ''' <param name="yubin_sbt"></param>
        ''' <param name="horei_sbt"></param>
        ''' <param name="motochaku_sbt"></param>
        ''' <param name="daibiki_sbt"></param>
        ''' <param name="kakitome_security_sbt"></param>
        ''' <param name="yupack_oufuk_kbn"></param>
        ''' <param name="kukoriyo_kbn"></param>
        ''' <param name="leisure_kbn"></param>
        ''' <param name="over_25kg_kbn"></param>
        ''' <param name="haitatsu_zon_shiteiyubin_sbt"></param>
        ''' <param name="haitatsushitei_sbt"></param>
        ''' <param name="haitatsushitei_yobi_sbt"></param>
        ''' <param name="jigyoshoshishobako_kbn"></param>
        ''' <param name="daibiki_matome_kbn"></param>
        ''' <param name="yumail_spsiyo_kbn"></param>
        ''' <returns>郵便商品変換マスタのレコード、見つけたなければ、Nothingを返す</returns>
        Public Overloads Shared Function FindByPrimaryKey( _
                    ByVal yubin_sbt As String, _
                    ByVal horei_sbt As String, _
                    ByVal motochaku_sbt As String, _
                    ByVal daibiki_sbt As String, _
                    ByVal kakitome_security_sbt As String, _
                    ByVal yupack_oufuk_kbn As String, _
                    ByVal kukoriyo_kbn As String, _
                    ByVal leisure_kbn As String, _
                    ByVal over_25kg_kbn As String, _
                    ByVal haitatsu_zon_shiteiyubin_sbt As String, _
                    ByVal haitatsushitei_sbt As String, _
                    ByVal haitatsushitei_yobi_sbt As String, _
                    ByVal jigyoshoshishobako_kbn As String, _
                    ByVal daibiki_matome_kbn As String, _
                    ByVal yumail_spsiyo_kbn As String _
                    ) As DataRow

            ' Delegates with yumail_matome_flg set to False, so records whose
            ' label_print_shohin_cd is '00201' can never be returned through this overload.
            Return FindByPrimaryKey(yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, _
                                    yupack_oufuk_kbn, kukoriyo_kbn, leisure_kbn, over_25kg_kbn, _
                                    haitatsu_zon_shiteiyubin_sbt, haitatsushitei_sbt, haitatsushitei_yobi_sbt, _
                                    jigyoshoshishobako_kbn, daibiki_matome_kbn, yumail_spsiyo_kbn, False)
        End Function

        ''' <summary>
        ''' プライマリキーが一致する郵便商品変換マスタから郵便分類コードを取得する
        ''' </summary>
        ''' <param name="yubin_sbt"></param>
        ''' <param name="horei_sbt"></param>
        ''' <param name="motochaku_sbt"></param>
        ''' <param name="daibiki_sbt"></param>
        ''' <param name="kakitome_security_sbt"></param>
        ''' <param name="yupack_oufuk_kbn"></param>
        ''' <param name="kukoriyo_kbn"></param>
        ''' <param name="leisure_kbn"></param>
        ''' <param name="over_25kg_kbn"></param>
        ''' <param name="haitatsu_zon_shiteiyubin_sbt"></param>
        ''' <param name="haitatsushitei_sbt"></param>
        ''' <param name="haitatsushitei_yobi_sbt"></param>
        ''' <param name="jigyoshoshishobako_kbn"></param>
        ''' <param name="daibiki_matome_kbn"></param>
        ''' <param name="yumail_spsiyo_kbn"></param>
        ''' <returns>郵便商品変換マスタのレコード、見つけたなければ、Nothingを返す</returns>
        Public Overloads Shared Function FindByPrimaryKey( _
                    ByVal yubin_sbt As String, _
                    ByVal horei_sbt As String, _
                    ByVal motochaku_sbt As String, _
                    ByVal daibiki_sbt As String, _
                    ByVal kakitome_security_sbt As String, _
                    ByVal yupack_oufuk_kbn As String, _
                    ByVal kukoriyo_kbn As String, _
                    ByVal leisure_kbn As String, _
                    ByVal over_25kg_kbn As String, _
                    ByVal haitatsu_zon_shiteiyubin_sbt As String, _
                    ByVal haitatsushitei_sbt As String, _
                    ByVal haitatsushitei_yobi_sbt As String, _
                    ByVal jigyoshoshishobako_kbn As String, _
                    ByVal daibiki_matome_kbn As String, _
                    ByVal yumail_spsiyo_kbn As String, _
                    ByVal yumail_matome_flg As Boolean _
                    ) As DataRow

            Dim result As DataRow = Nothing
            ' leisure_kbn must not be Nothing, because Trim is called on it. A blank or all-space
            ' value is searched as '0'; for example, '  ' becomes '0'. The other fourteen keys are
            ' used exactly as passed.
            If leisure_kbn.Trim = "" Then
                leisure_kbn = "0"
            End If

            Dim sqlQuery As New StringBuilder
            sqlQuery.Append("select")
            sqlQuery.Append("  cnv.yubin_sbt")
            sqlQuery.Append(", cnv.horei_sbt")
            sqlQuery.Append(", cnv.motochaku_sbt")
            sqlQuery.Append(", cnv.daibiki_sbt")
            sqlQuery.Append(", cnv.kakitome_security_sbt")
            sqlQuery.Append(", cnv.yupack_oufuk_kbn")
            sqlQuery.Append(", cnv.kukoriyo_kbn")
            sqlQuery.Append(", cnv.leisure_kbn")
            sqlQuery.Append(", cnv.over_25kg_kbn")
            sqlQuery.Append(", cnv.haitatsu_zon_shiteiyubin_sbt")
            sqlQuery.Append(", cnv.haitatsushitei_sbt")
            sqlQuery.Append(", cnv.haitatsushitei_yobi_sbt")
            sqlQuery.Append(", cnv.jigyoshoshishobako_kbn")
            sqlQuery.Append(", cnv.daibiki_matome_kbn")
            sqlQuery.Append(", cnv.yumail_spsiyo_kbn")
            sqlQuery.Append(", cnv.tsuiseki_no_shikibetsu_cd")
            sqlQuery.Append(", cnv.no_shohin_cd")
            sqlQuery.Append(", rtrim(cnv.yuubin_bunrui_cd) as yuubin_bunrui_cd")
            sqlQuery.Append(", cnv.label_print_shohin_cd")
            sqlQuery.Append(", cnv.kamotsu_shohin_cd")
            sqlQuery.Append(", cnv.tyui_cd")
            sqlQuery.Append(", cnv.yubin_sbt_cd")
            sqlQuery.Append(", cnv.tokusyu_tori_cd")
            sqlQuery.Append(", cnv.RcdAplSttYmd")
            sqlQuery.Append(", cnv.RcdAplTmtYmd")
            sqlQuery.Append(", cnv.toroku_ymd")
            sqlQuery.Append(", cnv.koshin_ymd")
            sqlQuery.Append(", cnv.koshin_login_group_id")
            sqlQuery.Append(" from ")
            sqlQuery.Append("T070ConvrnPslClaCgoPdt cnv")
            sqlQuery.Append(" where ")
            ' All fifteen keys must match at once. Each value rendered by GetSqlCharForString is
            ' trimmed before it is appended.
            sqlQuery.Append(" cnv.yubin_sbt = " & SqlHelper.GetSqlCharForString(yubin_sbt).Trim())
            sqlQuery.Append(" and cnv.horei_sbt = " & SqlHelper.GetSqlCharForString(horei_sbt).Trim())
            sqlQuery.Append(" and cnv.motochaku_sbt = " & SqlHelper.GetSqlCharForString(motochaku_sbt).Trim())
            sqlQuery.Append(" and cnv.daibiki_sbt = " & SqlHelper.GetSqlCharForString(daibiki_sbt).Trim())
            sqlQuery.Append(" and cnv.kakitome_security_sbt = " & SqlHelper.GetSqlCharForString(kakitome_security_sbt).Trim())
            sqlQuery.Append(" and cnv.yupack_oufuk_kbn = " & SqlHelper.GetSqlCharForString(yupack_oufuk_kbn).Trim())
            sqlQuery.Append(" and cnv.kukoriyo_kbn = " & SqlHelper.GetSqlCharForString(kukoriyo_kbn).Trim())
            sqlQuery.Append(" and cnv.leisure_kbn = " & SqlHelper.GetSqlCharForString(leisure_kbn).Trim())
            sqlQuery.Append(" and cnv.over_25kg_kbn = " & SqlHelper.GetSqlCharForString(over_25kg_kbn).Trim())
            sqlQuery.Append(" and cnv.haitatsu_zon_shiteiyubin_sbt = " & SqlHelper.GetSqlCharForString(haitatsu_zon_shiteiyubin_sbt).Trim())
            sqlQuery.Append(" and cnv.haitatsushitei_sbt = " & SqlHelper.GetSqlCharForString(haitatsushitei_sbt).Trim())
            sqlQuery.Append(" and cnv.haitatsushitei_yobi_sbt = " & SqlHelper.GetSqlCharForString(haitatsushitei_yobi_sbt).Trim())
            sqlQuery.Append(" and cnv.jigyoshoshishobako_kbn = " & SqlHelper.GetSqlCharForString(jigyoshoshishobako_kbn).Trim())
            sqlQuery.Append(" and cnv.daibiki_matome_kbn = " & SqlHelper.GetSqlCharForString(daibiki_matome_kbn).Trim())
            sqlQuery.Append(" and cnv.yumail_spsiyo_kbn = " & SqlHelper.GetSqlCharForString(yumail_spsiyo_kbn).Trim())
            sqlQuery.Append(" and " & SqlHelper.GetSqlCharForNumber(DateTime.Now.ToString("yyyyMMdd")) & " " & _
                            SqlHelper.ConvertSqlBetween("cnv.RcdAplSttYmd", "cnv.RcdAplTmtYmd"))
            ' The flag splits an otherwise identical lookup. True keeps only label_print_shohin_cd
            ' '00201' and False keeps every other value, so the same fifteen keys can yield a
            ' different record for each setting.
            If yumail_matome_flg Then
                sqlQuery.Append(" and cnv.label_print_shohin_cd = '00201'")
            Else
                sqlQuery.Append(" and cnv.label_print_shohin_cd <> '00201'")
            End If
            Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sqlQuery.ToString)
                Try
                    'クエリを実行し、一行を取得する
                    result = query.GetFirstRow()
                    ' When nothing matches, the full SQL is logged and Nothing is returned, so
                    ' callers must check the result. If several records match, only the row
                    ' GetFirstRow yields is returned.
                    If (result Is Nothing) Then
                        WriteErrLog.i(New ApplicationException( _
                                        "貨物商品変換マスタ取得エラー＜T070ConvrnPslClaCgoPdt.FindByPrimaryKey()＞:" & _
                                        sqlQuery.ToString), False)
                    End If
                Finally
                    query.Close()
                End Try
            End Using
            Return result
        End Function

        ''' <summary>
        ''' 郵便分類コードを取得する
        ''' </summary>
        ''' <param name="TsuisekiNo">追跡No</param>
        ''' <param name="yuubinBunruiCode">郵便分類コード</param>
        ''' <returns>変換した文字</returns>
        ''' <remarks></remarks>
        Public Shared Function GetYubinBunruiCD( _
            ByVal TsuisekiNo As String, _
            ByVal yuubinBunruiCode As String) As String

            Dim result As String = String.Empty

            ' If the lookup on TsuisekiNo returns an empty table, the method ends with
            ' String.Empty and this table is never queried.
            Dim dt As DataTable = T040MTrcNoRangeSymCpy.FindByPrimaryKey(TsuisekiNo)

            If dt.Rows.Count <= 0 Then
                Return result
            End If

            ' Only the first row's TrcNumIdentyCod and NumPdtCod are read. They become the
            ' tsuiseki_no_shikibetsu_cd and no_shohin_cd keys of the query below.
            Dim TsuisekiNoCd As String = DBHelper.GetString(dt.Rows(0)("TrcNumIdentyCod"))
            Dim productNo As String = DBHelper.GetString(dt.Rows(0)("NumPdtCod"))

            Dim sbSqlQuery As New StringBuilder
            ' When the identifier is '2' and the product is '42' (both compared after trimming),
            ' tracking numbers starting with 148, 348 or 448 are looked up as product '41'. For
            ' example, '348…' queries no_shohin_cd '41', while '248…' keeps '42'. Left returns the
            ' whole string when it is shorter than three characters, so such numbers never match
            ' the prefixes.
            If TsuisekiNoCd.Trim = "2" And productNo.Trim = "42" Then
                Dim numSearchKey As String = Left(TsuisekiNo, 3)
                If numSearchKey = "148" Or numSearchKey = "348" Or numSearchKey = "448" Then
                    productNo = "41"
                End If
            End If

            ' Only the right-trimmed yuubin_bunrui_cd of the first record valid today is used.
            sbSqlQuery.Append(" select rtrim(yuubin_bunrui_cd) as yuubin_bunrui_cd from T070ConvrnPslClaCgoPdt ")
            sbSqlQuery.Append(" where tsuiseki_no_shikibetsu_cd = " & SqlHelper.GetSqlCharForString(TsuisekiNoCd).Trim())
            sbSqlQuery.Append(" and no_shohin_cd = " & SqlHelper.GetSqlCharForString(productNo).Trim())
            sbSqlQuery.Append(" and " & SqlHelper.GetSqlCharForNumber(DateTime.Now.ToString("yyyyMMdd")) & " " & _
                        SqlHelper.ConvertSqlBetween("RcdAplSttYmd", "RcdAplTmtYmd"))

            Dim ldrGetKey As DataRow

            Using objGetKey As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sbSqlQuery.ToString)
                Try
                    'クエリを実行し、一行を取得する
                    ldrGetKey = objGetKey.GetFirstRow()
                    ' When nothing is found, the SQL is logged and result stays String.Empty, so
                    ' callers get the same value as for a tracking number unknown to
                    ' T040MTrcNoRangeSymCpy.
                    If (ldrGetKey Is Nothing) Then
                        WriteErrLog.i(New ApplicationException( _
                                        "貨物商品変換マスタ取得エラー＜T070ConvrnPslClaCgoPdt.GetYubinBunruiCD()＞:" & _
                                        sbSqlQuery.ToString), False)
                    Else
                        result = DBHelper.GetString(ldrGetKey("yuubin_bunrui_cd"))
                    End If

                Finally
                    objGetKey.Close()
                End Try
            End Using
            Return result
        End Function

        ''' <summary>
        ''' 代引まとめ区分が「2」の郵便商品変換マスタからラベル印字商品コードを取得する
        ''' </summary>
        ''' <returns>取得した結果</returns>
        Public Overloads Shared Function GetMatomeKamotsuShoCd() As DataTable
            ' On a normal return, result is the filled table, possibly with no rows.
            Dim result As DataTable = Nothing
            Dim sqlQuery As New StringBuilder
            sqlQuery.Append("select")
            sqlQuery.Append(" cnv.daibiki_matome_kbn")
            sqlQuery.Append(", cnv.label_print_shohin_cd")
            sqlQuery.Append(", cnv.RcdAplSttYmd")
            sqlQuery.Append(", cnv.RcdAplTmtYmd")
            sqlQuery.Append(" from ")
            sqlQuery.Append("T070ConvrnPslClaCgoPdt cnv")
            ' Grouping by all four selected columns makes each returned row a distinct combination
            ' of code, daibiki_matome_kbn and validity range. For example, ten records sharing one
            ' label_print_shohin_cd and one range collapse to a single row.
            sqlQuery.Append(" group by ")
            sqlQuery.Append(" cnv.label_print_shohin_cd")
            sqlQuery.Append(", cnv.daibiki_matome_kbn")
            sqlQuery.Append(", cnv.RcdAplSttYmd")
            sqlQuery.Append(", cnv.RcdAplTmtYmd")
            ' HAVING can test daibiki_matome_kbn and the date range because those columns are all
            ' grouping columns. It keeps only the groups with value '2' that are valid today.
            sqlQuery.Append(" having ")
            sqlQuery.Append(" cnv.daibiki_matome_kbn = '2'")
            sqlQuery.Append(" and " & SqlHelper.GetSqlCharForNumber(DateTime.Now.ToString("yyyyMMdd")) & " " & _
                            SqlHelper.ConvertSqlBetween("cnv.RcdAplSttYmd", "cnv.RcdAplTmtYmd"))

            Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(sqlQuery.ToString)

                Try
                    'クエリを実行し、結果を取得する
                    Dim dt As New DataTable
                    query.Fill(dt)
                    result = dt
                Finally
                    query.Close()
                End Try
            End Using

            Return result
        End Function
    End Class
End Namespace

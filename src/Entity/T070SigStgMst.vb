' Reads rows from the T070SigStgMst code table, where each method fixes or receives a SYS_CODE_ID
' and narrows further by CODE_NO or by CONSTANTnn columns. Every method builds its SELECT text in
' a StringBuilder, runs it through a PreparedQuery from DataAccess.GetInstance, and disposes that
' query in a Finally block whether the call returns or throws. Single-row lookups take
' GetFirstRow, the code list uses Fill into a new DataTable, and GetBunruiCDSQL turns the fetched
' rows into a WHERE fragment for some other query to append. All methods are Shared and keep no
' state between calls.
Imports System.Text
Imports Byd.Connection
Imports Byd.Connection.PreparedQuery
Imports System.collections
Imports System.collections.Generic
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
''' <summary>
''' Holds only Shared query methods over T070SigStgMst, so it is never instantiated and nothing is
''' shared between calls.
''' </summary>
Public Class T070SigStgMst

#Region "主キーでフィルタした行を取得"
    ''' <summary>
    ''' 主キーでフィルタした行を取得する
    ''' </summary>
    ''' <returns>対象行</returns>
    ''' <remarks></remarks>
    Public Shared Function FindByPrimaryKey(ByVal sys_code_id As String, ByVal code_no As String) As DataRow

        Dim row As DataRow = Nothing

        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        ' Declared outside the Try so the Finally block can reach it; it stays Nothing when
        ' CreatePreparedQuery itself fails, which is why the Finally tests it before disposing.
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------

        '****************************************************
        '   @機能      : 主キーでフィルタした行を取得する
        '
        '   @機能説明  :
        '
        '   @パラメータ: sys_code_id - 
        '                code_no - 
        '
        '<-- Callee   : 
        '                / Callers - 
        '
        '   @戻り値    : 対象行
        '
        '   @備考      : 
        '****************************************************
        tsSQL.AppendLine(" SELECT              ")
        tsSQL.AppendLine(" *                   ")
        tsSQL.AppendLine(" FROM                ")
        tsSQL.AppendLine(" T070SigStgMst       ")
        ' The constant true condition lets every later filter start with AND, so conditions can be
        ' added or removed without reworking the first one.
        tsSQL.AppendLine(" WHERE 1 = 1         ")

        '主キー' 
        tsSQL.AppendLine(" AND SYS_CODE_ID = " & SqlHelper.GetSqlCharForString(sys_code_id))
        ' SYS_CODE_ID and CODE_NO together identify the row; InsertDefaultData calls this with
        ' ("63", "1") and reads CONSTANT01 from the result.
        tsSQL.AppendLine(" AND CODE_NO = " & SqlHelper.GetSqlCharForString(code_no))


        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            ' Returns only the first matching row; callers in this document test the result for
            ' Nothing before reading columns.
            row = rPreparedQuery.GetFirstRow()
            Return row

        Catch ex As Exception
            ' Rethrows to the caller; the Finally block below still runs, so the query object is
            ' disposed on the error path too.
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "System_code_idに基づいたCode_noの一覧"
    ''' <summary>
    ''' System_code_idに基づいたCode_noの一覧
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetCodeList(ByVal syscode As String) As DataTable

        ' Created before the Try so Fill has a target; when no row has this SYS_CODE_ID the caller
        ' gets an empty table rather than Nothing.
        Dim dt As New DataTable

        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------

        '****************************************************
        '   @機能      : System_code_idに基づいたCode_noの一覧を取得する
        '
        '   @機能説明  :
        '
        '   @パラメータ: syscode -SystemCodeId
        '
        '<-- Callee   :
        '                / Callers - 
        '
        '   @戻り値    :
        '
        '   @備考      : 
        '****************************************************
        tsSQL.AppendLine(" SELECT              ")
        tsSQL.AppendLine(" *                   ")
        tsSQL.AppendLine(" FROM                ")
        tsSQL.AppendLine(" T070SigStgMst       ")
        tsSQL.AppendLine(" WHERE 1 = 1         ")

        tsSQL.AppendLine(" AND SYS_CODE_ID = " & SqlHelper.GetSqlCharForString(syscode))
        ' Sorting here means callers receive the codes in CODE_NO order without sorting the table
        ' themselves.
        tsSQL.AppendLine(" ORDER BY CODE_NO    ")
        '---------------------------------------------------------------
        'クエリ実行
        '---------------------------------------------------------------
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            rPreparedQuery.Fill(dt)
            Return dt

        Catch ex As Exception
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "代表金額が設定される所の金額の範囲に入るデータを取得する(内国品国際用)"
    ''' <summary>
    ''' 代表金額が設定される所の金額の範囲に入るデータを取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetShinainshizei_kingaku(ByVal daibiki_shinakazei_kingaku As Decimal) As DataRow

        Dim row As DataRow = Nothing

        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------

        '****************************************************
        '   @機能      : 代表金額が設定される所の金額の範囲に入るデータを取得する
        '
        '   @機能説明  :
        '
        '   @パラメータ: daibiki_shinakazei_kingaku - 代表品名課税金額
        '
        '<-- Callee   :
        '
        '                / Callers -
        '
        '   @戻り値    :
        '
        '   @備考      :
        '****************************************************
        tsSQL.AppendLine(" SELECT              ")
        tsSQL.AppendLine(" *                   ")
        tsSQL.AppendLine(" FROM                ")
        tsSQL.AppendLine(" T070SigStgMst       ")
        tsSQL.AppendLine(" WHERE 1 = 1         ")

        ' The SYS_CODE_ID is fixed at "13", so this lookup only ever sees rows of that code group.
        tsSQL.AppendLine(" AND SYS_CODE_ID = " & SqlHelper.GetSqlCharForString("13"))
        ' Puts the amount on the left of the range condition that ConvertSqlBetween builds over
        ' CONSTANT02 and CONSTANT03, so a row matches when the amount falls inside that row's own
        ' range.
        tsSQL.AppendLine(" AND " & SqlHelper.GetSqlCharForNumber(daibiki_shinakazei_kingaku) _
                              & " " & SqlHelper.ConvertSqlBetween("CONSTANT02", "CONSTANT03"))
        ' Today's date from GetNowDate is formatted as eight digits year-month-day and tested
        ' against CONSTANT09 and CONSTANT10, so only rows in effect today match; that digit order
        ' makes numeric order the same as calendar order.
        tsSQL.AppendLine(" AND " & SqlHelper.GetSqlCharForNumber(SqlHelper.GetNowDate().ToString("yyyyMMdd")) _
                         & " " & SqlHelper.ConvertSqlBetween("CONSTANT09", "CONSTANT10"))

        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            ' When more than one row meets every condition, only the first returned is used, and
            ' the SQL has no ORDER BY to decide which one that is.
            row = rPreparedQuery.GetFirstRow()
            Return row

        Catch ex As Exception
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "保険金額が設定される所の金額の範囲に入るデータを取得する(内国品国際用)"
    ''' <summary>
    ''' 保険金額が設定される所の金額の範囲に入るデータを取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetShinasokin_amn(ByVal daibiki_shinasokin_amn As Decimal, _
                                             ByVal daibiki_sokin_kbn As String) As DataRow

        Dim row As DataRow = Nothing

        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------

        '****************************************************
        '   @機能      : 保険金額が設定される所の金額の範囲に入るデータを取得する
        '
        '   @機能説明  :
        '
        '   @パラメータ: daibiki_shinasokin_amn - 代表品名保険金額
        '                daibiki_sokin_kbn - 代表品名速達機区分
        '
        '<-- Callee   :
        '
        '                / Callers -
        '
        '   @戻り値    :
        '
        '   @備考      :
        '****************************************************
        tsSQL.AppendLine(" SELECT              ")
        tsSQL.AppendLine(" *                   ")
        tsSQL.AppendLine(" FROM                ")
        tsSQL.AppendLine(" T070SigStgMst       ")
        tsSQL.AppendLine(" WHERE 1 = 1         ")

        ' Same shape as GetShinainshizei_kingaku but over SYS_CODE_ID "14", with one added
        ' equality test on CONSTANT04.
        tsSQL.AppendLine(" AND SYS_CODE_ID = " & SqlHelper.GetSqlCharForString("14"))
        tsSQL.AppendLine(" AND " & SqlHelper.GetSqlCharForNumber(daibiki_shinasokin_amn) _
                              & " " & SqlHelper.ConvertSqlBetween("CONSTANT02", "CONSTANT03"))
        ' The row must also carry the given class value in CONSTANT04 exactly, so an amount inside
        ' a range still finds nothing when the class differs.
        tsSQL.AppendLine(" AND CONSTANT04 = " & SqlHelper.GetSqlCharForString(daibiki_sokin_kbn))
        tsSQL.AppendLine(" AND " & SqlHelper.GetSqlCharForNumber(SqlHelper.GetNowDate().ToString("yyyyMMdd")) _
                         & " " & SqlHelper.ConvertSqlBetween("CONSTANT09", "CONSTANT10"))

        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            ' Returns Nothing-or-first-row the same way as the other single-row lookups; the
            ' caller must handle the no-match case.
            row = rPreparedQuery.GetFirstRow()
            Return row

        Catch ex As Exception
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Function
#End Region

#Region "追跡番号と扱いの製品番号会社とコードの該当するデータを参照しSQLを作成する"
    ''' <summary>
    ''' 追跡番号と扱いの製品番号会社とコードの該当するデータを参照しSQLを作成する
    ''' </summary>
    ''' <param name="TrcNumIdentyCod">扱いの追跡番号会社とコード</param>
    ''' <param name="NumPdtCod">扱いの製品番号会社とコード</param>
    ''' <param name="TsuisekiNo">追跡番号</param>
    ''' <param name="yuubinBunruiCode">郵便物分類コード</param>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Public Shared Function GetBunruiCDSQL(ByVal TrcNumIdentyCod As String, ByVal NumPdtCod As String, _
                                          ByVal TsuisekiNo As String, ByVal yuubinBunruiCode As String) As String
        '------------------------------------------------------------
        '変数初期化
        '------------------------------------------------------------

        Dim dt As New DataTable
        ' Stays empty when no row exists for the two codes, so a caller that appends the result to
        ' its WHERE clause leaves its query unchanged.
        Dim result As String = String.Empty
        '------------------------------------------------------------
        '変数宣言
        '------------------------------------------------------------
        Dim tsSQL As StringBuilder = New StringBuilder
        Dim rPreparedQuery As PreparedQuery = Nothing

        '------------------------------------------------------------
        'フィルタ用ＳＱＬ作成
        '------------------------------------------------------------
        '****************************************************
        '   @機能      : 承認番号（追跡番号）と製品番号とに該当するデータを参照しSQLを作成する
        '
        '   @機能説明  :
        '
        '   @パラメータ: TrcNumIdentyCod - 追跡番号会社とコード
        '                NumPdtCod - 製品番号とコード
        '                TsuisekiNo - 追跡番号
        '
        '<-- Callee   :
        '
        '                / Callers -
        '
        '   @戻り値    : Sql文
        '
        '   @備考      :
        '****************************************************
        '------------------------------------------------------------
        '2016/04/13
        '要件ID：Ⅰ0396
        '更新内容：新規作成
        '------------------------------------------------------------
        tsSQL.AppendLine(" SELECT              ")
        tsSQL.AppendLine(" *                   ")
        tsSQL.AppendLine(" FROM                ")
        tsSQL.AppendLine(" T070SigStgMst       ")
        tsSQL.AppendLine(" WHERE 1 = 1         ")

        '扱いの追跡番号' 
        tsSQL.AppendLine(" AND SYS_CODE_ID = " & SqlHelper.GetSqlCharForString("66"))
        tsSQL.AppendLine(" AND CONSTANT01 = " & SqlHelper.GetSqlCharForString(TrcNumIdentyCod))
        tsSQL.AppendLine(" AND CONSTANT02 = " & SqlHelper.GetSqlCharForString(NumPdtCod))

        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try

            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            ' All candidate rows are loaded so the DataTable.Select calls below can test them
            ' several ways without going back to the database.
            rPreparedQuery.Fill(dt)
            If dt.Rows.Count > 0 Then
                ' Keeps rows whose range, CONSTANT04 as the low bound and CONSTANT05 as the high
                ' bound, includes TsuisekiNo at both ends; the values are quoted, so the test
                ' follows the column type of those two columns.
                Dim rowsLst() As DataRow = dt.Select(" CONSTANT04 <= '" & TsuisekiNo & "' and CONSTANT05 >= '" & TsuisekiNo & "'")
                If rowsLst.Length > 0 Then
                    '追跡番号の範囲に該当する場合
                    '分類コードが一致しているかを確認
                    rowsLst = dt.Select(" CONSTANT04 <= '" & TsuisekiNo & "' and CONSTANT05 >= '" & TsuisekiNo & "' and CONSTANT03 = '" & yuubinBunruiCode & "'")
                    If rowsLst.Length > 0 Then
                        ' Range and category both match: the fragment keeps only records whose
                        ' trimmed yuubin_bunrui_cd equals the given code.
                        result = " and rtrim(yuubin_bunrui_cd) = " & SqlHelper.GetSqlCharForString(yuubinBunruiCode)
                    Else
                        ' The number is in range but no row in that range has this category; for
                        ' example a row with CONSTANT03 "A" and a code of "B" yields a fragment
                        ' that keeps only records whose trimmed yuubin_bunrui_cd is not "B".
                        result = " and not rtrim(yuubin_bunrui_cd) = " & SqlHelper.GetSqlCharForString(yuubinBunruiCode)
                    End If
                Else
                    '不一致を探す
                    Dim sBuilder As New DataView(dt)
                    Dim separator As String = String.Empty
                    Dim bunruiCodes As String = String.Empty
                    ' ToTable with True returns only distinct CONSTANT03 values, so rows with "X",
                    ' "Y", "X" contribute "X" and "Y" once each.
                    For Each dataRow As DataRow In sBuilder.ToTable(True, "CONSTANT03").Rows
                        ' A null CONSTANT03 becomes an empty string, and each value is trimmed to
                        ' match the rtrim applied to yuubin_bunrui_cd; the separator is empty
                        ' before the first value and a comma after it.
                        bunruiCodes = bunruiCodes & separator & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dataRow.Item("CONSTANT03"), String.Empty).Trim)
                        separator = ","
                    Next
                    ' With the "X" and "Y" example this produces a NOT IN over those two literals;
                    ' the list is never empty here because dt held at least one row.
                    result = " and not rtrim(yuubin_bunrui_cd) in (" & bunruiCodes & ")"
                End If
            End If

            ' The result is one of four shapes: empty, an equality, a single exclusion or a NOT IN
            ' list, each starting with " and " so it can follow an existing condition.
            Return result

        Catch ex As Exception
            Throw ex
        Finally
            If rPreparedQuery IsNot Nothing Then
                rPreparedQuery.Dispose()
            End If
        End Try

    End Function

#End Region
End Class
End Namespace

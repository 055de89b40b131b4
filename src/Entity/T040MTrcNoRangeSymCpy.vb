' Reads tracking-number range rows from the table that has this class's name, either by
' tracking-number type code and quantity product code or by a tracking number that falls inside a
' row's start-to-end range. Both lookups build the SQL text by concatenation. They keep only rows
' whose SymCpyUseDisapvFlg is '0' and whose RcdAplSttYmd to RcdAplTmtYmd span contains today, run
' the query through the shared DataAccess instance and return the filled DataTable. An empty
' result is written to the error log but not raised, so callers get an empty table and must check
' Rows.Count themselves.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    ''' <summary>
    ''' 追跡番号枠情報（体系枠）クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T040MTrcNoRangeSymCpy


        ''' <summary>
        ''' 主キーによる追跡番号枠情報（体系枠）情報の取得
        ''' </summary>
        ''' <param name="TrcNumIdentyCod">トラッキングナンバー種別コード</param>
        ''' <param name="NumPdtCod">数量商品コード</param>
        ''' <returns>追跡番号枠情報（体系枠）情報オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function FindByPrimaryKey(ByVal TrcNumIdentyCod As String, _
                                                ByVal NumPdtCod As String) As DataTable

            Dim dt As DataTable = New DataTable
            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" M.*                 ")
            sql.AppendLine(" FROM                ")
            ' The table name comes from the class name, so renaming this class changes which table
            ' is queried.
            sql.AppendLine(" " & GetType(T040MTrcNoRangeSymCpy).Name & " AS M")
            ' 1 = 1 lets every following condition begin with AND.
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND M.TrcNumIdentyCod = " & SqlHelper.GetSqlCharForString(TrcNumIdentyCod))
            sql.AppendLine(" AND M.NumPdtCod = " & SqlHelper.GetSqlCharForString(NumPdtCod))
            sql.AppendLine(" AND SymCpyUseDisapvFlg = '0' ")
            ' Today is rendered as eight-digit yyyymmdd text, through Format(now(), 'yyyymmdd')
            ' when SQLType is 0 and through CONVERT style 112 otherwise. The comparison is between
            ' strings and inclusive, so a row whose start or end date equals today still matches.
            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            End If

            Try

                pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                pQuery.Fill(dt)

                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    ' A lookup with no rows is logged with the built SQL text and the False flag,
                    ' and Exit Try then jumps to Finally; the empty table is still returned, not
                    ' Nothing.
                    Call WriteErrLog.i(New ApplicationException( _
                        "追跡番号枠情報（体系枠）取得エラー＜" & GetType(T040MTrcNoRangeSymCpy).Name & ".FindByPrimaryKey()＞" & ":" & sql.ToString()), False)

                    Exit Try
                End If

            Catch ex As Exception
                Throw ex
            Finally
                ' Finally disposes the query on both the normal path and the rethrow path; pQuery
                ' is still Nothing if CreatePreparedQuery itself failed.
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            Return dt
        End Function

        ''' <summary>
        ''' 主キーによる追跡番号枠情報（体系枠）情報の取得
        ''' </summary>
        ''' <param name="TsuisekiNo">追跡番号</param>
        ''' <returns>追跡番号枠情報（体系枠）情報オブジェクト</returns>
        ''' <remarks></remarks>
        Public Shared Function FindByPrimaryKey(ByVal TsuisekiNo As String) As DataTable

            Dim dt As DataTable = New DataTable
            Dim pQuery As PreparedQuery = Nothing

            Dim sql As New StringBuilder

            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" M.*                 ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" " & GetType(T040MTrcNoRangeSymCpy).Name & " AS M")
            sql.AppendLine(" WHERE 1 = 1         ")
            ' The range test compares strings, so the length check below is what keeps numbers of
            ' another width out: for a row from 100 to 999, '1234' sorts between them but fails
            ' because LEN('1234') is 4 and the start's length is 3.
            sql.AppendLine(" AND " & SqlHelper.GetSqlCharForString(TsuisekiNo) & " BETWEEN M.TrcNumStt AND M.TrcNumTmt ")
            ' RTRIM drops trailing padding from TrcNumStt so that only its significant characters
            ' are counted.
            sql.AppendLine(" AND LEN(" & SqlHelper.GetSqlCharForString(TsuisekiNo) & ") = LEN(RTRIM(M.TrcNumStt)) ")
            sql.AppendLine(" AND SymCpyUseDisapvFlg = '0' ")
            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN M.RcdAplSttYmd AND M.RcdAplTmtYmd ")
            End If

            Try

                pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                pQuery.Fill(dt)

                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    Call WriteErrLog.i(New ApplicationException( _
                        "追跡番号枠情報（体系枠）取得エラー＜" & GetType(T040MTrcNoRangeSymCpy).Name & ".FindByPrimaryKey()＞" & ":" & sql.ToString()), False)

                    Exit Try
                End If

            Catch ex As Exception
                Throw ex
            Finally
                If Not pQuery Is Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            Return dt
        End Function


    End Class
End Namespace

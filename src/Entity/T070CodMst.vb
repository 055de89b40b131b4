' Looks up rows of the T070CodMst code table, which is keyed by syscode1, syscode2, syscode3 and
' code_no, through the shared DataAccess instance. The short overloads of FindByPrimaryKey and
' GetCodeList pass a single space as syscode2 and syscode3 and delegate to the full forms.
' FindByPrimaryKey returns one DataRow, while the list methods return a DataTable. GetCodeListAll
' and GetCodeListSort filter on syscode1 alone, and GetCodeListSort also orders the result by the
' whole key. Each method builds its SQL as text, runs it and disposes the query in Finally.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    ''' <summary>
    ''' コードマスタを取得するためのクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T070CodMst
        ''' <summary>
        ''' コードマスタからプライマリキーが一致表するコードを取得する
        ''' </summary>
        ''' <param name="syscode1">システムコード</param>
        ''' <param name="code_no"></param>
        Public Overloads Shared Function FindByPrimaryKey(ByVal syscode1 As String, ByVal code_no As String) As DataRow
            ' A single space, not an empty string, is passed as syscode2 and syscode3. This form
            ' therefore looks up the rows whose second and third codes hold that value, as
            ' rendered by SqlHelper.GetSqlCharForString.
            Return FindByPrimaryKey(syscode1, code_no, " ", " ")
        End Function

        ''' <summary>
        ''' コードマスタからプライマリキーが一致表するコードを取得する
        ''' </summary>
        ''' <param name="syscode1">システムコード</param>
        ''' <param name="code_no"></param>
        ''' <param name="syscode2"></param>
        ''' <param name="syscode3"></param>
        Public Overloads Shared Function FindByPrimaryKey(ByVal syscode1 As String, _
                                                          ByVal code_no As String, _
                                                          ByVal syscode2 As String, _
                                                          ByVal syscode3 As String) As DataRow

            Dim result As DataRow = Nothing
            Dim sqlQuery As New StringBuilder

            Dim query As PreparedQuery = Nothing

            '発行するSQL文の作成
            sqlQuery.Append(" SELECT              ")
            sqlQuery.Append(" *                   ")
            sqlQuery.Append(" FROM                ")
            sqlQuery.Append(" T070CodMst          ")
            sqlQuery.Append(" WHERE 1 = 1         ")
            ' All four key columns are compared for equality, so a row that matches only syscode1
            ' and code_no is not returned.
            sqlQuery.Append(" AND syscode1 = " & SqlHelper.GetSqlCharForString(syscode1))
            sqlQuery.Append(" AND syscode2 = " & SqlHelper.GetSqlCharForString(syscode2))
            sqlQuery.Append(" AND syscode3 = " & SqlHelper.GetSqlCharForString(syscode3))
            sqlQuery.Append(" AND code_no = " & SqlHelper.GetSqlCharForString(code_no))

            Try
                'クエリの発行
                query = DataAccess.GetInstance().CreatePreparedQuery(sqlQuery.ToString())

                'クエリを実行し、一行を取得する
                result = query.GetFirstRow()

                ' result is the single row GetFirstRow yields; if several rows matched, only the
                ' first is returned. Finally disposes the query after this Return.
                Return result
            Catch ex As Exception
                Throw ex
            Finally
                ' query is still Nothing if CreatePreparedQuery threw, so this check keeps Dispose
                ' from being called on Nothing.
                If Not query Is Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' T070CodMstの情報を取得する
        ''' </summary>
        ''' <param name="syscode1">システムコード1</param>
        ''' <returns>取得した結果</returns>
        Public Overloads Shared Function GetCodeList(ByVal syscode1 As String) As DataTable
            ' For example, GetCodeList("X") runs the same query as GetCodeList("X", " ", " ").
            Return GetCodeList(syscode1, " ", " ")
        End Function

        ''' <summary>
        ''' T070CodMstの情報を取得する
        ''' </summary>
        ''' <param name="syscode1">システムコード1</param>
        ''' <param name="syscode2">システムコード2</param>
        ''' <param name="syscode3">システムコード3</param>
        ''' <returns>取得した結果</returns>
        Public Overloads Shared Function GetCodeList(ByVal syscode1 As String, _
                                                     ByVal syscode2 As String, _
                                                     ByVal syscode3 As String) As DataTable

            Dim result As New DataTable
            Dim sqlQuery As New StringBuilder

            Dim query As PreparedQuery = Nothing

            '発行するSQL文の作成
            sqlQuery.Append(" SELECT              ")
            sqlQuery.Append(" *                   ")
            sqlQuery.Append(" FROM                ")
            sqlQuery.Append(" T070CodMst          ")
            sqlQuery.Append(" WHERE 1 = 1         ")
            sqlQuery.Append(" AND syscode1 = " & SqlHelper.GetSqlCharForString(syscode1))
            ' Unlike syscode1, syscode2 and syscode3 are rendered with the two extra False
            ' arguments of GetSqlCharForString. The four-key FindByPrimaryKey does not pass them,
            ' so keep this difference in mind when aligning the two lookups.
            sqlQuery.Append(" AND syscode2 = " & SqlHelper.GetSqlCharForString(syscode2, False, False))
            sqlQuery.Append(" AND syscode3 = " & SqlHelper.GetSqlCharForString(syscode3, False, False))


            Try
                'クエリの発行
                query = DataAccess.GetInstance().CreatePreparedQuery(sqlQuery.ToString())

                'クエリを実行し、結果を取得する
                query.Fill(result)

                ' The table holds one row per code_no under the three given system codes. There is
                ' no ORDER BY, so the row order is whatever the database returns.
                Return result
            Catch ex As Exception
                Throw ex
            Finally
                If Not query Is Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' T070CodMstに存在する全てのコード
        ''' </summary>
        ''' <returns>取得した結果</returns>
        Public Overloads Shared Function GetCodeListAll(ByVal syscode1 As String) As DataTable

            ' Filters on syscode1 only, so every syscode2, syscode3 and code_no combination under
            ' it is returned, in no guaranteed order. An unknown syscode1 yields an empty table,
            ' not Nothing.
            Dim result As New DataTable
            Dim sqlQuery As New StringBuilder

            Dim query As PreparedQuery = Nothing

            '発行するSQL文の作成
            sqlQuery.Append(" SELECT              ")
            sqlQuery.Append(" *                   ")
            sqlQuery.Append(" FROM                ")
            sqlQuery.Append(" T070CodMst          ")
            sqlQuery.Append(" WHERE 1 = 1         ")
            sqlQuery.Append(" AND syscode1 = " & SqlHelper.GetSqlCharForString(syscode1))

            Try
                'クエリの発行
                query = DataAccess.GetInstance().CreatePreparedQuery(sqlQuery.ToString())

                'クエリを実行し、結果を取得する
                query.Fill(result)

                Return result
            Catch ex As Exception
                Throw ex
            Finally
                If Not query Is Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

        ''' <summary>
        ''' T070CodMstに存在する全てのコード
        ''' </summary>
        ''' <returns>取得した結果</returns>
        Public Overloads Shared Function GetCodeListSort(ByVal syscode1 As String) As DataTable

            Dim result As New DataTable
            Dim sqlQuery As New StringBuilder

            Dim query As PreparedQuery = Nothing

            '発行するSQL文の作成
            sqlQuery.Append(" SELECT                  ")
            sqlQuery.Append(" *                       ")
            sqlQuery.Append(" FROM T070CodMst         ")
            ' Quotes are escaped here by doubling rather than through SqlHelper. For example, a
            ' syscode1 of A'B becomes the literal 'A''B'.
            sqlQuery.Append(" WHERE syscode1 = '" & Replace(syscode1, "'", "''") & "' ")
            ' Sorting by the whole key groups the rows by syscode2 and syscode3 and orders code_no
            ' within each group. GetCodeListAll gives no such ordering, which is the only
            ' difference between the two methods.
            sqlQuery.Append(" ORDER BY syscode1, syscode2, syscode3, code_no     ")

            Try
                'クエリの発行
                query = DataAccess.GetInstance().CreatePreparedQuery(sqlQuery.ToString())

                'クエリを実行し、結果を取得する
                query.Fill(result)

                Return result
            Catch ex As Exception
                Throw ex
            Finally
                If Not query Is Nothing Then
                    query.Dispose()
                End If
            End Try

        End Function

    End Class
End Namespace

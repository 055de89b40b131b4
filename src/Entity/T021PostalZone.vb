Imports System
Imports System.Text
Imports Byd.Connection
Imports System.Data
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

    ''' <summary>
    ''' T021PostalZone CRUD操作を担う
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Class T021PostalZone

        ''' <summary>
        ''' 郵便番号から担当郵便局コードと担当事業所コードを取得
        ''' </summary>
        ''' <param name="zipcd">郵便番号</param>
        ''' <returns>DataTable</returns>
        ''' <remarks></remarks>
        Public Shared Function GetChrgCod(ByVal zipcd As String) As DataTable
            ' Returns InChrgCorCod and InChrgOBsCod for a postcode, retrying with shorter prefixes
            ' when nothing matches.
            Dim ADerr As String = String.Empty
            Dim dtTmp As New DataTable
            ' Starts as Nothing so that the Finally block disposes a query only if
            ' CreatePreparedQuery returned one.
            Dim query As PreparedQuery = Nothing
            Dim Str As StringBuilder = New StringBuilder

            Dim zip7 As String = String.Empty
            ' Input is cut to the longest of 7, 5 or 3 characters that it covers. For example,
            ' "1234567890" gives "1234567", "123456" gives "12345" and "1234" gives "123". Under 3
            ' characters, an empty table is returned without querying.
            If zipcd.Length >= 7 Then
                zip7 = zipcd.Substring(0, 7)
            ElseIf zipcd.Length >= 5 Then
                zip7 = zipcd.Substring(0, 5)
            ElseIf zipcd.Length >= 3 Then
                zip7 = zipcd.Substring(0, 3)
            Else
                Return dtTmp
            End If

            Str.AppendLine(" SELECT              ")
            Str.AppendLine(" InChrgCorCod ")
            Str.AppendLine(" ,InChrgOBsCod                ")
            Str.AppendLine(" FROM                ")
            Str.AppendLine(" T021PostalZone     ")

            Str.AppendLine(" WHERE 1=1           ")
            ' The match on MilDctNum is exact equality, so a shortened prefix such as "12345" only
            ' finds rows whose stored value is exactly those five characters.
            Str.AppendLine(" AND MilDctNum = " + SqlHelper.GetSqlCharForString(zip7))
            Str.AppendLine(" AND PslClsfctCod = '1200' ")               '配達郵便局抽出条件
            Str.AppendLine(" AND PckPkgDlvDiv = '0' ")               '配達郵便局抽出条件
            ' A SQLType of 0 uses the Format/now() date dialect, and any other value uses the SQL
            ' Server CONVERT style 112. Both produce today's date as an 8-digit yyyymmdd string.
            If SystemContext.SysInfo.SQLType = 0 Then
                ' BETWEEN includes both ends, so a row whose application period starts or ends
                ' today still matches.
                Str.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            Else
                Str.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            End If

            Try
                query = DataAccess.GetInstance().CreatePreparedQuery(Str.ToString())
                query.Fill(dtTmp)
                ' Any match ends the search at this length, and every matching row is returned
                ' together.
                If dtTmp.Rows.Count >= 1 Then
                    Return dtTmp
                Else
                    '取得できない場合、7→5、5→3ケタに縮小して再検索する
                    If zip7.Length >= 7 Then
                        zip7 = zip7.Substring(0, 5)
                    ElseIf zip7.Length >= 5 Then
                        zip7 = zip7.Substring(0, 3)
                    Else
                        Return dtTmp
                    End If
                    ' Each recursive call builds and runs its own query, so there are at most
                    ' three queries. For example, "1234567" with no matches tries "12345", then
                    ' "123", and that last call returns its empty table.
                    Return GetChrgCod(zip7)
                End If

            Catch ex As System.Exception
                Throw ex
            Finally
                ' In the recursive case, the outer query is disposed only after the inner call has
                ' returned its table.
                If (Not query Is Nothing) Then query.Dispose()
            End Try
        End Function
    End Class


End Namespace

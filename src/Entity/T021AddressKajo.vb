' Shared lookups on the T021AddressKajo table. Each method builds SQL text, inserting its
' arguments through Utility.SqlHelper.GetSqlCharForString, and adds a condition that keeps only
' rows whose RcdAplSttYmd to RcdAplTmtYmd range covers today, written in one of two dialects
' chosen by SysInfo.SQLType. The query runs as a PreparedQuery from DataAccess.GetInstance and is
' disposed in Finally, whether it succeeds or throws.
Imports System.Text
Imports Byd.Connection

Namespace Entity
    Public Class T021AddressKajo
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns CtyDivWadTwnVlgNme of the first row whose AdrCod matches, or an empty string
        ''' when no row matches.
        ''' </summary>
        Public Shared Function GetCtyDivWadTwnVlgNme(ByVal jiscd As String) As String
            Dim strWilCtyDivWadTwnVlgNme As String = String.Empty
            Dim row As DataRow = Nothing
            Dim Query As PreparedQuery = Nothing
            Dim strbSql As New StringBuilder
            'SQL
            strbSql.AppendLine(" SELECT              ")
            strbSql.AppendLine(" A.CtyDivWadTwnVlgNme ")

            'FROM
            strbSql.AppendLine(" FROM                ")
            strbSql.AppendLine(" T021AddressKajo AS A     ")

            'WHERE
            strbSql.AppendLine(" WHERE 1=1           ")
            ' The preceding WHERE 1=1 lets every filter start with AND.
            strbSql.AppendLine(" AND A.AdrCod = " & Utility.SqlHelper.GetSqlCharForString(jiscd))
            ' SQLType 0 uses Format(now(), 'yyyymmdd'); any other value uses CONVERT with style
            ' 112. Both give today as eight-digit year-month-day text, compared inclusively at
            ' both ends against the two period columns.
            If Configuration.SystemContext.SysInfo.SQLType = 0 Then
                strbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN A.RcdAplSttYmd AND A.RcdAplTmtYmd ")
            Else
                strbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN A.RcdAplSttYmd AND A.RcdAplTmtYmd ")
            End If


            Try
                Query = DataAccess.GetInstance.CreatePreparedQuery(strbSql.ToString)

                row = Query.GetFirstRow()
                If row IsNot Nothing Then
                    strWilCtyDivWadTwnVlgNme = DBHelper.GetString(row("CtyDivWadTwnVlgNme"))
                End If
                Return strWilCtyDivWadTwnVlgNme
            Catch ex As System.Exception
                ' The exception is passed on to the caller; the Finally block still disposes the
                ' query.
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If

            End Try
        End Function

        ''' <summary>
        ''' Returns every column of the rows that match all four codes within today's period, or an
        ''' empty DataTable when none match.
        ''' </summary>
        Public Shared Function GetAddresKajo(ByVal AllPfcCod As String, ByVal CtyDivWadTwnVlgCod As String, ByVal BigAzaPprNamCodKjo As String, ByVal AzaChoumeCodKjo As String) As DataTable
            Dim SelectDataTable As New DataTable
            Dim Query As PreparedQuery = Nothing
            Dim strbSql As New StringBuilder
            'SQL
            strbSql.AppendLine(" SELECT              ")
            strbSql.AppendLine(" * ")
            'FROM
            strbSql.AppendLine(" FROM                ")
            strbSql.AppendLine(" T021AddressKajo      ")

            'WHERE
            strbSql.AppendLine(" WHERE 1=1           ")
            strbSql.AppendLine(" AND AllPfcCod = " & Utility.SqlHelper.GetSqlCharForString(AllPfcCod))
            strbSql.AppendLine(" AND CtyDivWadTwnVlgCod = " & Utility.SqlHelper.GetSqlCharForString(CtyDivWadTwnVlgCod))
            strbSql.AppendLine(" AND BigAzaPprNamCodKjo = " & Utility.SqlHelper.GetSqlCharForString(BigAzaPprNamCodKjo))
            strbSql.AppendLine(" AND AzaChoumeCodKjo = " & Utility.SqlHelper.GetSqlCharForString(AzaChoumeCodKjo))

            If Configuration.SystemContext.SysInfo.SQLType = 0 Then
                strbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            Else
                strbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            End If


            Try

                Query = DataAccess.GetInstance.CreatePreparedQuery(strbSql.ToString)

                ' Fill loads all matching rows into the table created above.
                Query.Fill(SelectDataTable)
                Return SelectDataTable
            Catch ex As System.Exception
                Throw ex
            Finally
                If Query IsNot Nothing Then
                    Query.Dispose()
                End If
            End Try

        End Function

    End Class
End Namespace

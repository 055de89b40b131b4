Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
    ''' <summary>
    ''' DAOクラス（T021ExciseRate）
    ''' </summary>
    ''' <remarks></remarks>
    Public Class T021ExciseRate

        ''' <summary>
        ''' 消費税率情報の取得
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetTaxRate() As DataTable

            ' Returns every column of each T021ExciseRate row whose validity range covers today;
            ' the table may hold several rows or none.
            Dim result As New DataTable
            Dim preQuery As PreparedQuery = Nothing
            Dim sql As New StringBuilder

            '-- 条件部 --
            sql.AppendLine(" SELECT              ")
            sql.AppendLine(" *                   ")
            sql.AppendLine(" FROM                ")
            sql.AppendLine(" T021ExciseRate      ")
            sql.AppendLine(" WHERE 1 = 1         ")

            ' SQLType 0 uses Format/now and any other value uses CONVERT style 112; both compare
            ' today as a yyyymmdd string with the range columns.
            If SystemContext.SysInfo.SQLType = 0 Then
                sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")

            Else
                sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
            End If


            Try

                preQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                preQuery.Fill(result)

                Return result

            Catch ex As Exception
                Throw ex
            Finally
                ' Finally disposes the query even though the result is returned inside Try; the
                ' filled DataTable stays usable after disposal.
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try

        End Function
    End Class
End Namespace

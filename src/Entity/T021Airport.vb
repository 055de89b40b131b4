' Loads the airports valid today as a list of display texts and combined values, grouped so each
' combination appears once, through a PreparedQuery that is disposed in Finally.
Imports System.Text
Imports Byd.Connection

Namespace Entity
    Public Class T021Airport
        Public Sub New()
            MyBase.New()
        End Sub

        Public Shared Function GetT021AirportData() As DataTable
            Dim SelectDataTable As New DataTable
            Dim Query As PreparedQuery = Nothing
            Dim strbSql As New StringBuilder
            'SQL
            strbSql.AppendLine(" SELECT              ")
            ' DISPLAY_MEMBER is the name; VALUE_MEMBER joins AirPrtPslNum, DelvryDayNumPslNum and
            ' DelvryDayNumOBsCod with commas, so values "A", "B" and "C" give "A,B,C".
            ' AirPrtPslNum and the name are also returned as their own columns.
            strbSql.AppendLine(" A.AirPrtLggAcePleNme AS DISPLAY_MEMBER")
            strbSql.AppendLine(" ,A.AirPrtPslNum + ',' + A.DelvryDayNumPslNum + ',' + A.DelvryDayNumOBsCod AS VALUE_MEMBER")
            strbSql.AppendLine(" ,A.AirPrtPslNum                ")
            strbSql.AppendLine("  ,A.AirPrtLggAcePleNme         ")

            'FROM
            strbSql.AppendLine(" FROM                ")
            strbSql.AppendLine(" T021Airport AS A     ")

            'WHERE
            strbSql.AppendLine(" WHERE 1=1           ")
            If Configuration.SystemContext.SysInfo.SQLType = 0 Then
                strbSql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN A.RcdAplSttYmd AND A.RcdAplTmtYmd ")
            Else
                strbSql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN A.RcdAplSttYmd AND A.RcdAplTmtYmd ")
            End If


            ' Grouping on the four source columns returns each distinct combination once, even
            ' when several rows in the period share it.
            strbSql.AppendLine(" GROUP BY ")
            strbSql.AppendLine(" A.AirPrtLggAcePleNme ")
            strbSql.AppendLine(" ,A.DelvryDayNumPslNum ")
            strbSql.AppendLine(" ,A.DelvryDayNumOBsCod ")
            strbSql.AppendLine(" ,A.AirPrtPslNum                ")

            ' The order follows the two delivery columns, not the airport name.
            strbSql.AppendLine("ORDER BY")
            strbSql.AppendLine(" DelvryDayNumPslNum")
            strbSql.AppendLine(" ,DelvryDayNumOBsCod")

            Try

                Query = DataAccess.GetInstance.CreatePreparedQuery(strbSql.ToString)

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

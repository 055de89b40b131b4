' Reads field name and Japanese display name pairs from T070MstDefInpOupDbs for one io_kbn value,
' ordered by order_no. GetFieldJaNMData returns the rows with filter_sbt '1', and
' GetFieldJaNMDataShosai the rows with '9'. The two-argument Shosai overload appends
' caller-supplied SQL text before ORDER BY; the one-argument form passes an empty string, so
' nothing is added. retSubRow is a structure with the same two fields as the selected columns.
Imports System.Text
Imports Byd.Connection

Namespace Entity
Public Class T070MstDefInpOupDbs
    ''' <summary>
    ''' マスタ='1'データ
    ''' </summary>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFieldJaNMData(ByVal ioKubun As String) As DataTable
        'Return value 
        Dim dt As New DataTable

        'SQL文字列
        Dim sql As StringBuilder

        '実行
        Dim q As PreparedQuery = Nothing

        'SQL文字列作成
        sql = New StringBuilder()
        sql.AppendLine("SELECT                                ")
        sql.AppendLine("		field_nm                         ")
        sql.AppendLine("		,field_janm                      ")
        sql.AppendLine("FROM                                  ")
        sql.AppendLine("     T070MstDefInpOupDbs              ")
        sql.AppendLine(" WHERE 1 = 1             ")
        ' Only definitions with filter_sbt '1' are returned here; the Shosai methods use '9'.
        sql.AppendLine(" AND filter_sbt = '1'    ")
        sql.AppendLine(" AND io_kbn = " & Utility.SqlHelper.GetSqlCharForString(ioKubun))
        sql.AppendLine(" ORDER BY")
        ' Rows come back in order_no order even though order_no itself is not selected.
        sql.AppendLine("    order_no")
        Try
            q = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            q.Fill(dt)
        Catch ex As Exception
            Throw ex
        Finally
            If Not q Is Nothing Then q.Dispose()
        End Try
        ' An unmatched io_kbn yields an empty table, not Nothing.
        Return dt
    End Function
    ''' <summary>
    ''' マスタ='9'データ
    ''' </summary>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFieldJaNMDataShosai(ByVal ioKubun As String) As DataTable

        ' An empty string makes the overload skip the extra clause.
        Return GetFieldJaNMDataShosai(ioKubun, String.Empty)

    End Function
    Public Shared Function GetFieldJaNMDataShosai(ByVal ioKubun As String, ByVal sqlWhere As String) As DataTable

        'Return value 
        Dim dt As New DataTable

        'SQL文字列
        Dim sql As StringBuilder

        '実行
        Dim q As PreparedQuery = Nothing

        'SQL文字列作成
        sql = New StringBuilder()
        sql.AppendLine("SELECT                                ")
        sql.AppendLine("		field_nm                         ")
        sql.AppendLine("		,field_janm                      ")
        sql.AppendLine("FROM                                  ")
        sql.AppendLine("     T070MstDefInpOupDbs              ")
        sql.AppendLine(" WHERE 1 = 1             ")
        sql.AppendLine(" AND filter_sbt = '9'    ")
        sql.AppendLine(" AND io_kbn = " & Utility.SqlHelper.GetSqlCharForString(ioKubun))

        ' sqlWhere is appended verbatim after the io_kbn condition and before ORDER BY. It must be
        ' text that can continue the WHERE clause, such as one starting with AND.
        If Not String.IsNullOrEmpty(sqlWhere) Then
            sql.AppendLine(sqlWhere)
        End If

        sql.AppendLine(" ORDER BY")
        sql.AppendLine("    order_no")
        Try
            q = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            q.Fill(dt)
        Catch ex As Exception
            Throw ex
        Finally
            If Not q Is Nothing Then q.Dispose()
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Holds one field_nm and field_janm pair, matching the two columns the queries select; neither
    ''' method here fills it.
    ''' </summary>
    Public Structure retSubRow
        Public field_nm As String            '項目名
        Public field_janm As String          '和名

    End Structure

End Class
End Namespace

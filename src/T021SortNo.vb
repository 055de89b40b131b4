' Looks up the sorting-number columns and the delivery office for a postal code. It joins
' T021SortNo to T021Office on the office's CorCod and OBsCod, keeping only rows that are not
' marked deleted and are valid today in both tables. The single method reduces the postal code to
' its digits before querying, and on failure disposes the query and rethrows.
Imports System
Imports System.Text
Imports Byd.Connection
Imports System.Data
Imports System.Text.RegularExpressions
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
'''  T021SortNo CRUD操作
''' </summary>
''' <remarks>
''' </remarks>
Public Class T021SortNo


    ''' <summary>
    ''' 郵便番号から区分番号と配達事業所を取得する
    ''' </summary>
    ''' <param name="zipcode">郵便番号</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Shared Function FindByPrimaryKey(ByVal zipcode As String) As DataTable
        Dim dtTmp As New DataTable
        Dim query As PreparedQuery = Nothing
        Dim Str As StringBuilder = New StringBuilder

        ' Every run of digits is concatenated, so '123-4567' becomes '1234567' and separators are
        ' dropped. The pattern \d also matches full-width digits, and a Nothing zipcode makes
        ' Matches throw.
        Dim num As String = String.Empty
        Dim numreg As Regex = New Regex("\d+")
        For Each mc As Match In numreg.Matches(zipcode)
            num += mc.Value
        Next

        Str.AppendLine(" SELECT              ")
        Str.AppendLine("  S.SrtNumTmnNum     as SrtNumTmnNum ")
        Str.AppendLine("  ,S.SrtNumDlvStoNum as SrtNumDlvStoNum ")
        Str.AppendLine("  ,S.SrtNumDlvStoSrt as  SrtNumDlvStoSrt ")
        Str.AppendLine("  ,S.SrtNumBackup   as  SrtNumBackup ")
        Str.AppendLine("  ,S.DlvOBsCorCod   as  DlvOBsCorCod ")
        Str.AppendLine("  ,S.DlvOBsCod      as  DlvOBsCod ")
        Str.AppendLine("  ,O.OBsNme as OfficeName          ")
        Str.AppendLine("  ,O.RpsTelNum as OfficeTel        ")
        Str.AppendLine("  ,O.OBsPslNum as OfficeZip        ")
        Str.AppendLine("  ,O.AllPfcCod  as AllPfcCod      ")
        Str.AppendLine("  ,O.CtyDivWadTwnVlgCod  as CtyDivWadTwnVlgCod      ")
        Str.AppendLine("  ,O.BigAzaPprNamCod   as BigAzaPprNamCod     ")
        Str.AppendLine("  ,O.AzaChoumeCod    as AzaChoumeCod    ")
        ' JISCD joins the office's four area codes into one string.
        Str.AppendLine("  ,O.AllPfcCod + CtyDivWadTwnVlgCod  + BigAzaPprNamCod + AzaChoumeCod as JISCD ")
        Str.AppendLine(" FROM                ")
        Str.AppendLine(" T021SortNo AS S         ")
        Str.AppendLine(" ,T021Office AS O     ")

        Str.AppendLine(" WHERE 1 = 1         ")
        Str.AppendLine(" AND S.PslNum = " + SqlHelper.GetSqlCharForString(num))

        Str.AppendLine(" AND S.SysDelFlg = '0' ")

        ' The join uses a comma-separated FROM list plus these two conditions, so a sort row with
        ' no matching office that is undeleted and currently valid is left out of the result.
        Str.AppendLine(" AND S.DlvOBsCorCod = O.CorCod ")
        Str.AppendLine(" AND S.DlvOBsCod = O.OBsCod ")

        Str.AppendLine(" AND O.SysDelFlg = '0' ")
        ' Both tables must be valid today, using the same SQLType dialect switch as the postal
        ' code queries.
        If SystemContext.SysInfo.SQLType = 0 Then
            Str.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN S.RcdAplSttYmd AND S.RcdAplTmtYmd ")
            Str.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
        Else
            Str.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN S.RcdAplSttYmd AND S.RcdAplTmtYmd ")
            Str.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN O.RcdAplSttYmd AND O.RcdAplTmtYmd ")
        End If

        ' Any exception propagates to the caller after the Finally block disposes the query.
        Try
            query = DataAccess.GetInstance().CreatePreparedQuery(Str.ToString())
            query.Fill(dtTmp)

            Return dtTmp
        Catch ex As System.Exception
            Throw ex
        Finally
            If (Not query Is Nothing) Then query.Dispose()
        End Try

    End Function
End Class

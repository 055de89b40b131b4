' Lists the product-size category codes and names that apply to one size range code. It joins the
' code master's '商品サイズ区分' entries with the size table named after this class, on code_no =
' YpkSizDiv. Only size rows with SysDelFlg '0' and an application span containing today are kept,
' and results are ordered by code.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' 商品サイズクラス
''' </summary>
''' <remarks></remarks>
Public Class T050YpkSiz

    ''' <summary>
    ''' 主キーによる商品サイズテーブル情報の取得
    ''' </summary>
    ''' <param name="ypkSizRngCod">商品サイズ区分</param>
    ''' <returns>商品サイズ情報オブジェクト</returns>
    ''' <remarks></remarks>
    Public Shared Function FindByPrimaryKey(ByVal ypkSizRngCod As String) As DataTable

        Dim dt As DataTable = New DataTable
        Dim pQuery As PreparedQuery = Nothing

        Dim sql As New StringBuilder

        sql.AppendLine(" SELECT                  ")
        ' The columns are aliased VALUE and TEXT, so callers read the code and its name under
        ' those fixed names.
        sql.AppendLine(" M.code_no as [VALUE]      ")
        sql.AppendLine(",M.code_nm as [TEXT]       ")
        sql.AppendLine(" FROM T070CodMst M         ")
        ' The comma join acts as an inner join, so size rows whose YpkSizDiv has no code-master
        ' entry are dropped.
        sql.AppendLine(" ," & GetType(T050YpkSiz).Name & " as S     ")
        sql.AppendLine(" WHERE M.syscode1 = '商品サイズ区分' ")
        sql.AppendLine(" AND M.code_no = S.YpkSizDiv   ")
        sql.AppendLine(" AND S.YpkSizRngCod = " & SqlHelper.GetSqlCharForString(ypkSizRngCod))
        sql.AppendLine(" AND S.SysDelFlg = '0' ")
        If SystemContext.SysInfo.SQLType = 0 Then
            sql.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
        Else
            sql.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
        End If
        sql.AppendLine(" ORDER BY M.code_no ")

        Try
            pQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
            pQuery.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            If Not pQuery Is Nothing Then
                pQuery.Dispose()
            End If
        End Try

    End Function

End Class

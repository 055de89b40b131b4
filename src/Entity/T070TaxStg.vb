' Loads the tax master rows in effect on today's date. A single SQL condition chooses rows whose
' RcdAplSttYmd to RcdAplTmtYmd range holds today, written in one of two dialects picked by
' SystemContext.SysInfo.SQLType.
Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports Byd.Connection
Imports Byd.Connection.PreparedQuery
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
''' <summary>
''' Holds one Shared query method and no state.
''' </summary>
Public Class T070TaxStg

#Region "消費税マスタを取得する"
    ''' <summary>
    ''' 消費税マスタを取得する
    ''' </summary>
    ''' <returns>対象行</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTaxRate() As DataTable

        ' Created before the Try so the caller gets an empty table, not Nothing, when no rate is
        ' in effect today.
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
        '   @機能      : 消費税マスタを取得する
        '
        '
        '   @パラメータ: 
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
        tsSQL.AppendLine(" T070TaxStg          ")
        tsSQL.AppendLine(" WHERE 1 = 1         ")

        '******************************************'
        '　システム日付を基にして、該当レコードを取得'
        '******************************************'
        If SystemContext.SysInfo.SQLType = 0 Then
            tsSQL.AppendLine(" AND Format(now(), 'yyyymmdd') BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
        Else
            ' Style 112 gives eight digits year-month-day, the same layout as the 0 branch, so
            ' both compare today against the stored dates the same way.
            tsSQL.AppendLine(" AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN RcdAplSttYmd AND RcdAplTmtYmd ")
        End If

        '------------------------------------------------------------
        'クエリ実行
        '------------------------------------------------------------
        Try
            rPreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(tsSQL.ToString)
            ' Every row in effect is returned, so when ranges overlap the caller receives more
            ' than one row.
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

End Class
End Namespace

' Reads and updates version records in T070VerInf, keyed by member ID, PC ID, version kind
' (ver_sbt) and, for kinds "01" and "02", a table name. The readers obtain their own query from
' DataAccess.GetInstance. UpdateVer, UpdABUpdateVer and UpdateBeforeCheckDate run on an accessor
' passed in by the caller, while Upd01UpdateVer opens and disposes its own. Each row carries
' download_ver, update_ver and before_check_date, which the updaters set separately. UpdateVer
' writes one of the first two, the AB pair reads and writes update_ver of kind "AB", and
' UpdateBeforeCheckDate stamps the check time.
Imports System.Data
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

''' <summary>
''' T070VerInf
''' </summary>
''' <remarks></remarks>
Public Class T070VerInf

    ''' <summary>
    ''' 主キーによるローデータ取得
    ''' </summary>
    ''' <param name="com_member_id">管内データ会員ID</param>
    ''' <param name="com_pc_id">管内データパソコンID</param>
    ''' <param name="ver_sbt">バージョン種別</param>
    ''' <param name="table_name">テーブル名</param>
    ''' <returns>バージョン管理データレコード</returns>
    ''' <remarks>存在しない場合はnull</remarks>
    Public Shared Function FindByPrimaryKey(ByVal com_member_id As String _
                                          , ByVal com_pc_id As String _
                                          , ByVal ver_sbt As String _
                                          , ByVal table_name As String) As DataRow

        Dim dataRow As DataRow = Nothing
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        sql.AppendLine(" SELECT              ")
        sql.AppendLine(" *                   ")
        sql.AppendLine(" FROM                ")
        sql.AppendLine(" T070VerInf          ")
        sql.AppendLine(" WHERE 1 = 1         ")
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(com_member_id))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(com_pc_id))
        sql.AppendLine(" AND ver_sbt = " + SqlHelper.GetSqlCharForString(ver_sbt))
        ' The table name narrows only kinds "01" and "02"; for any other kind it is ignored, so
        ' ver_sbt "AB" with table_name "X" returns the first AB row of that member and PC.
        Select Case ver_sbt
            Case "01", "02"
                sql.AppendLine(" AND table_name = " + SqlHelper.GetSqlCharForString(table_name))
        End Select
        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            dataRow = query.GetFirstRow()
            Return dataRow
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

    Public Shared Function UpdateVer(ByVal dAccess As DataAccess _
                                     , ByVal update_ver As String _
                                     , ByVal ver_sbts As String() _
                                     , ByVal table_name As String _
                                     , ByVal kbn As Integer) As Boolean
        Dim bln As Boolean = False
        Dim blnNeedTableName As Boolean = False
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        Try
            sql.AppendLine(" UPDATE T070VerInf SET   ")
            ' kbn 0 writes download_ver; any other value writes update_ver.
            If kbn = 0 Then
                sql.AppendLine(" download_ver = " + SqlHelper.GetSqlCharForString(update_ver))
            Else
                sql.AppendLine(" update_ver = " + SqlHelper.GetSqlCharForString(update_ver))
            End If
            sql.AppendLine(" WHERE 1 = 1         ")
            sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' The OR chain starts from the always-false 1 <> 1, so each kind adds one alternative
            ' and an empty ver_sbts array matches no row.
            sql.AppendLine(" AND ( 1 <> 1 ")
            For Each ver_sbt As String In ver_sbts
                sql.AppendLine(" OR ver_sbt = " + SqlHelper.GetSqlCharForString(ver_sbt))
                Select Case ver_sbt
                    Case "01", "02"
                        blnNeedTableName = True
                End Select
            Next
            sql.AppendLine(" ) ")
            ' Once any listed kind is "01" or "02", the table filter applies to the whole
            ' statement: for {"01", "AB"} and table "X", the AB row is updated only if its
            ' table_name is also X.
            If blnNeedTableName = True Then
                sql.AppendLine(" AND table_name = " + SqlHelper.GetSqlCharForString(table_name))
            End If
            query = dAccess.CreatePreparedQuery(sql.ToString)
            query.ExecuteNoQuery()
            ' True means the statement ran without error, not that any row changed; errors surface
            ' as exceptions instead of False.
            bln = True
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try

        Return bln

    End Function

    Public Shared Function GetMasterVer(ByVal ver_sbts As String() _
                                      , ByVal argVersion As String) As DataTable
        Dim dt As New DataTable
        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder

        sql.AppendLine(" SELECT ")
        sql.AppendLine("  com_member_id,")
        sql.AppendLine("  com_pc_id,")
        sql.AppendLine("  ver_sbt,")
        sql.AppendLine("  table_name,")
        sql.AppendLine("  table_name_jp,")
        sql.AppendLine("  download_ver,")
        sql.AppendLine("  update_ver,")
        sql.AppendLine("  before_check_date")
        sql.AppendLine(" FROM T070VerInf ")
        sql.AppendLine(" WHERE 1 = 1         ")
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        ' Same always-false seed as UpdateVer, so an empty ver_sbts gives an empty table.
        sql.AppendLine(" AND ( 1 <> 1 ")
        For Each ver_sbt As String In ver_sbts
            sql.AppendLine(" OR ver_sbt = " + SqlHelper.GetSqlCharForString(ver_sbt))
        Next
        sql.AppendLine(" ) ")

        ' argVersion is compared with table_name, and only when it is neither Nothing nor empty;
        ' otherwise every table of the listed kinds is returned.
        If Not String.IsNullOrEmpty(argVersion) Then
            sql.AppendLine("AND table_name = " + SqlHelper.GetSqlCharForString(argVersion))
        End If

        ' Rows come back grouped by kind, then ordered by update_ver, then by table_name_jp.
        sql.AppendLine(" ORDER BY ")
        sql.AppendLine("     ver_sbt ")
        sql.AppendLine("     ,update_ver ")
        sql.AppendLine("     ,table_name_jp ")

        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            query.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function

    Public Shared Function GetABUpdateVer() As String

        Dim dao As DataAccess = Nothing
        Dim query As PreparedQuery = Nothing
        Dim sql As New StringBuilder
        Dim drVerInf As DataRow = Nothing

        sql.AppendLine(" SELECT update_ver")
        sql.AppendLine(" FROM T070VerInf")
        sql.AppendLine(" WHERE ver_sbt = 'AB'")
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))

        Try
            query = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
            drVerInf = query.GetFirstRow

            ' No AB row gives String.Empty; a DBNull update_ver also ends up as an empty string
            ' through ToString.
            If drVerInf Is Nothing Then
                Return String.Empty
            End If
            Return drVerInf.Item("update_ver").ToString
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Writes centerSysDate as update_ver of the AB row for this member and PC on the caller's
    ''' accessor; GetABUpdateVer reads it back.
    ''' </summary>
    Public Shared Sub UpdABUpdateVer(ByVal dAccess As DataAccess, ByVal centerSysDate As String)

        Dim sql As New StringBuilder
        Dim query As PreparedQuery = Nothing

        sql.AppendLine(" UPDATE T070VerInf SET")
        sql.AppendLine(" update_ver = " + SqlHelper.GetSqlCharForString(centerSysDate))
        sql.AppendLine(" WHERE ver_sbt = 'AB'")
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        Try
            query = dAccess.CreatePreparedQuery(sql.ToString)
            query.ExecuteNoQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Sub

    Public Shared Sub Upd01UpdateVer()
        Dim sql As New StringBuilder
        Dim query As PreparedQuery = Nothing
        ' All three version columns of every kind "01" row for this member and PC are set to this
        ' one fixed value; there is no table_name filter, so every table of that kind is reset at
        ' once.
        Dim strGyomuver As String = "19700101090000"
        sql.AppendLine(" UPDATE T070VerInf SET")
        sql.AppendLine(" download_ver = " + SqlHelper.GetSqlCharForString(strGyomuver))
        sql.AppendLine(" ,update_ver = " + SqlHelper.GetSqlCharForString(strGyomuver))
        sql.AppendLine(" ,before_check_date = " + SqlHelper.GetSqlCharForString(strGyomuver))
        sql.AppendLine(" WHERE ver_sbt = '01'")
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        ' Unlike the other updaters, this one runs on an instance it obtains itself, which End
        ' Using disposes.
        Using dao As DataAccess = DataAccess.GetInstance
            Try
                query = dao.CreatePreparedQuery(sql.ToString)
                query.ExecuteNoQuery()
            Catch ex As Exception
                Throw ex
            Finally
                If query IsNot Nothing Then
                    query.Dispose()
                End If
            End Try
        End Using

    End Sub

    Public Shared Sub UpdateBeforeCheckDate(ByVal dAccess As DataAccess, ByVal ver_sbt As String, ByVal table_name As String, ByVal table_name_jp As String)

        Dim sql As New StringBuilder
        Dim query As PreparedQuery = Nothing
        sql.AppendLine(" UPDATE T070VerInf SET")
        ' The stamp is the time from SqlHelper.GetNowDateTime, formatted as yyyyMMddHHmmss and
        ' placed directly into the SQL text.
        sql.AppendLine(" before_check_date = " + SqlHelper.GetNowDateTime().ToString("yyyyMMddHHmmss"))
        ' A row is stamped only when kind, table_name and table_name_jp all match, along with the
        ' current member and PC.
        sql.AppendLine(" WHERE ver_sbt = " + SqlHelper.GetSqlCharForString(ver_sbt))
        sql.AppendLine(" AND table_name = " + SqlHelper.GetSqlCharForString(table_name))
        sql.AppendLine(" AND table_name_jp = " + SqlHelper.GetSqlCharForString(table_name_jp))
        sql.AppendLine(" AND com_member_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        sql.AppendLine(" AND com_pc_id = " + SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        Try
            query = dAccess.CreatePreparedQuery(sql.ToString)
            query.ExecuteNoQuery()
        Catch ex As Exception
            Throw ex
        Finally
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Sub

End Class

End Namespace

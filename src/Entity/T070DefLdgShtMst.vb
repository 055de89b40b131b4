' Reads, copies and deletes rows of the T070DefLdgShtMst table, each row identified by
' comprint_no. Every method builds its SQL as text in a StringBuilder, embeds keys and values
' through SqlHelper, and runs it through a Byd.Connection PreparedQuery that is disposed before
' the method returns. FindByPrimaryKey gets its own DataAccess from DataAccess.GetInstance, while
' the copy and delete methods run on the DataAccess the caller passes in. No state is kept between
' calls, and every member is Shared.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
    Public Class T070DefLdgShtMst


#Region "主キーで検索"
        ''' <summary>
        ''' 主キーで検索
        ''' </summary>
        ''' <param name="comPrintNo">共通印刷№</param>
        ''' <returns>検索結果DataTable</returns>
        Public Shared Function FindByPrimaryKey(ByVal comPrintNo As String) As DataTable

            Dim dAccess As DataAccess = Nothing
            Dim ret As DataTable = Nothing

            dAccess = Nothing
            ' The selected column list leaves out pos_select, although SelectInsertCopyData copies
            ' it, so the returned table holds every copied column except that one.
            Dim sql As New StringBuilder

            sql.Append("select ")

            sql.Append("  comprint_no")

            sql.Append(", report_type_nm")
            sql.Append(", report_file_nm")
            sql.Append(", free_item_cnt")
            sql.Append(", nifuda_cnt")
            sql.Append(", print_cnt")
            sql.Append(", item_cnt")
            sql.Append(", print_misc_kb")

            sql.Append(", ins_ymd")
            sql.Append(", upd_ymd")

            sql.Append(" from ")

            sql.Append("T070DefLdgShtMst ")
            sql.Append("where ")

            ' The key is matched by equality, so a copy made by SelectInsertCopyData under a
            ' suffixed key such as ABC#001 is not found by a search for ABC.
            sql.Append("comprint_no = " + SqlHelper.GetSqlCharForString(comPrintNo))

            dAccess = DataAccess.GetInstance()

            'クエリ作成
            Using preQuery As Byd.Connection.PreparedQuery = dAccess.CreatePreparedQuery(sql.ToString())

                Try

                    Dim dt As New DataTable

                    preQuery.Fill(dt)

                    ' The table reaches ret only after Fill returns; if Fill throws, the exception
                    ' leaves the method and nothing is returned.
                    ret = dt

                Finally
                    preQuery.Dispose()
                End Try

            End Using

            Return ret
        End Function
#End Region

#Region "複写登録"
        ''' <summary>
        ''' Duplicates one master row into a new row with a single INSERT ... SELECT. The source is
        ''' the row whose comprint_no equals argParam("comprint_no"), and the new key is built from
        ''' argParam("copy_no"). report_type_nm and report_file_nm come from argParam("report_nm")
        ''' and argParam("report_file_nm"). The count and flag columns and pos_select are carried
        ''' over, and both timestamps are set anew. The Hashtable must hold all four entries, since
        ''' ToString is called directly on three of them.
        ''' </summary>
        Public Shared Function SelectInsertCopyData(ByVal dAccess As Byd.Connection.DataAccess, _
                                                     ByVal argParam As System.Collections.Hashtable) As Boolean

            Dim sql As New System.Text.StringBuilder
            Dim preQuery As Byd.Connection.PreparedQuery = Nothing
            Dim ret As Boolean = False

            '2015/05/29 追加開始
            'INSERT　発行文句に従ってバッチ作成
            sql.AppendLine("INSERT INTO T070DefLdgShtMst      ")
            sql.AppendLine("(                                 ")
            sql.AppendLine(" comprint_no                      ")
            sql.AppendLine(",report_type_nm                   ")
            sql.AppendLine(",report_file_nm                   ")
            sql.AppendLine(",free_item_cnt                    ")
            sql.AppendLine(",nifuda_cnt                       ")
            sql.AppendLine(",print_cnt                        ")
            sql.AppendLine(",item_cnt                         ")
            sql.AppendLine(",print_misc_kb                    ")
            sql.AppendLine(",ins_ymd                          ")
            sql.AppendLine(",upd_ymd                          ")
            sql.AppendLine(",pos_select                       ")
            sql.AppendLine(")                                 ")
            sql.AppendLine("SELECT                            ")
            'KEY
            sql.AppendLine(" rtrim(comprint_no) + " + SqlHelper.GetSqlCharForString("#" + SqlHelper.GetSqlCharForNumber(argParam.Item("copy_no")).PadLeft(3, "0"c)))

            sql.AppendLine("," + SqlHelper.GetSqlCharForString(argParam.Item("report_nm").ToString()) + " AS report_type_nm ")
            sql.AppendLine("," + SqlHelper.GetSqlCharForString(argParam.Item("report_file_nm").ToString()) + "  AS report_file_nm")
            sql.AppendLine(",free_item_cnt                    ")
            sql.AppendLine(",nifuda_cnt                       ")
            sql.AppendLine(",print_cnt                        ")
            sql.AppendLine(",item_cnt                         ")
            sql.AppendLine(",print_misc_kb                    ")

            '登録日時
            sql.AppendLine("," + SqlHelper.ConvertSqlDate() + "AS ins_ymd")
            '更新日時
            sql.AppendLine("," + SqlHelper.ConvertSqlDate() + "AS upd_ymd")

            sql.AppendLine(",pos_select                       ")
            sql.AppendLine("FROM" & vbTab & "T070DefLdgShtMst       ")
            ' WHERE 1=1 lets every key condition that follows begin with AND.
            sql.AppendLine("WHERE 1=1                         ")
            'KEY
            sql.AppendLine("AND comprint_no =" + SqlHelper.GetSqlCharForString(argParam.Item("comprint_no").ToString()))
            Try
                'クエリ生成 【NULL】は考慮しない ==> テーブルは NOT NULL
                preQuery = dAccess.CreatePreparedQuery(sql.ToString)
                preQuery.ExecuteNoQuery()
                ' ret is set only after the statement runs, and any failure is rethrown, so a call
                ' either returns True or throws.
                ret = True

            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try


            Return ret

            '2015/05/29 追加終了

        End Function

#End Region

#Region "物理削除"
        ''' <summary>
        ''' Deletes every row whose comprint_no equals the comprint_no column of dr; no other column
        ''' of dr is read.
        ''' </summary>
        Public Shared Function PhysicalDelete(ByVal dAccess As Byd.Connection.DataAccess, _
                                               ByVal dr As DataRow) As Boolean

            Dim sql As New System.Text.StringBuilder
            Dim preQuery As Byd.Connection.PreparedQuery = Nothing
            Dim ret As Boolean = False

            '2015/05/28 追加開始

            sql.AppendLine("DELETE FROM T070DefLdgShtMst")
            sql.AppendLine("WHERE 1=1                   ")
            ' This is an equality match, so copies keyed ABC#001 and so on stay in the table when
            ' ABC is deleted.
            sql.AppendLine("AND comprint_no       =" + SqlHelper.GetSqlCharForString(dr.Item("comprint_no")))


            Try
                'クエリ生成
                preQuery = dAccess.CreatePreparedQuery(sql.ToString)
                preQuery.ExecuteNoQuery()
                ret = True
            Catch ex As Exception
                Throw ex
            Finally
                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If
            End Try


            Return ret

            '2015/05/28 追加終了

        End Function
#End Region

    End Class
End Namespace

' Reads the T070MenuSetting table for the member and PC IDs held in SystemContext.
' FindByPrimaryKey returns the first row matching an object kind, menu kind and button name.
' GetMenuButtonData returns all rows at a menu level, narrowed to one menu ID unless the level is
' "0", sorted for building panels. Both dispose the prepared query in Finally and rethrow any
' error to the caller.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility


Namespace Entity
    Public Class T070MenuSetting

        ''' <summary>
        ''' メニュー設定マスタを取得する
        ''' </summary>
        ''' <param name="object_kbn">オブジェクト区分</param>
        ''' <param name="menu_kbn">メニュー区分</param>
        ''' <param name="button_nm">ボタン名称</param>
        ''' <returns>操作権限レコード</returns>
        Public Shared Function FindByPrimaryKey( _
                            ByVal object_kbn As String, _
                            ByVal menu_kbn As String, _
                            ByVal button_nm As String) As DataRow


            Dim ret As DataRow = Nothing
            Dim pQuery As PreparedQuery = Nothing
            Dim retDR As DataRow
            Dim sql As New StringBuilder

            sql.Append(" SELECT              ")
            sql.Append(" *                   ")
            sql.Append(" FROM                ")
            sql.Append(" T070MenuSetting     ")
            sql.Append(" WHERE 1 = 1         ")
            ' The SystemContext IDs are added to every lookup, so rows of other members or PCs are
            ' never returned.
            sql.Append(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.Append(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sql.Append(" AND object_kbn = " & SqlHelper.GetSqlCharForString(object_kbn))
            sql.Append(" AND menu_kbn = " & SqlHelper.GetSqlCharForString(menu_kbn))
            sql.Append(" AND button_nm = " & SqlHelper.GetSqlCharForString(button_nm))

            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                ' The row from GetFirstRow is passed back unchanged, so the caller receives
                ' whatever the query object yields when no setting matches.
                ret = pQuery.GetFirstRow

                retDR = ret
            Catch ex As Exception
                Throw ex
            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            Return retDR
        End Function

        ''' <summary>
        ''' メニュー設定マスタを取得する
        ''' </summary>
        ''' <param name="level">メニュー階層1:画面2:ボタン</param>
        ''' <param name="menu_id">メニューID</param>
        ''' <returns>操作権限テーブル</returns>
        Public Shared Function GetMenuButtonData( _
                            ByVal level As String, _
                            ByVal menu_id As String) As DataTable


            Dim retDT As DataTable = New DataTable
            Dim pQuery As PreparedQuery = Nothing


            Dim sql As New StringBuilder

            sql.Append(" SELECT              ")
            sql.Append(" *                   ")
            sql.Append(" FROM                ")
            sql.Append(" T070MenuSetting     ")
            sql.Append(" WHERE 1 = 1         ")
            sql.Append(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sql.Append(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            ' The level is formatted through GetSqlCharForNumber, so it is compared as a number
            ' rather than as quoted text.
            sql.Append(" AND menu_level = " & SqlHelper.GetSqlCharForNumber(level))
            ' A trimmed level of "0" skips the menu_id condition and returns every row at that
            ' level; any other level returns only the given menu's rows.
            If Not level.Trim.Equals("0") Then
                sql.Append(" AND menu_id = " & SqlHelper.GetSqlCharForString(menu_id))
            End If
            sql.Append(" ORDER BY            ")
            ' Sorting by object kind, then panel name, then SORT keeps each panel's buttons
            ' together and in their set order.
            sql.Append(" OBJECT_KBN,BUTTON_PANEL_NM,SORT            ")

            Try
                pQuery = DataAccess.GetInstance.CreatePreparedQuery(sql.ToString)
                pQuery.Fill(retDT)
            Catch ex As Exception
                Throw ex
            Finally
                If pQuery IsNot Nothing Then
                    pQuery.Dispose()
                End If
            End Try

            ' With no matching rows, the result is an empty table, not Nothing.
            Return retDT
        End Function
    End Class
End Namespace

' Reads and writes rows of the T070SepDefLdgShtMstBDw table by building SQL text in a
' StringBuilder and running it through a PreparedQuery. Every statement except the lock query in
' HaitaBody limits rows to the current com_member_id, com_pc_id, login_group_id and login_user_id
' taken from SystemContext, so each context reads and changes only its own rows. The write methods
' run on the DataAccess the caller passes in, which keeps them on whatever connection the caller
' controls, while GetInitData gets its own through DataAccess.GetInstance. Each Boolean method
' disposes its query in Finally, rethrows any failure, and returns True once its statement has
' run, so a caller sees either True or an exception.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity
''' <summary>
''' All members are Shared and the class keeps no fields, so callers use the class name directly and
''' nothing is carried between calls.
''' </summary>
Public Class T070SepDefLdgShtMstBDw


#Region "画面項目の初期表示を取得する"
    ''' <summary>
    ''' 画面項目の初期表示を取得する
    ''' </summary>
    ''' <param name="argSelectRow">選択行</param>
    ''' <returns>データテーブル</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function GetInitData(argSelectRow As DataRow) As DataTable
        ' Returns the rows for the current context as a DataTable, optionally narrowed to one
        ' comreport_no and comprint_eda_no taken from a selected row.
        Dim retTable As New DataTable
        Dim query As PreparedQuery = Nothing
        Dim selectText As New StringBuilder

        selectText.AppendLine("SELECT  *                   ")
        selectText.AppendLine("FROM T070SepDefLdgShtMstBDw")
        ' WHERE 1=1 lets every following condition begin with AND, so conditions can be appended
        ' or left out without changing how the clause starts; the other statements here use the
        ' same pattern.
        selectText.AppendLine("		WHERE 1=1               ")
        ' Values from SystemContext and from the rows are joined straight into the SQL text after
        ' passing through SqlHelper, so the statement is rebuilt as new text on every call.
        selectText.AppendLine("		AND com_member_id   =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        selectText.AppendLine("		AND com_pc_id       =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        selectText.AppendLine("		AND login_group_id  =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        selectText.AppendLine("		AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' With Nothing, every row of the current context is returned; with a row, that row must
        ' have comprint_no and comprint_eda_no columns, and its comprint_no value is compared with
        ' the table's comreport_no column.
        If Not argSelectRow Is Nothing Then
            selectText.AppendLine("		AND comreport_no    =" & SqlHelper.GetSqlCharForString(argSelectRow("comprint_no").ToString))
            selectText.AppendLine("		AND comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argSelectRow("comprint_eda_no")))
        End If
        ' Sorting by the four key columns returns rows grouped by report number, then
        ' comprint_eda_no, then group_no and group_eda_no, so the caller gets a stable display
        ' order.
        selectText.AppendLine("ORDER BY             ")
        selectText.AppendLine("		comreport_no    ")
        selectText.AppendLine("     ,comprint_eda_no")
        selectText.AppendLine("		,group_no       ")
        selectText.AppendLine("     ,group_eda_no   ")
        Try
            ' Unlike the write methods, this query does not take a DataAccess from the caller, so
            ' it does not join any connection or transaction the caller has open.
            query = DataAccess.GetInstance.CreatePreparedQuery(selectText.ToString)
            ' Fill adds the result rows to retTable; when nothing matches, the caller gets an
            ' empty table rather than Nothing.
            query.Fill(retTable)
        Catch ex As Exception
            Throw ex
        Finally
            ' query stays Nothing if CreatePreparedQuery throws, and this check keeps Dispose from
            ' being called on it in that case.
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        ' The table comes back only on success; any failure has already been rethrown from the
        ' Catch block.
        Return retTable
    End Function
#End Region

#Region "コピーデーターの作成"
    ''' <summary>
    ''' コピーデーターをFromToの対象から作成
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="argParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function SelectInsertBodyData(dAccess As DataAccess, argParam As Hashtable) As Boolean
        ' Copies all rows of one comreport_no and comprint_eda_no within the current context into
        ' new rows under another comprint_eda_no. argParam must hold comreport_no,
        ' sel_comprint_eda_no (the source) and comprint_eda_no (the target).
        Dim insertQuery As New StringBuilder
        Dim query As PreparedQuery = Nothing
        Dim sTrue As Boolean = False

        ' The column list here and the SELECT list below must stay in the same order, because
        ' INSERT ... SELECT matches the columns by position, not by name.
        insertQuery.AppendLine("INSERT INTO T070SepDefLdgShtMstBDw")
        insertQuery.AppendLine("(                                     ")
        insertQuery.AppendLine("			com_member_id                ")
        insertQuery.AppendLine("			,com_pc_id                   ")
        insertQuery.AppendLine("			,login_group_id              ")
        insertQuery.AppendLine("			,login_user_id             ")
        insertQuery.AppendLine("			,comreport_no                ")
        insertQuery.AppendLine("			,comprint_eda_no             ")
        insertQuery.AppendLine("			,group_no                    ")
        insertQuery.AppendLine("			,group_eda_no                ")
        insertQuery.AppendLine("			,edit_kbn                    ")
        insertQuery.AppendLine("			,datafield                   ")
        insertQuery.AppendLine("			,item_map_nm01               ")
        insertQuery.AppendLine("			,item_leteral01              ")
        insertQuery.AppendLine("			,break_kbn01                 ")
        insertQuery.AppendLine("			,item_map_nm02               ")
        insertQuery.AppendLine("			,item_leteral02              ")
        insertQuery.AppendLine("			,break_kbn02                 ")
        insertQuery.AppendLine("			,item_map_nm03               ")
        insertQuery.AppendLine("			,item_leteral03              ")
        insertQuery.AppendLine("			,break_kbn03                     ")
        insertQuery.AppendLine("			,item_map_nm04               ")
        insertQuery.AppendLine("			,item_leteral04              ")
        insertQuery.AppendLine("			,font_nm                     ")
        insertQuery.AppendLine("			,font_size                   ")
        insertQuery.AppendLine("			,bold_kbn                    ")
        insertQuery.AppendLine("			,underline_kbn               ")
        insertQuery.AppendLine("			,italic_kbn                  ")
        insertQuery.AppendLine("			,ins_ymd                     ")
        insertQuery.AppendLine("			,upd_ymd                     ")
        insertQuery.AppendLine(")                                     ")
        ' Reads from the same table it writes to, so the copy has the same values in every column
        ' except comprint_eda_no and the two date columns.
        insertQuery.AppendLine("	SELECT                               ")
        insertQuery.AppendLine("			com_member_id                ")
        insertQuery.AppendLine("			,com_pc_id                   ")
        insertQuery.AppendLine("			,login_group_id              ")
        insertQuery.AppendLine("			,login_user_id             ")
        insertQuery.AppendLine("			,comreport_no                ")
        ' The target number is written as a fixed value in place of the source column. For
        ' example, sel_comprint_eda_no 1 and comprint_eda_no 2 produce a second set of rows
        ' identical to set 1 but numbered 2.
        insertQuery.AppendLine("         ," & SqlHelper.GetSqlCharForNumber(argParam("comprint_eda_no")) & " AS comprint_eda_no")
        insertQuery.AppendLine("			,group_no                    ")
        insertQuery.AppendLine("			,group_eda_no                ")
        insertQuery.AppendLine("			,edit_kbn                    ")
        insertQuery.AppendLine("			,datafield                   ")
        insertQuery.AppendLine("			,item_map_nm01               ")
        insertQuery.AppendLine("			,item_leteral01              ")
        insertQuery.AppendLine("			,break_kbn01                 ")
        insertQuery.AppendLine("			,item_map_nm02               ")
        insertQuery.AppendLine("			,item_leteral02              ")
        insertQuery.AppendLine("			,break_kbn02                 ")
        insertQuery.AppendLine("			,item_map_nm03               ")
        insertQuery.AppendLine("			,item_leteral03              ")
        insertQuery.AppendLine("			,break_kbn03                     ")
        insertQuery.AppendLine("			,item_map_nm04               ")
        insertQuery.AppendLine("			,item_leteral04              ")
        insertQuery.AppendLine("			,font_nm                     ")
        insertQuery.AppendLine("			,font_size                   ")
        insertQuery.AppendLine("			,bold_kbn                    ")
        insertQuery.AppendLine("			,underline_kbn               ")
        insertQuery.AppendLine("			,italic_kbn                  ")
        ' The copies get a new ins_ymd and upd_ymd from SqlHelper.ConvertSqlDate instead of
        ' keeping the dates from the source rows.
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate() & "AS ins_ymd  ")
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate() & "AS upd_ymd  ")
        insertQuery.AppendLine("	FROM T070SepDefLdgShtMstBDw          ")
        insertQuery.AppendLine("WHERE 1=1                             ")
        insertQuery.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        insertQuery.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        insertQuery.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        insertQuery.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' The source rows are chosen by context, report number and sel_comprint_eda_no;
        ' comreport_no itself is copied unchanged, so the new rows stay under the same report
        ' number.
        insertQuery.AppendLine("AND comreport_no =" & SqlHelper.GetSqlCharForString(argParam("comreport_no").ToString()))
        insertQuery.AppendLine("AND comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argParam("sel_comprint_eda_no")))

        Try
            query = dAccess.CreatePreparedQuery(insertQuery.ToString)
            ' If no source rows match, the statement inserts nothing and the method still returns
            ' True.
            query.ExecuteNoQuery()
            sTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        Return sTrue
    End Function
#End Region


#Region "コピーデーターの作成"
    ''' <summary>
    ''' コピーデーターをFromToの対象から作成印字No#連番の追加
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="argParam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function SelectInsertCopyBodyData(dAccess As DataAccess, argParam As Hashtable) As Boolean
        ' Same copy as SelectInsertBodyData, except that the new rows also get a new report number
        ' made from the old one plus a copy suffix. argParam must also hold copy_no.
        Dim insertQuery As New StringBuilder
        Dim query As PreparedQuery = Nothing
        Dim sTrue As Boolean = False


        insertQuery.AppendLine("INSERT INTO T070SepDefLdgShtMstBDw")
        insertQuery.AppendLine("(                                     ")
        insertQuery.AppendLine("			com_member_id                ")
        insertQuery.AppendLine("			,com_pc_id                   ")
        insertQuery.AppendLine("			,login_group_id              ")
        insertQuery.AppendLine("			,login_user_id             ")
        insertQuery.AppendLine("			,comreport_no                ")
        insertQuery.AppendLine("			,comprint_eda_no             ")
        insertQuery.AppendLine("			,group_no                    ")
        insertQuery.AppendLine("			,group_eda_no                ")
        insertQuery.AppendLine("			,edit_kbn                    ")
        insertQuery.AppendLine("			,datafield                   ")
        insertQuery.AppendLine("			,item_map_nm01               ")
        insertQuery.AppendLine("			,item_leteral01              ")
        insertQuery.AppendLine("			,break_kbn01                 ")
        insertQuery.AppendLine("			,item_map_nm02               ")
        insertQuery.AppendLine("			,item_leteral02              ")
        insertQuery.AppendLine("			,break_kbn02                 ")
        insertQuery.AppendLine("			,item_map_nm03               ")
        insertQuery.AppendLine("			,item_leteral03              ")
        insertQuery.AppendLine("			,break_kbn03                     ")
        insertQuery.AppendLine("			,item_map_nm04               ")
        insertQuery.AppendLine("			,item_leteral04              ")
        insertQuery.AppendLine("			,font_nm                     ")
        insertQuery.AppendLine("			,font_size                   ")
        insertQuery.AppendLine("			,bold_kbn                    ")
        insertQuery.AppendLine("			,underline_kbn               ")
        insertQuery.AppendLine("			,italic_kbn                  ")
        insertQuery.AppendLine("			,ins_ymd                     ")
        insertQuery.AppendLine("			,upd_ymd                     ")
        insertQuery.AppendLine(")                                     ")
        insertQuery.AppendLine("	SELECT                               ")
        insertQuery.AppendLine("			com_member_id                ")
        insertQuery.AppendLine("			,com_pc_id                   ")
        insertQuery.AppendLine("			,login_group_id              ")
        insertQuery.AppendLine("			,login_user_id             ")
        ' The new comreport_no is the source value with trailing spaces removed by rtrim, then "#"
        ' and the copy_no text padded with zeros to three characters. For example, if copy_no
        ' gives the text 7, report ABC becomes ABC#007. Text that is already three or more
        ' characters long is not padded or shortened.
        insertQuery.AppendLine("	        ,rtrim(comreport_no) + " & SqlHelper.GetSqlCharForString("#" & SqlHelper.GetSqlCharForNumber(argParam("copy_no")).PadLeft(3, "0"c)))
        ' comprint_eda_no is also replaced by argParam("comprint_eda_no"), so the copy can be
        ' renumbered at the same time as it is renamed.
        insertQuery.AppendLine("         ," & SqlHelper.GetSqlCharForNumber(argParam("comprint_eda_no")) & " AS comprint_eda_no")
        insertQuery.AppendLine("			,group_no                    ")
        insertQuery.AppendLine("			,group_eda_no                ")
        insertQuery.AppendLine("			,edit_kbn                    ")
        insertQuery.AppendLine("			,datafield                   ")
        insertQuery.AppendLine("			,item_map_nm01               ")
        insertQuery.AppendLine("			,item_leteral01              ")
        insertQuery.AppendLine("			,break_kbn01                 ")
        insertQuery.AppendLine("			,item_map_nm02               ")
        insertQuery.AppendLine("			,item_leteral02              ")
        insertQuery.AppendLine("			,break_kbn02                 ")
        insertQuery.AppendLine("			,item_map_nm03               ")
        insertQuery.AppendLine("			,item_leteral03              ")
        insertQuery.AppendLine("			,break_kbn03                     ")
        insertQuery.AppendLine("			,item_map_nm04               ")
        insertQuery.AppendLine("			,item_leteral04              ")
        insertQuery.AppendLine("			,font_nm                     ")
        insertQuery.AppendLine("			,font_size                   ")
        insertQuery.AppendLine("			,bold_kbn                    ")
        insertQuery.AppendLine("			,underline_kbn               ")
        insertQuery.AppendLine("			,italic_kbn                  ")
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate() & "AS ins_ymd  ")
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate() & "AS upd_ymd  ")
        insertQuery.AppendLine("	FROM T070SepDefLdgShtMstBDw          ")
        insertQuery.AppendLine("WHERE 1=1                             ")
        insertQuery.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        insertQuery.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        insertQuery.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        insertQuery.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' The source is still found under the original comreport_no from argParam, not under the
        ' new suffixed number.
        insertQuery.AppendLine("AND comreport_no =" & SqlHelper.GetSqlCharForString(argParam("comreport_no").ToString()))
        insertQuery.AppendLine("AND comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(argParam("sel_comprint_eda_no")))

        Try
            query = dAccess.CreatePreparedQuery(insertQuery.ToString)
            query.ExecuteNoQuery()
            ' As in the plain copy, zero matching source rows still give True.
            sTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        Return sTrue
    End Function
#End Region

#Region "登録処理"
    ''' <summary>
    ''' 明細部テーブルにデーターを登録します。
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="dr">明細行</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function InsertBodyData(dAccess As DataAccess, dr As DataRow) As Boolean
        ' Inserts one detail row built from the fixed list of columns in dr, with the four context
        ' columns taken from SystemContext rather than from dr.
        Dim insertQuery As New StringBuilder
        Dim query As PreparedQuery = Nothing
        Dim sTrue As Boolean = False

        insertQuery.AppendLine("INSERT INTO T070SepDefLdgShtMstBDw")
        insertQuery.AppendLine("(                                     ")
        insertQuery.AppendLine("			com_member_id                ")
        insertQuery.AppendLine("			,com_pc_id                   ")
        insertQuery.AppendLine("			,login_group_id              ")
        insertQuery.AppendLine("			,login_user_id             ")
        insertQuery.AppendLine("			,comreport_no                ")
        insertQuery.AppendLine("			,comprint_eda_no             ")
        insertQuery.AppendLine("			,group_no                    ")
        insertQuery.AppendLine("			,group_eda_no                ")
        insertQuery.AppendLine("			,edit_kbn                    ")
        insertQuery.AppendLine("			,datafield                   ")
        insertQuery.AppendLine("			,item_map_nm01               ")
        insertQuery.AppendLine("			,item_leteral01              ")
        insertQuery.AppendLine("			,break_kbn01                 ")
        insertQuery.AppendLine("			,item_map_nm02               ")
        insertQuery.AppendLine("			,item_leteral02              ")
        insertQuery.AppendLine("			,break_kbn02                 ")
        insertQuery.AppendLine("			,item_map_nm03               ")
        insertQuery.AppendLine("			,item_leteral03              ")
        insertQuery.AppendLine("			,break_kbn03                     ")
        insertQuery.AppendLine("			,item_map_nm04               ")
        insertQuery.AppendLine("			,item_leteral04              ")
        insertQuery.AppendLine("			,font_nm                     ")
        insertQuery.AppendLine("			,font_size                   ")
        insertQuery.AppendLine("			,bold_kbn                    ")
        insertQuery.AppendLine("			,underline_kbn               ")
        insertQuery.AppendLine("			,italic_kbn                  ")
        insertQuery.AppendLine("			,ins_ymd                     ")
        insertQuery.AppendLine("			,upd_ymd                     ")
        ' The VALUES list must keep exactly the order of the column list above; a value added or
        ' moved on only one side would shift every later value into the wrong column.
        insertQuery.AppendLine(")VALUES(                              ")
        ' The context values are taken from SystemContext, not from dr, so a row cannot be
        ' inserted under another member, PC, group or user.
        insertQuery.AppendLine(SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        insertQuery.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        insertQuery.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        insertQuery.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' ToString on a DBNull value gives an empty string, so an empty cell in dr reaches
        ' SqlHelper as empty text rather than as Nothing.
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("comreport_no").ToString))
        ' comprint_eda_no and group_eda_no go through GetSqlCharForNumber and are passed as the
        ' raw cell values, while the other columns from dr are passed as text to
        ' GetSqlCharForString.
        insertQuery.AppendLine("         ," & SqlHelper.GetSqlCharForNumber(dr("comprint_eda_no")))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("group_no").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForNumber(dr("group_eda_no")))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("edit_kbn").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("datafield").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_map_nm01").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_leteral01").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("break_kbn01").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_map_nm02").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_leteral02").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("break_kbn02").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_map_nm03").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_leteral03").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("break_kbn03").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_map_nm04").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("item_leteral04").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("font_nm").ToString))
        ' font_size is also passed as text through GetSqlCharForString, the same way as the name
        ' and flag columns.
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("font_size").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("bold_kbn").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("underline_kbn").ToString))
        insertQuery.AppendLine("			," & SqlHelper.GetSqlCharForString(dr("italic_kbn").ToString))
        ' Both ins_ymd and upd_ymd get the same SqlHelper.ConvertSqlDate value when the row is
        ' first inserted.
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate())
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate())
        insertQuery.AppendLine(") ")
        Try
            query = dAccess.CreatePreparedQuery(insertQuery.ToString)
            query.ExecuteNoQuery()
            sTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        Return sTrue
    End Function
#End Region

#Region "明細部の登録処理"
    ''' <summary>
    ''' 明細部テーブルにデーターを登録します。
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="dr">明細行</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function InsertBodyDataForDynamicsCol(dAccess As DataAccess, dr As DataRow) As Boolean
        ' Inserts one row whose column list comes from the columns of dr's own DataTable instead
        ' of a fixed list, so a table with a different set of columns can be saved with the same
        ' method.
        Dim insertQuery As New StringBuilder
        Dim query As PreparedQuery = Nothing
        Dim sTrue As Boolean = False
        ' i only tells the first column from the rest, so that a comma goes before every name
        ' except the first.
        Dim i As Integer = 0
        insertQuery.AppendLine("INSERT INTO T070SepDefLdgShtMstBDw")
        insertQuery.AppendLine("(                                     ")
        ' Each column's Caption is used as the database column name, so captions must match the
        ' table's column names exactly. Every column of the DataTable is listed, including the
        ' context and date columns.
        For Each col As DataColumn In dr.Table.Columns
            insertQuery.AppendLine(IIf(i = 0, "", ",").ToString & col.Caption)
            i += 1
        Next
        insertQuery.AppendLine(")VALUES(                              ")
        ' The four context values are always written first and the two dates last. The values line
        ' up with the names only when the DataTable lists com_member_id, com_pc_id, login_group_id
        ' and login_user_id as its first four columns and ins_ymd and upd_ymd as its last two.
        insertQuery.AppendLine(SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        insertQuery.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        insertQuery.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        insertQuery.AppendLine("	," & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' Second pass over the same columns, in the same order, to write the values that come from
        ' dr.
        For Each col As DataColumn In dr.Table.Columns
            ' The six empty branches skip the columns whose values are written from SystemContext
            ' or from SqlHelper.ConvertSqlDate, so each of them appears only once in VALUES.
            If col.Caption.Equals("com_member_id") Then
            ElseIf col.Caption.Equals("com_pc_id") Then
            ElseIf col.Caption.Equals("login_group_id") Then
            ElseIf col.Caption.Equals("login_user_id") Then
            ElseIf col.Caption.Equals("ins_ymd") Then
            ElseIf col.Caption.Equals("upd_ymd") Then
            Else
                ' Every remaining value, numeric or not, goes through GetSqlCharForString with the
                ' two False flags, and is read by caption, so captions must be unique within the
                ' table.
                insertQuery.AppendLine("," & SqlHelper.GetSqlCharForString(dr.Item(col.Caption), False, False))
            End If
        Next
        ' These two dates fill the last two positions of the column list, expected to be ins_ymd
        ' and upd_ymd.
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate())
        insertQuery.AppendLine("	        ," & SqlHelper.ConvertSqlDate())
        insertQuery.AppendLine(") ")
        Try
            query = dAccess.CreatePreparedQuery(insertQuery.ToString)
            query.ExecuteNoQuery()
            sTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        Return sTrue
    End Function
#End Region

#Region "更新処理"
    ''' <summary>
    ''' 明細部の更新処理
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="dr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function UpdateBodyData(dAccess As DataAccess, dr As DataRow) As Boolean
        ' Overwrites the editable columns of one detail row, found by its full key, with the
        ' values in dr.
        Dim updateQuery As New StringBuilder
        Dim query As PreparedQuery = Nothing
        Dim sTrue As Boolean = False

        updateQuery.AppendLine("UPDATE T070SepDefLdgShtMstBDw SET")
        ' Here the cell objects are passed to GetSqlCharForString directly, without the ToString
        ' call InsertBodyData uses, so DBNull cells reach SqlHelper as DBNull.
        updateQuery.AppendLine("		 edit_kbn			  =      " & SqlHelper.GetSqlCharForString(dr("edit_kbn")))
        updateQuery.AppendLine("		,datafield            =      " & SqlHelper.GetSqlCharForString(dr("datafield")))
        updateQuery.AppendLine("		,item_map_nm01        =      " & SqlHelper.GetSqlCharForString(dr("item_map_nm01")))
        updateQuery.AppendLine("		,item_leteral01       =      " & SqlHelper.GetSqlCharForString(dr("item_leteral01")))
        updateQuery.AppendLine("		,break_kbn01          =      " & SqlHelper.GetSqlCharForString(dr("break_kbn01")))
        updateQuery.AppendLine("		,item_map_nm02        =      " & SqlHelper.GetSqlCharForString(dr("item_map_nm02")))
        updateQuery.AppendLine("		,item_leteral02       =      " & SqlHelper.GetSqlCharForString(dr("item_leteral02")))
        updateQuery.AppendLine("		,break_kbn02          =      " & SqlHelper.GetSqlCharForString(dr("break_kbn02")))
        updateQuery.AppendLine("		,item_map_nm03        =      " & SqlHelper.GetSqlCharForString(dr("item_map_nm03")))
        updateQuery.AppendLine("		,item_leteral03       =      " & SqlHelper.GetSqlCharForString(dr("item_leteral03")))
        updateQuery.AppendLine("		,break_kbn03          =      " & SqlHelper.GetSqlCharForString(dr("break_kbn03")))
        updateQuery.AppendLine("		,item_map_nm04        =      " & SqlHelper.GetSqlCharForString(dr("item_map_nm04")))
        updateQuery.AppendLine("		,item_leteral04       =      " & SqlHelper.GetSqlCharForString(dr("item_leteral04")))
        updateQuery.AppendLine("		,font_nm              =      " & SqlHelper.GetSqlCharForString(dr("font_nm")))
        updateQuery.AppendLine("		,font_size            =      " & SqlHelper.GetSqlCharForString(dr("font_size")))
        updateQuery.AppendLine("		,bold_kbn             =      " & SqlHelper.GetSqlCharForString(dr("bold_kbn")))
        updateQuery.AppendLine("		,underline_kbn        =      " & SqlHelper.GetSqlCharForString(dr("underline_kbn")))
        updateQuery.AppendLine("		,italic_kbn           =      " & SqlHelper.GetSqlCharForString(dr("italic_kbn")))
        ' Only upd_ymd is refreshed; ins_ymd is not touched, so the original insert date survives
        ' updates.
        updateQuery.AppendLine("		,upd_ymd              =      " & SqlHelper.ConvertSqlDate())
        ' The row is found by the four context columns plus comreport_no, comprint_eda_no,
        ' group_no and group_eda_no. None of these key columns is in the SET list, so an update
        ' cannot move a row to another key.
        updateQuery.AppendLine("WHERE 1=1   ")
        updateQuery.AppendLine("AND com_member_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        updateQuery.AppendLine("AND com_pc_id =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        updateQuery.AppendLine("AND login_group_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        updateQuery.AppendLine("AND login_user_id =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' If dr's key matches no row, the UPDATE changes nothing and the method still returns
        ' True.
        updateQuery.AppendLine("AND comreport_no =" & SqlHelper.GetSqlCharForString(dr("comreport_no").ToString))
        updateQuery.AppendLine("AND comprint_eda_no =" & SqlHelper.GetSqlCharForNumber(dr("comprint_eda_no")))
        updateQuery.AppendLine("AND group_no =" & SqlHelper.GetSqlCharForString(dr("group_no").ToString))
        updateQuery.AppendLine("AND group_eda_no =" & SqlHelper.GetSqlCharForNumber(dr("group_eda_no")))
        Try
            query = dAccess.CreatePreparedQuery(updateQuery.ToString)
            query.ExecuteNoQuery()
            sTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        Return sTrue
    End Function
#End Region

#Region "物理削除処理"
    ''' <summary>
    ''' 明細部テーブルから削除をします。
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="dr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function PhysicalDeleteBody(dAccess As DataAccess, dr As DataRow) As Boolean

        ' Deletes every group row under one report number and comprint_eda_no for the current
        ' context, not just a single group line.
        Dim query As PreparedQuery = Nothing
        Dim deleteSql As New StringBuilder
        Dim sTrue As Boolean = False
        deleteSql.AppendLine("DELETE FROM T070SepDefLdgShtMstBDw")
        deleteSql.AppendLine("WHERE 1=1                         ")
        deleteSql.AppendLine("AND com_member_id     =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        deleteSql.AppendLine("AND com_pc_id         =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        deleteSql.AppendLine("AND login_group_id    =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        deleteSql.AppendLine("AND login_user_id   =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' As in GetInitData, the row's comprint_no value is compared with the table's comreport_no
        ' column, so dr must have a comprint_no column.
        deleteSql.AppendLine("AND comreport_no       =" & SqlHelper.GetSqlCharForString(dr("comprint_no")))
        ' Adding comprint_eda_no limits the delete to one set of rows; PhysicalDeleteBodyAll
        ' leaves this condition out.
        deleteSql.AppendLine("AND comprint_eda_no   =" & SqlHelper.GetSqlCharForNumber(dr("comprint_eda_no")))

        Try
            query = dAccess.CreatePreparedQuery(deleteSql.ToString)
            query.ExecuteNoQuery()
            sTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        Return sTrue
    End Function
#End Region


#Region "物理削除処理全レコード【Z08R01V01】"
    ''' <summary>
    ''' 明細部オールテーブルから削除をします。
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="dr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function PhysicalDeleteBodyAll(dAccess As DataAccess, dr As DataRow) As Boolean

        ' Deletes all rows of one report number for the current context, whatever their
        ' comprint_eda_no, for example sets 1, 2 and 3 together.
        Dim query As PreparedQuery = Nothing
        Dim deleteSql As New StringBuilder
        Dim sTrue As Boolean = False
        deleteSql.AppendLine("DELETE FROM T070SepDefLdgShtMstBDw")
        deleteSql.AppendLine("WHERE 1=1                         ")
        deleteSql.AppendLine("AND com_member_id     =" & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
        deleteSql.AppendLine("AND com_pc_id         =" & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
        deleteSql.AppendLine("AND login_group_id    =" & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
        deleteSql.AppendLine("AND login_user_id   =" & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
        ' Without a comprint_eda_no condition, every set under this report number for the current
        ' context is removed in one statement.
        deleteSql.AppendLine("AND comreport_no       =" & SqlHelper.GetSqlCharForString(dr("comprint_no")))

        Try
            query = dAccess.CreatePreparedQuery(deleteSql.ToString)
            query.ExecuteNoQuery()
            sTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        Return sTrue
    End Function
#End Region

#Region "排他制御"
    ''' <summary>
    ''' 排他制御
    ''' </summary>
    ''' <param name="dAccess"></param>
    ''' <param name="argPrintNo">印字ＮＯ</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' SYS_LOCKにはログインしたユーザがデータの追加処理を行っていない場合データがInsertされる。
    ''' </remarks>
    Public Overloads Shared Function HaitaBody(dAccess As DataAccess, argPrintNo As String) As Boolean

        ' Takes exclusive locks on this table's rows for one report number so that other sessions
        ' wait until the caller's work on the same connection is finished.
        Dim query As PreparedQuery = Nothing
        Dim selectSql As New StringBuilder
        Dim hTrue As Boolean = False
        '2009.10.13 SQLなんか違う時にそのまま返す
        If SystemContext.SysInfo.SQLType <> SystemContext.SqlType.SqlServer Then
            Return True
        End If
        selectSql.AppendLine("SELECT * FROM T070SepDefLdgShtMstBDw")
        ' XLOCK takes exclusive locks and HOLDLOCK keeps them until the end of the current
        ' transaction, so the lock only outlasts this statement when dAccess is inside a
        ' transaction.
        selectSql.AppendLine("WITH(XLOCK,HOLDLOCK) ")
        selectSql.AppendLine("WHERE 1=1")

        ' Only comreport_no is filtered, with no context columns, so rows of that report number
        ' belonging to every member, PC, group and user are locked.
        selectSql.AppendLine(" AND comreport_no  =" & SqlHelper.GetSqlCharForString(argPrintNo))

        Try
            query = dAccess.CreatePreparedQuery(selectSql.ToString)
            ' The SELECT is run with ExecuteNoQuery because only the locks matter; the selected
            ' rows are never read.
            query.ExecuteNoQuery()
            hTrue = True
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
        ' True means the lock statement ran; a blocked or failed lock comes back as an exception
        ' instead of False.
        Return hTrue
    End Function
#End Region

End Class
End Namespace

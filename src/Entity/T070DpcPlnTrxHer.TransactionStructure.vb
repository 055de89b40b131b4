' Turns database rows into T070DpcPlnTrxData records for this class. CheckSyukasakiData reports
' whether a destination row exists for a management number and this machine's member and PC IDs.
' SelectTransactionHeadData runs three getters with the same extra conditions and merges their
' results on primary_key into one table. CreateTransactionStructure(kanriNo) selects with a single
' kanri_no condition and hands row 0 to the row-index overload, which passes the DataRow to the
' DataRow overload.
Option Strict Off
Option Explicit On

Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
    Partial Public Class T070DpcPlnTrxHer

        ''' <summary>
        ''' 送り先が登録されたデータは存在するかを判定する
        ''' </summary>
        Public Shared Function CheckSyukasakiData(ByVal dAccess As DataAccess, ByVal kanno As String) As Boolean
            ' The result stays False unless the query returns at least one row.
            CheckSyukasakiData = False
            Dim dt As DataTable = New DataTable
            Dim pquery As PreparedQuery = Nothing

            Try
                Dim sql As New System.Text.StringBuilder
                sql.AppendLine(" SELECT kanri_no from T070DpcPlnTrxHer_2 ")
                ' All three values pass through SqlHelper.GetSqlCharForString and are concatenated
                ' into the text, so a row matches only when the number, member ID and PC ID all
                ' agree.
                sql.AppendLine(" WHERE kanri_no = " & SqlHelper.GetSqlCharForString(kanno))
                sql.AppendLine(" AND saki_com_member_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComMemberID))
                sql.AppendLine(" AND saki_com_pc_id = " & SqlHelper.GetSqlCharForString(Configuration.SystemContext.ComPcID))
                pquery = dAccess.CreatePreparedQuery(sql.ToString)

                pquery.Fill(dt)
                If dt.Rows.Count > 0 Then
                    Return True
                End If
            Catch ex As Exception
                Throw ex
            Finally
                ' The query is disposed on both the normal path and the rethrow path.
                If pquery IsNot Nothing Then pquery.Dispose()
            End Try
        End Function

        Public Shared Function SelectTransactionHeadData(ByRef data As DataTable, ByVal ParamArray conditionList() As String) As Boolean

            SelectTransactionHeadData = False
            Dim dt As New DataTable
            Dim tableHer As DataTable = Nothing
            Dim tableData As DataTable = Nothing
            Dim tableChu As DataTable = Nothing

            Try

                ' The leading " and " lets each getter append the text after its own where clause;
                ' for example {"a=1","b=2"} becomes " and a=1 and b=2".
                Dim whereText As String = String.Join(" and ", conditionList)
                whereText = " and " & whereText

                ' Each getter runs only if the previous one returned rows, so the result is True
                ' only when all three tables are non-empty.
                tableHer = GetT070DpcPlnTrxHerData1(DataAccess.GetInstance, whereText, String.Empty)
                If tableHer.Rows.Count > 0 Then

                    tableData = GetT070DpcPlnTrxHerData2(DataAccess.GetInstance, whereText, String.Empty)
                    If tableData.Rows.Count > 0 Then

                        tableChu = GetT070DpcPlnTrxHerData3(DataAccess.GetInstance, whereText, String.Empty)
                        If tableChu.Rows.Count > 0 Then

                            'キーの設定
                            tableHer.PrimaryKey = New DataColumn() {tableHer.Columns("primary_key")}
                            ' With primary keys set, Merge combines rows that share a primary_key
                            ' value into one row rather than appending duplicates.
                            tableData.PrimaryKey = New DataColumn() {tableData.Columns("primary_key")}
                            tableChu.PrimaryKey = New DataColumn() {tableChu.Columns("primary_key")}
                            tableHer.AcceptChanges()
                            tableData.AcceptChanges()
                            tableChu.AcceptChanges()

                            '統合処理
                            tableHer.Merge(tableData)
                            ' After both merges, tableHer holds the columns of all three tables.
                            tableHer.Merge(tableChu)

                            tableHer.AcceptChanges()
                            ' A copy is kept because the three source tables are disposed in
                            ' Finally.
                            dt = tableHer.Copy

                            SelectTransactionHeadData = True

                        End If
                    End If
                End If

            Catch ex As Exception
                ' Errors are logged and not rethrown, so the caller sees only False.
                WriteErrLog.i(ex)
            Finally
                If tableHer IsNot Nothing Then tableHer.Dispose()
                If tableData IsNot Nothing Then tableData.Dispose()
                If tableChu IsNot Nothing Then tableChu.Dispose()
                tableHer = Nothing
                tableData = Nothing
                tableChu = Nothing
            End Try

            ' data is assigned on every path; it is an empty table unless the merge finished.
            data = dt

        End Function


        ''' <summary>
        ''' 処理管理番号から取引データを作成する
        ''' </summary>
        Public Shared Function CreateTransactionStructure(ByVal kanriNo As String) As T070DpcPlnTrxData?

            Dim tmpTrxNo As New List(Of String)

            ' The column is qualified with T070DpcPlnTrxHer_1, the table name the getters' joined
            ' SQL is expected to use.
            tmpTrxNo.Add(String.Format("T070DpcPlnTrxHer_1.kanri_no = {0}", SqlHelper.GetSqlCharForString(kanriNo)))

            'データテーブルの取得
            Dim dtData As New DataTable
            If SelectTransactionHeadData(dtData, tmpTrxNo.ToArray()) Then
                If dtData.Rows.Count > 0 Then
                    ' Only the first row is converted, even when several rows match.
                    Return CreateTransactionStructure(dtData, 0)
                End If
            End If

            ' Nothing is returned when selection fails or finds no rows.
            Return Nothing

        End Function

        ''' <summary>
        ''' 取引データの構造体を作成する
        ''' </summary>
        Public Shared Function CreateTransactionStructure(ByVal src As DataTable, ByVal row As Integer) As T070DpcPlnTrxData

            Dim trxData As New T070DpcPlnTrxData

            ' An out-of-range index returns an empty new structure instead of throwing; for
            ' example, row 3 of a 3-row table gives the empty structure.
            If row >= 0 AndAlso row < src.Rows.Count Then
                Return CreateTransactionStructure(src.Rows(row))
            End If

            Return trxData

        End Function

    End Class
End Namespace

' Stores per-machine grid column settings in T070DispColumnChange, keyed by the machine id from
' Configuration.SystemContext.MachineId together with a program id and a grid name. GetColumns
' reads the saved columns of one grid in sort order, DelData removes all of them, and InsertData
' adds one row from a DispColum. InsertData does not check for an existing row, so replacing a
' grid's layout means calling DelData first and then InsertData once per column. Without DelData
' the old rows remain, and GetColumns returns both sets.
Imports System.Text
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity
    Public Class T070DispColumnChange

        ''' <summary>
        ''' Runs on its own DataAccess from DataAccess.GetInstance rather than on one supplied by
        ''' the caller. It returns every table column of the matching rows, ordered by the sort
        ''' value.
        ''' </summary>
        Public Shared Function GetColumns(ByVal pgid As String, ByVal gridnm As String) As DataTable

            Dim ret As New DataTable
            Dim sql As New StringBuilder

            Dim preQuery As Byd.Connection.PreparedQuery = Nothing
            sql.Append(" SELECT                ")
            sql.Append(" *                     ")
            sql.Append(" FROM                  ")
            sql.Append(" T070DispColumnChange  ")
            sql.Append(" WHERE 1 = 1           ")
            sql.Append(" AND machineid = " + SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
            sql.Append(" AND pgid = " + SqlHelper.GetSqlCharForString(pgid))
            sql.Append(" AND gridnm = " + SqlHelper.GetSqlCharForString(gridnm))
            sql.Append(" ORDER BY              ")
            sql.Append(" sort                  ")

            Try

                'クエリ生成
                preQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString)
                preQuery.Fill(ret)

                ' The Finally block runs after this Return and disposes the query once the table
                ' has been filled.
                Return ret

            Catch ex As Exception
                Throw ex
            Finally

                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If

            End Try

        End Function

        ''' <summary>
        ''' Runs on the caller's DataAccess, the same kind of parameter InsertData takes. It removes
        ''' only the current machine's rows for pgid and gridnm, so settings saved by other machines
        ''' are left untouched.
        ''' </summary>
        Public Shared Sub DelData(ByVal dAccess As Byd.Connection.DataAccess, ByVal pgid As String, ByVal gridnm As String)

            Dim sql As New StringBuilder

            Dim preQuery As Byd.Connection.PreparedQuery = Nothing
            sql.Append(" DELETE                ")
            sql.Append(" FROM                  ")
            sql.Append(" T070DispColumnChange  ")
            sql.Append(" WHERE 1 = 1           ")
            sql.Append(" AND machineid = " + SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
            sql.Append(" AND pgid = " + SqlHelper.GetSqlCharForString(pgid))
            sql.Append(" AND gridnm = " + SqlHelper.GetSqlCharForString(gridnm))

            Try

                'クエリ生成
                preQuery = dAccess.CreatePreparedQuery(sql.ToString)
                preQuery.ExecuteNoQuery()

            Catch ex As Exception
                Throw ex
            Finally

                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If

            End Try

        End Sub

        Public Shared Sub InsertData(ByVal dAccess As Byd.Connection.DataAccess, ByVal col As DispColum)

            Dim sql As New StringBuilder

            Dim preQuery As Byd.Connection.PreparedQuery = Nothing
            sql.Append(" INSERT INTO           ")
            sql.Append(" T070DispColumnChange  ")
            ' No column list is given, so the table's columns must be in the order the values
            ' follow: machine id, pgid, gridnm, columnnm, sort, display.
            sql.Append(" VALUES                ")
            sql.Append(" (" + SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
            sql.Append(" ," + SqlHelper.GetSqlCharForString(col.pgid))
            sql.Append(" ," + SqlHelper.GetSqlCharForString(col.gridnm))
            sql.Append(" ," + SqlHelper.GetSqlCharForString(col.columnnm))
            ' sort is the only value that goes through the number helper, and it is the column
            ' GetColumns orders by.
            sql.Append(" ," + SqlHelper.GetSqlCharForNumber(col.sort))
            sql.Append(" ," + SqlHelper.GetSqlCharForString(col.display))
            sql.Append(" )")

            Try

                'クエリ生成
                preQuery = dAccess.CreatePreparedQuery(sql.ToString)
                preQuery.ExecuteNoQuery()

            Catch ex As Exception
                Throw ex
            Finally

                If preQuery IsNot Nothing Then
                    preQuery.Dispose()
                End If

            End Try

        End Sub

        ''' <summary>
        ''' Holds one grid column's settings as passed to InsertData. The machine id is not a member
        ''' because InsertData always takes it from the system context.
        ''' </summary>
        Public Structure DispColum
            Dim pgid As String
            Dim gridnm As String
            Dim columnnm As String
            Dim sort As Integer
            Dim display As String
        End Structure

    End Class
End Namespace

' Stores a per-machine on/off flag for each pair of program id and control name. Reads and writes
' both go through FindByPrimaryKey. GetToggleState turns the stored toggleState into a Boolean.
' SaveToggleState uses the row's presence to choose insert or update, then runs that statement in
' its own transaction.
Option Explicit On
Imports System.Text
Imports Byd.Connection
Imports Byd.Connection.PreparedQuery


Namespace Entity
Public Class T070WrkToggleState
    ''' <summary>
    ''' トグル状態(T070WrkToggleState)を取得する。
    ''' </summary>
    ''' <param name="pgId">プログラムID(String)</param>
    ''' <param name="controlNm">コントロール名(String)</param>
    ''' <returns>トグル状態(T070WrkToggleState)DataRow</returns>

    Public Shared Function FindByPrimaryKey(ByVal pgId As String, ByVal controlNm As String) As DataRow
        Dim Obj_DataAccess As DataAccess = Nothing
        Dim Return_DataRow As DataRow = Nothing

        Dim builder As New StringBuilder
        builder.Append("select ")
        builder.Append("* ")
        builder.Append("from ")
        builder.Append("T070WrkToggleState ")
        builder.Append("where ")
        ' Rows are keyed by the current machine id plus pgId and controlNm, so each machine keeps
        ' its own flags.
        builder.Append("machineId = " + Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
        builder.Append("and pgId = " + Utility.SqlHelper.GetSqlCharForString(pgId))
        builder.Append("and controlNm = " + Utility.SqlHelper.GetSqlCharForString(controlNm))
        Obj_DataAccess = DataAccess.GetInstance()

        Using obj_Query As PreparedQuery = Obj_DataAccess.CreatePreparedQuery(builder.ToString())
            Try
                ' Callers here treat a Nothing result as no saved state for the pair.
                Return_DataRow = obj_Query.GetFirstRow()
                Return Return_DataRow
            Finally
                obj_Query.Dispose()
            End Try
        End Using
    End Function

    Public Shared Function GetToggleState(ByVal pgId As String, ByVal controlNm As String) As Boolean
        Dim Obj_DataAccess As DataAccess = Nothing
        Dim Return_DataRow As DataRow = Nothing
        Dim Return_Boolean As Boolean = False

        Return_DataRow = FindByPrimaryKey(pgId, controlNm)
        If (Not Return_DataRow Is Nothing) Then
            ' Only the text "1" counts as on. A missing row or any other stored value gives False.
            If DBHelper.GetString(Return_DataRow.Item("toggleState")) = "1" Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If


    End Function


    Public Shared Sub SaveToggleState(ByVal pgId As String, ByVal controlNm As String, ByVal status As Boolean)
        Dim Obj_DataAccess As DataAccess = Nothing
        Dim Return_DataRow As DataRow = Nothing
        Dim Return_Boolean As Boolean = False
        Dim builder As New StringBuilder

        ' The lookup runs before BeginTransaction, on its own query.
        Return_DataRow = FindByPrimaryKey(pgId, controlNm)
        If (Return_DataRow Is Nothing) Then
            builder.Append(" INSERT INTO T070WrkToggleState ")
            ' With no column list, the values must follow the table's column order: machine id,
            ' pgId, controlNm, then the flag.
            builder.Append(" VALUES (")
            builder.Append(Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
            builder.Append("," + Utility.SqlHelper.GetSqlCharForString(pgId))
            builder.Append("," + Utility.SqlHelper.GetSqlCharForString(controlNm))
            If status = True Then
                builder.Append(",'1'")
            Else
                builder.Append(",'0'")
            End If
            builder.Append(" )")
        Else
            builder.Append(" Update T070WrkToggleState ")
            If status = True Then
                ' True is stored as '1' and False as '0', the same encoding GetToggleState reads
                ' back.
                builder.Append(" SET toggleState = '1' ")
            Else
                builder.Append(" SET toggleState = '0' ")
            End If
            builder.Append(" WHERE ")
            builder.Append("machineId = " + Utility.SqlHelper.GetSqlCharForString(Configuration.SystemContext.MachineId))
            builder.Append("and pgId = " + Utility.SqlHelper.GetSqlCharForString(pgId))
            builder.Append("and controlNm = " + Utility.SqlHelper.GetSqlCharForString(controlNm))

        End If


        Obj_DataAccess = DataAccess.GetInstance()
        'トランザクション開始
        Obj_DataAccess.BeginTransaction()

        Using obj_Query As PreparedQuery = Obj_DataAccess.CreatePreparedQuery(builder.ToString())
            Try
                obj_Query.ExecuteNoQuery()
            Catch ex As Exception
                ' On failure the transaction is rolled back and the exception rethrown, so Commit
                ' below runs only after a successful statement.
                Obj_DataAccess.Rollback()
                Throw
            Finally
                obj_Query.Dispose()

            End Try
        End Using

        Obj_DataAccess.Commit()

    End Sub
End Class
End Namespace

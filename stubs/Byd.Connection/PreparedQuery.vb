' Stand-in for Byd.Connection.PreparedQuery of the company data-access library (Byd.Connection), which
' is not available. It holds the SQL as the caller wrote it (T-SQL) and its :name parameters, and runs
' it on SQLite through its DataAccess, translating the T-SQL just before it runs (SqlTranslator).
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Byd.Connection

    Public Class PreparedQuery
        Implements IDisposable

        Private ReadOnly _access As DataAccess
        Private ReadOnly _sql As String
        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ' Parameters declared without a value (SetString(name) / SetInt(name)), filled per row by Insert.
        Private ReadOnly _columns As New List(Of KeyValuePair(Of String, TypeCode))

        Private Shared ReadOnly BackupPattern As New Regex( _
            "^\s*BACKUP\s+DATABASE\s+(\[(?<db>[^\]]*)\]|(?<db>\S+))\s+TO\s+DISK\s*=\s*N?'(?<path>(?:[^']|'')*)'", _
            RegexOptions.IgnoreCase)

        Friend Sub New(ByVal access As DataAccess, ByVal sql As String)
            _access = access
            _sql = sql
        End Sub

        Public Sub SetString(ByVal name As String, ByVal value As String)
            _values(Key(name)) = If(value Is Nothing, CObj(DBNull.Value), value)
        End Sub

        Public Sub SetInt(ByVal name As String, ByVal value As Integer)
            _values(Key(name)) = value
        End Sub

        Public Sub SetLong(ByVal name As String, ByVal value As Long)
            _values(Key(name)) = value
        End Sub

        Public Sub SetDouble(ByVal name As String, ByVal value As Double)
            _values(Key(name)) = value
        End Sub

        Public Sub SetDecimal(ByVal name As String, ByVal value As Decimal)
            ' SQLite has no decimal: whole values go as integers, others as doubles.
            If Decimal.Truncate(value) = value AndAlso value >= Long.MinValue AndAlso value <= Long.MaxValue Then
                _values(Key(name)) = CLng(value)
            Else
                _values(Key(name)) = CDbl(value)
            End If
        End Sub

        Public Sub SetDate(ByVal name As String, ByVal value As DateTime)
            ' Same text form as GETDATE() (SqlFunctions.DateText), so stored dates compare alike.
            _values(Key(name)) = value.ToString(SqlFunctions.DateTimeFormat, CultureInfo.InvariantCulture)
        End Sub

        ''' <summary>Declares a string parameter whose value Insert takes from the row's column of that name.</summary>
        Public Sub SetString(ByVal name As String)
            _columns.Add(New KeyValuePair(Of String, TypeCode)(Key(name), TypeCode.String))
        End Sub

        ''' <summary>Declares an integer parameter whose value Insert takes from the row's column of that name.</summary>
        Public Sub SetInt(ByVal name As String)
            _columns.Add(New KeyValuePair(Of String, TypeCode)(Key(name), TypeCode.Int32))
        End Sub

        Private Shared Function Key(ByVal name As String) As String
            Return name.TrimStart(":"c, "@"c)
        End Function

        Private Function NewCommand() As SqliteCommand
            Dim lockTimeout As Integer = -1
            Dim cmd As SqliteCommand = _access.NewCommand(SqlTranslator.Translate(_sql, _access, lockTimeout))
            If lockTimeout >= 0 Then
                _access.SetLockTimeout(lockTimeout)
                cmd.CommandTimeout = CInt(Math.Ceiling(lockTimeout / 1000.0))
            End If
            For Each pair As KeyValuePair(Of String, Object) In _values
                cmd.Parameters.Add(New SqliteParameter(":" & pair.Key, pair.Value))
            Next
            Return cmd
        End Function

        Public Function Fill(ByVal table As DataTable) As Integer
            Using cmd As SqliteCommand = NewCommand()
                Using adapter As New SqliteDataAdapter(cmd)
                    Return adapter.Fill(table)
                End Using
            End Using
        End Function

        Public Function GetFirstRow() As DataRow
            Dim table As New DataTable()
            Fill(table)
            If table.Rows.Count = 0 Then Return Nothing
            Return table.Rows(0)
        End Function

        Public Function ExecuteNoQuery() As Integer
            Dim backup As Match = BackupPattern.Match(_sql)
            If backup.Success Then
                _access.Backup(backup.Groups("db").Value, backup.Groups("path").Value.Replace("''", "'"))
                Return -1
            End If
            Using cmd As SqliteCommand = NewCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Runs the statement once per row, the declared parameters taken from the row's columns.</summary>
        Public Function Insert(ByVal table As DataTable) As Integer
            Dim count As Integer = 0
            Using cmd As SqliteCommand = NewCommand()
                Dim params As New List(Of SqliteParameter)
                For Each column As KeyValuePair(Of String, TypeCode) In _columns
                    Dim p As New SqliteParameter(":" & column.Key)
                    cmd.Parameters.Add(p)
                    params.Add(p)
                Next
                For Each row As DataRow In table.Rows
                    For i As Integer = 0 To _columns.Count - 1
                        Dim value As Object = row(_columns(i).Key)
                        If Not IsDBNull(value) Then
                            value = If(_columns(i).Value = TypeCode.Int32, CObj(Convert.ToInt32(value)), Convert.ToString(value))
                        End If
                        params(i).Value = value
                    Next
                    count += cmd.ExecuteNonQuery()
                Next
            End Using
            Return count
        End Function

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

End Namespace

' Stand-in for Byd.Connection.DataAccess of the company data-access library (Byd.Connection), which is
' not available. It keeps the library's settings (SetProperty) and hands out the shared or a separate
' instance (GetInstance), each over its own SQLite connection (Mono.Data.Sqlite) to the file named by
' "Data Source" in the ADO.NET-style connection string; "Initial Catalog" is the database name that the
' SQL Server questions (sys.database_files, BACKUP DATABASE) are answered with.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.IO
Imports System.Threading
Imports Mono.Data.Sqlite

Namespace Byd.Connection

    Public Class DataAccess
        Implements IDisposable

        Private Shared ReadOnly _settings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly _lock As New Object()
        Private Shared _shared As DataAccess
        ' Instances with an open transaction, so that a second instance used on the same thread and
        ' file can work inside it (SQLite locks the whole file for writing).
        Private Shared ReadOnly _txOwners As New List(Of DataAccess)

        Private ReadOnly _connectionString As String   ' Nothing: the shared instance, which reads the setting when it connects
        Private _cn As SqliteConnection
        Private _tx As SqliteTransaction
        Private _txDepth As Integer
        Private _txThread As Integer
        Private _host As DataAccess                    ' instance whose transaction this one runs inside
        Private _savepoint As String
        Private _lockTimeout As Integer = -1           ' milliseconds, from SET LOCK_TIMEOUT; -1 = default wait

        Friend DatabaseFile As String
        Friend Catalog As String = String.Empty

        Shared Sub New()
            SqlFunctions.Register()
        End Sub

        Private Sub New(ByVal connectionString As String)
            _connectionString = connectionString
        End Sub

        ''' <summary>Stores a library setting: "provider", "ConnectionString", "InstanceStatus" ("new").</summary>
        Public Shared Sub SetProperty(ByVal name As String, ByVal value As String)
            If String.Equals(name, "provider", StringComparison.OrdinalIgnoreCase) AndAlso _
               value <> "Framework.Connection.SqlServerDbProvider" AndAlso value <> "Framework.Connection.OleDbProvider" Then
                Throw New ArgumentException("Unknown provider: " & value)
            End If
            SyncLock _lock
                _settings(name) = value
            End SyncLock
        End Sub

        ''' <summary>The shared instance, or a new separate one once after SetProperty("InstanceStatus", "new").</summary>
        Public Shared Function GetInstance() As DataAccess
            SyncLock _lock
                Dim status As String = Nothing
                If _settings.TryGetValue("InstanceStatus", status) AndAlso String.Equals(status, "new", StringComparison.OrdinalIgnoreCase) Then
                    _settings.Remove("InstanceStatus")
                    Return New DataAccess(Setting("ConnectionString"))
                End If
                If _shared Is Nothing Then _shared = New DataAccess(Nothing)
                Return _shared
            End SyncLock
        End Function

        Private Shared Function Setting(ByVal name As String) As String
            Dim value As String = Nothing
            _settings.TryGetValue(name, value)
            Return If(value, String.Empty)
        End Function

        Public Sub Connect()
            If _cn IsNot Nothing AndAlso _cn.State = ConnectionState.Open Then Return
            Dim cs As String = _connectionString
            If cs Is Nothing Then
                SyncLock _lock
                    cs = Setting("ConnectionString")
                End SyncLock
            End If
            Dim b As New DbConnectionStringBuilder()
            b.ConnectionString = cs
            Dim src As String = If(b.ContainsKey("Data Source"), CStr(b("Data Source")), String.Empty)
            If String.IsNullOrEmpty(src) Then Throw New InvalidOperationException("The connection string names no Data Source: " & cs)
            Catalog = If(b.ContainsKey("Initial Catalog"), CStr(b("Initial Catalog")), String.Empty)
            If Path.DirectorySeparatorChar = "/"c Then src = src.Replace("\"c, "/"c)
            If Not Path.IsPathRooted(src) Then src = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, src)
            DatabaseFile = Path.GetFullPath(src)
            ' FailIfMissing: a missing file fails here instead of being created empty. Default Timeout:
            ' seconds a statement waits while another connection holds the file.
            _cn = New SqliteConnection("Data Source=" & DatabaseFile & ";FailIfMissing=True;Default Timeout=30")
            _cn.Open()
        End Sub

        Public Sub Close()
            Rollback()
            If _cn IsNot Nothing Then
                _cn.Dispose()
                _cn = Nothing
            End If
        End Sub

        Public Sub BeginTransaction()
            If _txDepth > 0 Then
                _txDepth += 1
                Return
            End If
            Connect()
            Dim host As DataAccess = FindHost()
            If host IsNot Nothing Then
                _host = host
                _savepoint = "byd" & Guid.NewGuid().ToString("N")
                Run("SAVEPOINT " & _savepoint)
            Else
                _tx = _cn.BeginTransaction()   ' BEGIN IMMEDIATE: the write lock is taken now
            End If
            _txDepth = 1
            _txThread = Thread.CurrentThread.ManagedThreadId
            SyncLock _txOwners
                _txOwners.Add(Me)
            End SyncLock
        End Sub

        Public Sub Commit()
            If _txDepth = 0 Then Return
            _txDepth -= 1
            If _txDepth > 0 Then Return
            If _host IsNot Nothing Then
                If _host._tx IsNot Nothing Then Run("RELEASE SAVEPOINT " & _savepoint)
            Else
                _tx.Commit()
            End If
            EndTransaction()
        End Sub

        Public Sub Rollback()
            If _txDepth = 0 Then Return
            If _host IsNot Nothing Then
                If _host._tx IsNot Nothing Then
                    Run("ROLLBACK TO SAVEPOINT " & _savepoint)
                    Run("RELEASE SAVEPOINT " & _savepoint)
                End If
            Else
                _tx.Rollback()
            End If
            EndTransaction()
        End Sub

        Private Sub EndTransaction()
            _txDepth = 0
            If _tx IsNot Nothing Then _tx.Dispose()
            _tx = Nothing
            _host = Nothing
            SyncLock _txOwners
                _txOwners.Remove(Me)
            End SyncLock
        End Sub

        ' Another instance on the same file with its own transaction open on this thread: waiting for it
        ' would never end, so this instance's transaction becomes a savepoint inside it.
        Private Function FindHost() As DataAccess
            SyncLock _txOwners
                For Each other As DataAccess In _txOwners
                    If other IsNot Me AndAlso other._tx IsNot Nothing AndAlso other._txThread = Thread.CurrentThread.ManagedThreadId _
                       AndAlso other.DatabaseFile = DatabaseFile Then Return other
                Next
            End SyncLock
            Return Nothing
        End Function

        Private Sub Run(ByVal sql As String)
            Using cmd As SqliteCommand = NewCommand(sql)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Function CreatePreparedQuery(ByVal sql As String) As PreparedQuery
            Connect()
            Return New PreparedQuery(Me, sql)
        End Function

        ''' <summary>A command on this instance's connection (or its host's), inside the open transaction.</summary>
        Friend Function NewCommand(ByVal sql As String) As SqliteCommand
            Connect()
            Dim owner As DataAccess = If(_host, Me)
            Dim cmd As SqliteCommand = owner._cn.CreateCommand()
            cmd.CommandText = sql
            cmd.Transaction = owner._tx
            If _lockTimeout >= 0 Then cmd.CommandTimeout = CInt(Math.Ceiling(_lockTimeout / 1000.0))
            Return cmd
        End Function

        ''' <summary>SET LOCK_TIMEOUT n: later statements of this instance wait at most n ms for a lock.</summary>
        Friend Sub SetLockTimeout(ByVal milliseconds As Integer)
            _lockTimeout = milliseconds
        End Sub

        ''' <summary>BACKUP DATABASE [db] TO DISK = 'path': a copy of the database file.</summary>
        Friend Sub Backup(ByVal database As String, ByVal target As String)
            Connect()
            If Catalog <> String.Empty AndAlso Not String.Equals(database, Catalog, StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidOperationException("Database '" & database & "' does not exist.")
            End If
            File.Copy(DatabaseFile, target, True)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

End Namespace

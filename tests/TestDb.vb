Imports System.IO
Imports Mono.Data.Sqlite
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' The tests' database: a fresh SQLite file made once per run from src/Database/Schema.sql, at the
''' place the shipped Configuration\Settings.XML names, and the login context the host program sets.
''' </summary>
Public Module TestDb

    Public Const MemberId As String = "M0000001"
    Public Const PcId As String = "P01"
    Public Const GroupId As String = "G01"
    Public Const UserId As String = "U01"

    Private _ready As Boolean

    Public ReadOnly Property BaseDir As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    ''' <summary>Makes the database once, loads the shipped settings and sets the login context.</summary>
    Public Sub Init()
        If Not _ready Then
            Dim settings As SysSettings = SystemContext.GetSettings("Configuration\Settings.XML")
            Dim file As String = Path.Combine(BaseDir, settings.DataSource.Replace("\"c, Path.DirectorySeparatorChar))
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            If IO.File.Exists(file) Then IO.File.Delete(file)
            SqliteConnection.CreateFile(file)
            Using cn As New SqliteConnection("Data Source=" & file)
                cn.Open()
                Using cmd As SqliteCommand = cn.CreateCommand()
                    cmd.CommandText = IO.File.ReadAllText(Path.Combine(BaseDir, "Database", "Schema.sql"))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            If Not SystemContext.Initialize() Then Throw New InvalidOperationException("SystemContext.Initialize failed")
            _ready = True
        End If
        SystemContext.ComMemberID = MemberId
        SystemContext.ComPcID = PcId
        SystemContext.LoginGroupID = GroupId
        SystemContext.LoginUserID = UserId
    End Sub

    ''' <summary>Init, then the login context of a member and PC of one test class alone.</summary>
    Public Sub InitMember(ByVal memberId As String, ByVal pcId As String)
        Init()
        SystemContext.ComMemberID = memberId
        SystemContext.ComPcID = pcId
    End Sub

    ''' <summary>Deletes the member's rows from each table (a test class's clean-up).</summary>
    Public Sub DeleteMemberRows(ByVal memberId As String, ByVal ParamArray tables As String())
        For Each t As String In tables
            Exec("DELETE FROM " & t & " WHERE com_member_id = '" & memberId & "'")
        Next
    End Sub

    ''' <summary>Today as yyyyMMdd, or the day addDays away.</summary>
    Public Function Today8(Optional ByVal addDays As Integer = 0) As String
        Return DateTime.Now.AddDays(addDays).ToString("yyyyMMdd")
    End Function

    ''' <summary>The column's values of every row as trimmed text.</summary>
    Public Function Column(ByVal dt As DataTable, ByVal name As String) As String()
        Dim list As New List(Of String)
        For Each r As DataRow In dt.Rows
            list.Add(CStr(r(name)).Trim())
        Next
        Return list.ToArray()
    End Function

    ''' <summary>Runs statements on the test database (test data set-up).</summary>
    Public Sub Exec(ByVal ParamArray statements As String())
        For Each sql As String In statements
            Using q = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sql)
                q.ExecuteNoQuery()
            End Using
        Next
    End Sub

    ''' <summary>Reads rows from the test database.</summary>
    Public Function Query(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Using q = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sql)
            q.Fill(dt)
        End Using
        Return dt
    End Function

End Module

Imports System.IO
Imports Mono.Data.Sqlite
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' What the missing host (its login screen and menu) does before it shows a main screen:
''' start-up check, login context, then a screen derived from BaseForm with its FormID.
''' </summary>
Public Module Program

    <STAThread>
    Public Sub Main()
        Application.EnableVisualStyles()
        ' The product runs on Japanese Windows: byte counts (Core.LpcLengthB) follow the ja-JP code page.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        CreateDatabaseIfMissing()

        If Not SystemContext.Initialize() Then
            Return
        End If

        ' The login screen's part: member, PC, group and user.
        SystemContext.ComMemberID = "EX000001"
        SystemContext.ComPcID = "P01"
        SystemContext.LoginGroupID = "G01"
        SystemContext.LoginGroupNM = "サンプルグループ"
        SystemContext.LoginUserID = "U01"
        SystemContext.LoginUserNM = "サンプル利用者"

        Application.Run(New ExampleMainForm())
    End Sub

    ''' <summary>
    ''' Makes the SQLite file that the shipped Settings.XML names, from the library's
    ''' Database\Schema.sql and this example's ExampleData.sql, on the first start.
    ''' </summary>
    Private Sub CreateDatabaseIfMissing()
        Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim settings As SysSettings = SystemContext.GetSettings("Configuration\Settings.XML")
        Dim file As String = Path.Combine(baseDir, settings.DataSource.Replace("\"c, Path.DirectorySeparatorChar))
        If IO.File.Exists(file) Then
            Return
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        SqliteConnection.CreateFile(file)
        Using cn As New SqliteConnection("Data Source=" & file)
            cn.Open()
            For Each script As String In {Path.Combine(baseDir, "Database", "Schema.sql"), Path.Combine(baseDir, "ExampleData.sql")}
                Using cmd As SqliteCommand = cn.CreateCommand()
                    cmd.CommandText = IO.File.ReadAllText(script)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

End Module

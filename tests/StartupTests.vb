Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Public Class StartupTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. The database file
    ''' is made only on the first call of the run, but the login context returns to the TestDb
    ''' member, PC, group and user each time.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    <Fact>
    Public Sub Initialize_PassesWithShippedSettings()
        Assert.True(SystemContext.Initialize())
        Assert.Equal(8, SystemContext.PCCode.Length)
    End Sub

    <Fact>
    Public Sub Initialize_DatabaseFileMissing_ShowsItsMessageAndGivesFalse()
        ' This builds the same path TestDb.Init uses: DataSource with its backslashes turned into
        ' the platform separator, under the test base directory.
        Dim file As String = IO.Path.Combine(TestDb.BaseDir, SystemContext.SysInfo.DataSource.Replace("\"c, IO.Path.DirectorySeparatorChar))
        ' The shared connection is closed first, so the file is not held open while it is renamed
        ' and Initialize has to connect again.
        Byd.Connection.DataAccess.GetInstance().Close()
        IO.File.Move(file, file & ".away")
        ' It starts True so that Assert.False below proves Initialize ran and returned False.
        Dim result As Boolean = True
        Dim msg As String
        Try
            msg = ShownMessage(Sub() result = SystemContext.Initialize())
        Finally
            ' The file is restored in Finally so that later tests in the run still find the
            ' database even if Initialize throws.
            IO.File.Move(file & ".away", file)
        End Try
        Assert.False(result)
        Assert.Equal("データベースの接続に失敗しました。", msg)
        ' With the file back, Initialize must succeed again, which also leaves the shared context
        ' usable for the next test.
        Assert.True(SystemContext.Initialize())
    End Sub

    <Theory>
    <InlineData("Q:", "アプリケーションドライブ（Q:）の情報を取得できませんでした。設定を確認してください。")>
    <InlineData("/proc", "/procドライブに書き込みできません。ドライブの状態を確認してください。")>
    Public Sub Initialize_ApplicationDriveUnknownOrReadOnly_ShowsItsMessageAndGivesFalse(ByVal drive As String, ByVal expected As String)
        Dim file As String = IO.Path.Combine(TestDb.BaseDir, "Configuration", "Settings.XML")
        ' The raw text is kept and written back as is, rather than passing the settings through
        ' SaveSettings a second time.
        Dim shipped As String = IO.File.ReadAllText(file)
        Dim settings As SysSettings = SystemContext.GetSettings("Configuration\Settings.XML")
        ' In the Theory cases, Q: is expected to be a drive whose information cannot be read, and
        ' /proc one that cannot be written.
        settings.ApplicationDrive = drive
        SystemContext.SaveSettings(settings, "Configuration\Settings.XML")
        Dim result As Boolean = True
        Dim msg As String
        Try
            msg = ShownMessage(Sub() result = SystemContext.Initialize())
        Finally
            IO.File.WriteAllText(file, shipped)
        End Try
        Assert.False(result)
        Assert.Equal(expected, msg)
        Assert.True(SystemContext.Initialize())
    End Sub

    <Fact>
    Public Sub LoginContext_LoadsMemberRowValidOnServerDate()
        ' P01 has one row ending 20000101 and one valid from 20000102 to 99991231, so today's
        ' server date selects the second; the P02 row makes the PC part of the match.
        TestDb.Exec("DELETE FROM T070MemberDic WHERE com_member_id = 'MSTART'",
            "INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm, com_pc_nm) VALUES ('MSTART','P01',19000101,20000101,'旧会員','旧PC')",
            "INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm, com_pc_nm) VALUES ('MSTART','P01',20000102,99991231,'現会員','現PC')",
            "INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm, com_pc_nm) VALUES ('MSTART','P02',20000102,99991231,'別PC会員','別PC')")
        SystemContext.ComPcID = "P01"
        SystemContext.ComMemberID = "MSTART"
        Assert.Equal("現会員", SystemContext.MemberDic.com_member_nm)
        Assert.Equal("現PC", SystemContext.MemberDic.com_pc_nm)
        ' A PC with no row leaves nothing of the previous member behind.
        SystemContext.ComPcID = "P09"
        Assert.Equal(String.Empty, SystemContext.MemberDic.com_member_nm)
        SystemContext.ComPcID = "P01"
        SystemContext.ComMemberID = String.Empty
        Assert.Equal(String.Empty, SystemContext.MemberDic.com_member_nm)
        TestDb.Exec("DELETE FROM T070MemberDic WHERE com_member_id = 'MSTART'")
    End Sub

    <Fact>
    Public Sub LoginContext_NoRowValidToday_TakesLatestEndedRow()
        ' Both rows ended before today, so no row is valid; the one with the later period, ending
        ' 20001231, is expected to be chosen.
        TestDb.Exec("DELETE FROM T070MemberDic WHERE com_member_id = 'MSTART'",
            "INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm) VALUES ('MSTART','P01',19000101,19991231,'旧々会員')",
            "INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm) VALUES ('MSTART','P01',20000101,20001231,'解約会員')")
        SystemContext.ComPcID = "P01"
        SystemContext.ComMemberID = "MSTART"
        Assert.Equal("解約会員", SystemContext.MemberDic.com_member_nm)
        TestDb.Exec("DELETE FROM T070MemberDic WHERE com_member_id = 'MSTART'")
    End Sub

End Class

Imports System.IO
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Biz
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>
''' Cash-on-delivery category, tracking numbers, database backup, support bundle and settings,
''' phone-directory lookup. Rows use keys starting with BZ.
''' </summary>
Public Class BusinessTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so TestDb.Init() runs before each
    ''' test.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

#Region "Cash-on-delivery category"

    ' Two members on fare F1 with product BZ001 billed through customer BZE1/BZB1: BZM00001 has
    ' consolidated cash on delivery (FarClcPbyFlg 1, matome_use 1), BZM00002 has not. The product rows
    ' carry a delivery day kind "Z" of these tests' own so that no other rows match the shipment.
    Private Sub AddCodRows()
        ' Each pair is a member id and its FarClcPbyFlg. The two members differ only in that flag
        ' and their id; the other three rows give both the same line, fare, settings row and
        ' product billed through BZE1/BZB1.
        For Each m As String() In {New String() {"BZM00001", "1"}, New String() {"BZM00002", "0"}}
            TestDb.Exec(
                "INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, far_mot_cd) VALUES ('" & m(0) & "', 'P01', 'U01', 20000101, 99991231, 'F1')",
                "INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, FarClcPbyFlg) VALUES ('" & m(0) & "', 'P01', 'F1', 20000101, 99991231, '" & m(1) & "')",
                "INSERT INTO T070PodStg (com_member_id, com_pc_id, login_user_id, matome_use, daibiki_sokin_kbn, del_kbn) VALUES ('" & m(0) & "', 'P01', 'U01', '1', '1', '0')",
                "INSERT INTO T070MemberFarPdtDic (com_member_id, com_pc_id, far_mot_cd, kamotsu_sho_cd, apl_stt_ymd, apl_tmt_ymd, ent_cod, bes_cod, LblPrtMemberPytMtdCod) VALUES ('" & m(0) & "', 'P01', 'F1', 'BZ001', 20000101, 99991231, 'BZE1', 'BZB1', '0')")
        Next
        ' The two product-class rows are identical except for daibiki_matome_kbn "1" and "2", the
        ' two kinds the tests expect. Their yubin_sbt "0", daibiki_sbt "1" and "Z" line up with
        ' the head values Shipment sets.
        For Each kbn As String In {"1", "2"}
            TestDb.Exec("INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, yupack_oufuk_kbn, kukoriyo_kbn, leisure_kbn, over_25kg_kbn, haitatsu_zon_shiteiyubin_sbt, haitatsushitei_sbt, haitatsushitei_yobi_sbt, jigyoshoshishobako_kbn, daibiki_matome_kbn, yumail_spsiyo_kbn, label_print_shohin_cd, RcdAplSttYmd, RcdAplTmtYmd) " &
                        "VALUES ('0', '0', '0', '1', '0', '0', '0', '0', '0', '0', '0', 'Z', '0', '" & kbn & "', '0', 'BZ001', '20000101', '99991231')")
        Next
        ' This is the billing customer that both members' product rows name, with PodCrcUtlFlg "1"
        ' over the same open-ended validity as the other rows.
        TestDb.Exec("INSERT INTO T030CmnDefpayCstmerMst (EntCod, BEsCod, PodCrcUtlFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('BZE1', 'BZB1', '1', '20000101', '99991231')")
    End Sub

    ''' <summary>
    ''' Rows are deleted by their BZ keys rather than one by one. This also clears rows left by an
    ''' AddCodRows that failed halfway, since DaibikiKbnsOfBothMembers calls this in Finally.
    ''' </summary>
    Private Sub RemoveCodRows()
        TestDb.Exec("DELETE FROM T070MemberLinDic WHERE com_member_id LIKE 'BZM%'",
                    "DELETE FROM T070MemberFarDic WHERE com_member_id LIKE 'BZM%'",
                    "DELETE FROM T070PodStg WHERE com_member_id LIKE 'BZM%'",
                    "DELETE FROM T070MemberFarPdtDic WHERE com_member_id LIKE 'BZM%'",
                    "DELETE FROM T070ConvrnPslClaCgoPdt WHERE label_print_shohin_cd = 'BZ001'",
                    "DELETE FROM T030CmnDefpayCstmerMst WHERE EntCod = 'BZE1'")
    End Sub

    ' A cash-on-delivery parcel of the member.
    Private Function Shipment(ByVal memberId As String) As T070DpcPlnTrxHer.T070DpcPlnTrxData
        ' P01/U01 match the member rows, and yubin_sbt "0" with daibiki_sbt "1" match the first
        ' columns of the product-class rows, so these rows are the ones a lookup can find.
        Dim data As New T070DpcPlnTrxHer.T070DpcPlnTrxData
        data.Head.com_member_id = memberId
        data.Head.com_pc_id = "P01"
        data.Head.login_user_id = "U01"
        data.Head.yubin_sbt = "0"
        data.Head.daibiki_sbt = "1"
        data.Head.haitatsushitei_yobi_sbt = "Z"
        data.Head.print_no = "BZ501"
        Return data
    End Function

    ''' <summary>
    ''' Func and Action cannot take ByRef parameters. This delegate type lets a lambda forward the
    ''' three out values of either GetDaibikiKbnStandard back to the caller.
    ''' </summary>
    Private Delegate Function DaibikiKbnGetter(ByVal data As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByRef product As DataRow, ByRef far As DataTable, ByRef kbn As String) As Boolean

    ' Both members' shipments through getKbn with the COD rows in place: the consolidated member's kind
    ' is "2", the other's "1". Gives the product row found for the consolidated member.
    Private Function DaibikiKbnsOfBothMembers(ByVal getKbn As DaibikiKbnGetter) As DataRow
        AddCodRows()
        Try
            Dim product As DataRow = Nothing
            Dim far As DataTable = Nothing
            Dim kbn As String = Nothing
            ' Each call gets a fresh Shipment, so nothing set on the first member's data carries
            ' over to the second.
            Assert.True(getKbn(Shipment("BZM00001"), product, far, kbn))
            Assert.Equal("2", kbn)
            ' product is ByRef and the second call overwrites it, so the consolidated member's row
            ' is kept here first.
            Dim consolidated As DataRow = product
            Assert.True(getKbn(Shipment("BZM00002"), product, far, kbn))
            Assert.Equal("1", kbn)
            Return consolidated
        Finally
            ' This runs even when an assertion fails, so no later test sees the COD rows.
            RemoveCodRows()
        End Try
    End Function

    <Fact>
    Public Sub GetDaibikiKbnStandard_Consolidated2_Otherwise1()
        ' This is the shared BizCommon version. The row it found for the consolidated member must
        ' be the BZ001 product row added by AddCodRows.
        Dim product As DataRow = DaibikiKbnsOfBothMembers(
            Function(data As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByRef p As DataRow, ByRef f As DataTable, ByRef k As String) BizCommon.GetDaibikiKbnStandard(data, p, f, k))
        Assert.Equal("BZ001", product("label_print_shohin_cd"))
    End Sub

    <Fact>
    Public Sub BizCommonEx_GetDaibikiKbnStandard_Consolidated2_Otherwise1()
        ' The same expectations run through an instance of BizCommonEx, so both versions must give
        ' the same kinds from the same rows.
        Dim biz As New BizCommonEx()
        DaibikiKbnsOfBothMembers(
            Function(data As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByRef p As DataRow, ByRef f As DataTable, ByRef k As String) biz.GetDaibikiKbnStandard(data, p, f, k))
    End Sub

    ' Limits of code list 56: rows 3/4 for consolidated ("2"), 6/7 otherwise; 4 and 7 with the security option.
    <Fact>
    Public Sub CheckShinadai_ChecksTheAmountAgainstItsLimitRow()
        ' Only CONSTANT01 is filled, one limit amount per CODE_NO.
        TestDb.Exec("INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('56', '3', '300000')",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('56', '4', '500000')",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('56', '6', '100000')",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('56', '7', '200000')")
        ' Try/Finally removes the code list 56 rows even when an assertion fails.
        Try
            Dim msg As String = Nothing
            ' Consolidated "2" without the option reads row 3: 300000 passes at exactly the limit
            ' and 300001 fails. With the option it reads row 4, where 500000 passes. For "1", row
            ' 6 makes 100001 fail and row 7 lets 200000 pass.
            Assert.True(BizCommon.CheckShinadai("2", False, "1", "1", False, 300000, msg))
            Assert.False(BizCommon.CheckShinadai("2", False, "1", "1", False, 300001, msg))
            ' msg is reused across calls, so it is checked right after the failing call that set
            ' it.
            Assert.Equal("代金引換金額が上限を超えています。", msg)
            Assert.True(BizCommon.CheckShinadai("2", False, "1", "1", True, 500000, msg))
            Assert.False(BizCommon.CheckShinadai("1", False, "1", "1", False, 100001, msg))
            Assert.True(BizCommon.CheckShinadai("1", False, "1", "1", True, 200000, msg))
            ' A later piece of a consolidated parcel only needs an amount.
            Assert.False(BizCommon.CheckShinadai("2", False, "2", "2", False, 0, msg))
            Assert.Equal("代金引換金額を入力してください。", msg)
        Finally
            TestDb.Exec("DELETE FROM T070SigStgMst WHERE SYS_CODE_ID = '56'")
        End Try
    End Sub

#End Region

#Region "Tracking numbers"

    ' The connection string the caller passes: the test database file and its catalog name.
    Private Function ConnStr() As String
        ' DataSource comes from the shared system info, with backslashes turned into the platform
        ' separator and resolved against TestDb.BaseDir. Path.Combine returns it unchanged if it
        ' is already rooted.
        Dim file As String = Path.Combine(TestDb.BaseDir, SystemContext.SysInfo.DataSource.Replace("\"c, Path.DirectorySeparatorChar))
        Return "Data Source=" & file & ";Initial Catalog=" & SystemContext.SysInfo.SqlServerCatalog
    End Function

    Private Function Range() As DataRow
        ' The row is read again after each call so the asserts see what GetOkurijyoNo wrote.
        ' Rows(0) throws if the member's range row is gone.
        Return TestDb.Query("SELECT * FROM emkbangokanri WHERE commember_id = 'BZM00001'").Rows(0)
    End Function

    <Fact>
    Public Sub GetOkurijyoNo_IssuesConsecutiveNumbersUntilTheRangeIsUsedUp()
        ' Pattern BZ501 (mod-7 check digit) and the member's range 0001000-0001002.
        TestDb.Exec("INSERT INTO emktyohyo (comprint_no, comtekiyostr_ymd, comtekiyoend_ymd, COMINVOICE_MODCHK, comgyoshu_kbn, kamotsushohin_cod, tokushuyuso_kbn, okurijo_kbn) VALUES ('BZ501', '20000101', '99991231', '7', 'BZ', '001', '0', '1')",
                    "INSERT INTO emkbangokanri (commember_id, comgyoshu_kbn, kamotsushohin_cod, tokushuyuso_kbn, okurijo_kbn, comyukokigen_ymd, cominvoice_first_ymd, cominvoice_first_hms, cominvoice_no, cominvoice_sta_no, cominvoice_end_no) VALUES ('BZM00001', 'BZ', '001', '0', '1', '99991231', '20200101', '000000', '', '0001000', '0001002')")
        Try
            Dim nos As List(Of String) = Nothing
            ' A result of 0 means numbers were issued into nos. Each is the seven-digit body plus
            ' its remainder mod 7: 1000 mod 7 = 6 gives 00010006, and 1001 mod 7 = 0 gives
            ' 00010010.
            Assert.Equal(0, TsuisekiNoProvider.GetOkurijyoNo(2, "BZM00001", "BZ501", ConnStr(), SystemContext.SqlType.SqlServer, nos))
            Assert.Equal(New String() {"00010006", "00010010"}, nos.ToArray())
            Assert.True(nos.TrueForAll(Function(n) TsuisekiNoProvider.CheckOkurijyoNo(n, "7")))
            ' cominvoice_no holds the last body issued, so only 0001002 is left in the range.
            Assert.Equal("0001001", Range()("cominvoice_no"))

            ' Two more than the one left: nothing is issued.
            Assert.Equal(-1, TsuisekiNoProvider.GetOkurijyoNo(2, "BZM00001", "BZ501", ConnStr(), SystemContext.SqlType.SqlServer, nos))
            ' A refused request leaves cominvoice_no as it was, so neither of the two numbers is
            ' reserved.
            Assert.Equal("0001001", Range()("cominvoice_no"))

            ' The last number closes the range (valid until yesterday); then the range is exhausted.
            Assert.Equal(0, TsuisekiNoProvider.GetOkurijyoNo(1, "BZM00001", "BZ501", ConnStr(), SystemContext.SqlType.SqlServer, nos))
            ' 1002 mod 7 = 1, so the last body 0001002 becomes 00010021.
            Assert.Equal(New String() {"00010021"}, nos.ToArray())
            Assert.Equal(TestDb.Today8(-1), Range()("comyukokigen_ymd"))
            ' With the validity end now in the past, even a request for one number is refused.
            Assert.Equal(-1, TsuisekiNoProvider.GetOkurijyoNo(1, "BZM00001", "BZ501", ConnStr(), SystemContext.SqlType.SqlServer, nos))
        Finally
            ' Both the pattern and the range row go in Finally, so a failed assertion leaves
            ' neither behind.
            TestDb.Exec("DELETE FROM emktyohyo WHERE comprint_no = 'BZ501'",
                        "DELETE FROM emkbangokanri WHERE commember_id = 'BZM00001'")
        End Try
    End Sub

    ' Each check-digit kind: the number with its right digit passes, with another digit fails.
    <Theory>
    <InlineData("12342", "12343", "7")>
    <InlineData("12341", "12342", "9")>
    <InlineData("1232", "1233", "103")>
    <InlineData("12348", "12347", "1031")>
    Public Sub CheckOkurijyoNo_ChecksTheDigitOfEachKind(ByVal good As String, ByVal bad As String, ByVal kind As String)
        ' For kinds 7 and 9, each good number ends in the remainder of its four-digit body: 1234
        ' mod 7 = 2 gives 12342, and 1234 mod 9 = 1 gives 12341. Each bad value changes only that
        ' last digit.
        Assert.True(TsuisekiNoProvider.CheckOkurijyoNo(good, kind))
        Assert.False(TsuisekiNoProvider.CheckOkurijyoNo(bad, kind))
    End Sub

#End Region

#Region "Database backup"

    <Fact>
    Public Sub BackUpDatabase_ZipsACopyOfTheDatabaseAndRecordsTheDate()
        ' The Guid's 32 hex digits make the folder unique per run, so Directory.GetFiles sees only
        ' this run's backup.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "bz-backup-" & Guid.NewGuid().ToString("N"))
        ' ComMemberID is Shared state, and the backup row is written under it. Finally restores
        ' TestDb.MemberId so other tests see the usual member.
        SystemContext.ComMemberID = "BZM00003"
        Try
            ' The settings go in as a Hashtable. This call passes no mode, unlike the START/END
            ' test.
            Dim hs As New Hashtable
            hs("backup_path") = folder
            hs("startup_backup_kbn") = "1"
            hs("exit_backup_kbn") = "0"
            hs("hoji_date") = 7
            Assert.True(BizCommon.BackUpDatabase(hs))

            ' The zip name ends with an underscore plus the machine id, and Assert.Single checks
            ' that one call wrote exactly one zip.
            Dim zips As String() = Directory.GetFiles(folder, "*_" & SystemContext.MachineId & ".zip")
            Assert.Single(zips)
            Using zf As New ZipFile(zips(0))
                Dim entry As ZipEntry = zf(0)
                ' The entry carries the zip's base name with ".bak", so the zip and the copy
                ' inside it stay paired by name.
                Assert.Equal(Path.GetFileNameWithoutExtension(zips(0)) & ".bak", entry.Name)
                ' In VB the bound 15 gives 16 bytes, the length of the SQLite header string.
                Dim head(15) As Byte
                Using s As Stream = zf.GetInputStream(entry)
                    s.Read(head, 0, 16)
                End Using
                ' Every SQLite database file starts with "SQLite format 3" and a zero byte, so
                ' this shows the entry is a real database copy and not an empty file.
                Assert.Equal("SQLite format 3" & ChrW(0), Text.Encoding.ASCII.GetString(head))
            End Using

            ' Rows(0) fails the test if no T070MstBkupRestore row was written for BZM00003.
            Dim row As DataRow = TestDb.Query("SELECT * FROM T070MstBkupRestore WHERE com_member_id = 'BZM00003'").Rows(0)
            Assert.Equal(folder, row("backup_path"))
            ' StartsWith is used because the stored value may carry a time after the date.
            Assert.StartsWith(DateTime.Today.ToString("yyyy-MM-dd"), row("last_backup_ymd").ToString())
        Finally
            TestDb.Exec("DELETE FROM T070MstBkupRestore WHERE com_member_id = 'BZM00003'")
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
            SystemContext.ComMemberID = TestDb.MemberId
        End Try
    End Sub

    ' A same-day backup of the mode: START keeps it and does nothing more, END replaces it.
    <Fact>
    Public Sub BackUpDatabase_StartSkipsAndEndReplacesTheDaysBackup()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "bz-backup-" & Guid.NewGuid().ToString("N"))
        ' {0} is filled with START or END below, giving each mode an earlier backup from today.
        ' The files are empty because only their names matter.
        Dim earlier As String = Path.Combine(folder, TestDb.Today8() & "000000_{0}_" & SystemContext.MachineId & ".zip")
        Directory.CreateDirectory(folder)
        File.WriteAllText(String.Format(earlier, "START"), "")
        File.WriteAllText(String.Format(earlier, "END"), "")
        SystemContext.ComMemberID = "BZM00003"
        Try
            Dim hs As New Hashtable
            hs("backup_path") = folder
            ' With START's same-day file present, the call still returns True. It writes no second
            ' START file and, as the row count shows, no T070MstBkupRestore row.
            Assert.True(BizCommon.BackUpDatabase(hs, "START"))
            Assert.Single(Directory.GetFiles(folder, "*_START_*"))
            Assert.Equal(0, TestDb.Query("SELECT * FROM T070MstBkupRestore WHERE com_member_id = 'BZM00003'").Rows.Count)

            ' END deletes the earlier END file and writes its own, so exactly one END file
            ' remains, under a new name.
            Assert.True(BizCommon.BackUpDatabase(hs, "END"))
            Assert.False(File.Exists(String.Format(earlier, "END")))
            Assert.Single(Directory.GetFiles(folder, "*_END_*"))
        Finally
            TestDb.Exec("DELETE FROM T070MstBkupRestore WHERE com_member_id = 'BZM00003'")
            ' The recursive delete removes the folder together with everything the backups wrote
            ' into it.
            Directory.Delete(folder, True)
            SystemContext.ComMemberID = TestDb.MemberId
        End Try
    End Sub

#End Region

#Region "Support bundle and settings"

    <Fact>
    Public Sub OutputSysInfoAndOutputLog_ZipTheInfoLogsAndSettingsBehindThePassword()
        ' The current member's row and its terms-of-use date, which the info file prints.
        TestDb.Exec("INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, db_sbt, env_kbn) VALUES ('BZM00004', 'P01', 20000101, 99991231, '1', '0')",
                    "INSERT INTO T070VerInf (com_member_id, com_pc_id, ver_sbt, table_name, before_check_date) VALUES ('BZM00004', 'P01', 'AC', 'AC', '20240401123000')")
        SystemContext.ComMemberID = "BZM00004"
        ' OutputLog collects from Application.StartupPath (the test host's folder here): an error log
        ' line and the settings file are put there as the program folder would have them.
        Dim startup As String = Application.StartupPath
        Dim settingsDir As String = Path.Combine(startup, "Configuration")
        ' This records whether the folder already existed, so Finally only removes a folder the
        ' test itself created.
        Dim madeSettings As Boolean = Not Directory.Exists(settingsDir)
        Directory.CreateDirectory(settingsDir)
        ' Overwrite is on so a copy left by an earlier run does not break the test. The target is
        ' spelled Settings.xml, the entry name asserted in the zip.
        File.Copy(Path.Combine(TestDb.BaseDir, "Configuration", "Settings.XML"), Path.Combine(settingsDir, "Settings.xml"), True)
        ' Logging one error makes sure the log file yprdat exists in the startup folder, so the
        ' bundle has a log to pack.
        Utility.WriteErrLog.i(New ApplicationException("bz support bundle"), False)
        Dim zipPath As String = Path.Combine(Path.GetTempPath(), "bz-helpinfo-" & Guid.NewGuid().ToString("N") & ".zzz")
        ' The folder dialog is cancelled, so the bundle goes where the caller says.
        Dim closer As New Timer With {.Interval = 300}
        ' A Windows Forms Timer ticks on the UI thread only while messages are pumped, which here
        ' happens inside the dialog's modal loop. Each tick closes every open form, cancelling the
        ' dialog.
        AddHandler closer.Tick, Sub()
                                    ' ToList takes a snapshot because closing a form changes
                                    ' OpenForms during the loop.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        f.Close()
                                    Next
                                End Sub
        Try
            Dim infoPath As String = Nothing
            Dim chosen As String = zipPath
            closer.Start()
            ' infoPath comes back as the path of the written info file. chosen is ByRef and, since
            ' the dialog was cancelled, keeps the path passed in.
            SystemContext.OutputSysInfo(infoPath, chosen)
            ' The timer stops right after the call so no later tick closes a form the rest of the
            ' test relies on.
            closer.Stop()
            Assert.Equal(zipPath, chosen)
            Dim info As String = File.ReadAllText(infoPath)
            Assert.Contains("BZM00004", info)
            Assert.Contains("2024年04月01日 12:30 利用規約同意済み", info)

            ' This packs the info file, the startup folder's log and the settings file into
            ' zipPath.
            SystemContext.OutputLog(infoPath, zipPath)

            Using zf As New ZipFile(zipPath)
                Dim names As New List(Of String)
                For Each e As ZipEntry In zf
                    ' Each entry is checked on its own, so the assertion fails if any single entry
                    ' is left unencrypted.
                    Assert.True(e.IsCrypted)
                    names.Add(e.Name)
                Next
                Assert.Contains("helpInfo.txt", names)
                Assert.Contains("yprdat", names)
                Assert.Contains("Settings.xml", names)
                ' Size comes from the entry header and needs no password, so the log's full length
                ' can be compared with the file on disk.
                Assert.Equal(New FileInfo(Path.Combine(startup, "yprdat")).Length, zf.GetEntry("yprdat").Size)
                ' Reading the content without the password must throw.
                Assert.ThrowsAny(Of Exception)(Sub() zf.GetInputStream(zf.GetEntry("yprdat")).ReadByte())
            End Using
        Finally
            ' Dispose releases the timer even if OutputSysInfo threw before Stop was reached.
            closer.Dispose()
            TestDb.Exec("DELETE FROM T070MemberDic WHERE com_member_id = 'BZM00004'",
                        "DELETE FROM T070VerInf WHERE com_member_id = 'BZM00004'")
            SystemContext.ComMemberID = TestDb.MemberId
            File.Delete(Path.Combine(settingsDir, "Settings.xml"))
            If madeSettings Then Directory.Delete(settingsDir)
            File.Delete(zipPath)
            ' OutputSysInfo wrote helpInfo.txt into the startup folder, so it is deleted along
            ' with the other files.
            File.Delete(Path.Combine(startup, "helpInfo.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub SaveSettings_WritesWhatGetSettingsReads()
        ' The test works on a copy under another name, so saving changes only BzSettings.XML and
        ' not the Settings.XML other tests read.
        Dim file As String = Path.Combine(My.Application.Info.DirectoryPath, "Configuration", "BzSettings.XML")
        IO.File.Copy(Path.Combine(My.Application.Info.DirectoryPath, "Configuration", "Settings.XML"), file, True)
        Try
            Dim settings As SysSettings = SystemContext.GetSettings("Configuration\BzSettings.XML")
            ' The copied file has CPUMode x64. The round trip then saves x86 and reads it back
            ' with a fresh GetSettings.
            Assert.Equal("x64", settings.CPUMode)
            settings.CPUMode = "x86"
            SystemContext.SaveSettings(settings, "Configuration\BzSettings.XML")
            Assert.Equal("x86", SystemContext.GetSettings("Configuration\BzSettings.XML").CPUMode)
            ' A missing file gives the defaults.
            Assert.Equal(String.Empty, SystemContext.GetSettings("Configuration\BzMissing.XML").CPUMode)
        Finally
            ' Deleting in Finally removes the copy even when an assertion fails.
            IO.File.Delete(file)
        End Try
    End Sub

#End Region

#Region "Phone-directory lookup"

    <Fact>
    Public Sub TELCDCALL_WithoutTheDirectoryDll_LogsAndReturns1()
        ' This is the same log file the support bundle packs. Its length before the call is the
        ' baseline, or 0 when the file does not exist yet.
        Dim log As String = Path.Combine(Application.StartupPath, "yprdat")
        Dim before As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        Dim input As New TelCodeUtility.IN_REC_TYPE_AXS_STR With {.Telno = "0312345678", .Tel_Eda = "1"}
        Dim output As New TelCodeUtility.OUT_REC_TYPE_AXS_STR
        ' The lookup returns 1 without filling the output, so Name_Kj stays Nothing.
        Assert.Equal(1, TelCodeUtility.TELCDCALL(input, output))
        Assert.Null(output.Name_Kj)
        ' The log has grown, so the failed lookup was recorded.
        Assert.True(New FileInfo(log).Length > before)
    End Sub

#End Region

End Class

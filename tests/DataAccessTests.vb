Imports System.IO
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' The T-SQL forms that the project's SQL uses, run on the SQLite database through PreparedQuery
''' (the data-access stand-in translates them just before they run), one test per family.
''' </summary>
Public Class DataAccessTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so TestDb.Init runs before every
    ''' test here.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    <Fact>
    Public Sub TextForms_NPrefixPlusLeftRightLenIsnull()
        ' Each column checks one form. N'..' + N'..' + '..' must join text, while 1 + 2 must stay
        ' numeric addition and read back as the Long 3. LEN ignores trailing blanks as T-SQL does,
        ' so N'abc  ' gives 3, not 5. ISNULL returns its second argument only when the first is
        ' NULL, and the doubled quote in N'it''s' must come back as a single quote.
        Dim row As DataRow = TestDb.Query(
            "SELECT N'東京' + N'都' + 'x' AS s, 1 + 2 AS n, LEFT(N'abcdef', 2) AS l, RIGHT(N'abcdef', 3) AS r," &
            " LEN(N'abc  ') AS len, ISNULL(NULL, N'it''s') AS i, ISNULL(N'a', N'b') AS j").Rows(0)
        Assert.Equal("東京都x", row("s"))
        Assert.Equal(3L, row("n"))
        Assert.Equal("ab", row("l"))
        Assert.Equal("def", row("r"))
        Assert.Equal(3L, row("len"))
        Assert.Equal("it's", row("i"))
        Assert.Equal("a", row("j"))
    End Sub

    <Fact>
    Public Sub PlusJoinsColumnsInWhere()
        ' The DELETE before the INSERT makes the test rerunnable: a UT_DA row left by an earlier
        ' run is removed first, so the key never appears twice.
        TestDb.Exec("DELETE FROM T070CodMst WHERE syscode1 = 'UT_DA'",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('UT_DA', '01', '2', '012', 'joined')")
        ' Here + joins two columns, not literals: '01' + '2' gives '012', equal to code_no, so
        ' exactly one row matches. An arithmetic reading would give 3 and match nothing.
        Dim dt As DataTable = TestDb.Query("SELECT code_nm FROM T070CodMst WHERE syscode1 = N'UT_DA' AND code_no = syscode2 + syscode3")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("joined", dt.Rows(0)("code_nm"))
    End Sub

    <Fact>
    Public Sub DateForms_GetdateConvertStylesAndDecimal()
        ' Style 112 gives eight-digit yyyymmdd text, and CONVERT(int, ...) of it a number.
        ' GETDATE() - 1 must step back one day before formatting. Style 120 gives 'yyyy-mm-dd
        ' hh:mi:ss' whatever separators the input used. CONVERT(date, ...) must read back as today
        ' with no time part. Decimal(10) of N'0012' drops the leading zeros to 12.
        Dim row As DataRow = TestDb.Query(
            "SELECT CONVERT(varchar(8), GETDATE(), 112) AS d8, CONVERT(int, CONVERT(varchar(20), GETDATE(), 112)) AS i," &
            " CONVERT(int, CONVERT(varchar(20), GETDATE() - 1, 112)) AS y," &
            " CONVERT(varchar(20), convert(datetime2, N'2024/01/15 10:20:30', 120), 120) AS t," &
            " CONVERT(date, GETDATE()) AS today, Convert(Decimal(10), N'0012') AS dec").Rows(0)
        Assert.Equal(TestDb.Today8(), row("d8"))
        Assert.Equal(CLng(TestDb.Today8()), row("i"))
        Assert.Equal(CLng(TestDb.Today8(-1)), row("y"))
        Assert.Equal("2024-01-15 10:20:30", row("t"))
        ' DBHelper.GetDateTime turns the stored value into a DateTime, so it can be compared with
        ' DateTime.Today.
        Assert.Equal(DateTime.Today, Byd.Connection.DBHelper.GetDateTime(row("today")))
        Assert.Equal(12L, row("dec"))
    End Sub

    <Fact>
    Public Sub Convert112Filter_PicksRowsValidTodayNotExpired()
        ' Both bounds are eight-digit yyyymmdd text, so the string comparison inside BETWEEN
        ' orders them as the dates themselves would.
        Dim yesterday As String = TestDb.Today8(-1)
        Dim tomorrow As String = TestDb.Today8(1)
        ' Four rows cover the edges of the inclusive BETWEEN. UT_DA1 spans every day, UT_DA2 ended
        ' yesterday, UT_DA3 starts and ends today, and UT_DA4 starts tomorrow, so only UT_DA1 and
        ' UT_DA3 contain today.
        TestDb.Exec("DELETE FROM T030CmnSpayCstmerMst WHERE EntCod LIKE 'UT_DA%'",
                    "INSERT INTO T030CmnSpayCstmerMst (EntCod, BEsCod, PodCrcUtlFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('UT_DA1', '1', '1', '20000101', '99991231')",
                    "INSERT INTO T030CmnSpayCstmerMst (EntCod, BEsCod, PodCrcUtlFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('UT_DA2', '1', '1', '20000101', '" & yesterday & "')",
                    "INSERT INTO T030CmnSpayCstmerMst (EntCod, BEsCod, PodCrcUtlFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('UT_DA3', '1', '1', '" & TestDb.Today8() & "', '" & TestDb.Today8() & "')",
                    "INSERT INTO T030CmnSpayCstmerMst (EntCod, BEsCod, PodCrcUtlFlg, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('UT_DA4', '1', '1', '" & tomorrow & "', '99991231')")
        ' ORDER BY fixes the row order that the array assert compares against.
        Dim dt As DataTable = TestDb.Query(
            "SELECT DT.EntCod FROM T030CmnSpayCstmerMst DT WHERE DT.EntCod LIKE N'UT_DA%'" &
            " AND CONVERT(varchar(8), GETDATE(), 112) BETWEEN DT.RcdAplSttYmd AND DT.RcdAplTmtYmd ORDER BY DT.EntCod")
        Assert.Equal({"UT_DA1", "UT_DA3"}, dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("EntCod"))).ToArray())
    End Sub

    <Fact>
    Public Sub TopAndLockForms()
        TestDb.Exec("DELETE FROM T070CodMst WHERE syscode1 = 'UT_TOP'",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('UT_TOP', ' ', ' ', '1', 'a')",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('UT_TOP', ' ', ' ', '2', 'b')",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('UT_TOP', ' ', ' ', '3', 'c')")
        ' DESC over code_no '1', '2', '3' puts 'c' first, and TOP 2 keeps only 'c' and 'b'.
        Dim top As DataTable = TestDb.Query("SELECT TOP 2 code_nm FROM T070CodMst WHERE syscode1 = N'UT_TOP' ORDER BY code_no DESC")
        Assert.Equal(2, top.Rows.Count)
        Assert.Equal("c", top.Rows(0)("code_nm"))
        ' SET LOCK_TIMEOUT before the statement and a lock hint after the table name, in one command.
        Dim access As Byd.Connection.DataAccess = Byd.Connection.DataAccess.GetInstance()
        ' The lock forms run inside a transaction, and the UPDATE's change is checked only after
        ' Commit.
        access.BeginTransaction()
        Try
            Dim locked As DataTable = TestDb.Query("SET LOCK_TIMEOUT 0 SELECT code_nm FROM T070CodMst WITH(XLOCK,HOLDLOCK) WHERE syscode1 = N'UT_TOP' AND code_no = N'2'")
            Assert.Equal("b", locked.Rows(0)("code_nm"))
            TestDb.Exec("UPDATE T070CodMst WITH(ROWLOCK,UPDLOCK) SET code_nm = N'B' WHERE syscode1 = N'UT_TOP' AND code_no = N'2'")
            access.Commit()
        Catch
            access.Rollback()
            Throw
        End Try
        ' This read comes after Commit and outside the transaction, so 'B' shows that the UPDATE
        ' with table hints was applied and committed.
        Assert.Equal("B", TestDb.Query("SELECT code_nm FROM T070CodMst WHERE syscode1 = 'UT_TOP' AND code_no = '2'").Rows(0)("code_nm"))
    End Sub

    <Fact>
    Public Sub UpdateFromJoin_UpdatesOnlyJoinedRows()
        TestDb.Exec("DELETE FROM T070CodMst WHERE syscode1 IN ('UT_UPD', 'UT_SRC')",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('UT_UPD', ' ', ' ', '1', 'old')",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('UT_UPD', ' ', ' ', '2', 'old')",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('UT_SRC', ' ', ' ', '1', 'new')")
        ' T-SQL UPDATE ... FROM ... JOIN: only UT_UPD row '1' has a UT_SRC partner with the same
        ' code_no, so it takes 'new'. Row '2' has no partner and must keep 'old'.
        TestDb.Exec("UPDATE T070CodMst SET code_nm = S.code_nm FROM T070CodMst INNER JOIN T070CodMst S ON S.code_no = T070CodMst.code_no" &
                    " AND S.syscode1 = N'UT_SRC' WHERE T070CodMst.syscode1 = N'UT_UPD'")
        Dim dt As DataTable = TestDb.Query("SELECT code_nm FROM T070CodMst WHERE syscode1 = 'UT_UPD' ORDER BY code_no")
        Assert.Equal("new", dt.Rows(0)("code_nm"))
        Assert.Equal("old", dt.Rows(1)("code_nm"))
    End Sub

    <Fact>
    Public Sub ServerQuestions_VersionMachineFilesAndBackup()
        ' Server questions are answered for the SQLite file: the version text starts with SQLite,
        ' the machine name is this machine's, and physical_name must name a file that exists.
        Assert.StartsWith("SQLite", CStr(TestDb.Query("SELECT @@version AS Expr1").Rows(0)("Expr1")))
        Assert.Equal(Environment.MachineName, TestDb.Query("SELECT CONVERT(sysname, SERVERPROPERTY('MachineName'))").Rows(0)(0))
        Dim dbFile As String = TestDb.Query("SELECT physical_name FROM [LabelPrint].sys.database_files WHERE name = N'LabelPrint'").Rows(0)(0).ToString()
        Assert.True(File.Exists(dbFile))
        ' A GUID in format "N" (32 hex digits, no dashes) gives each run its own backup file name
        ' in the temp folder.
        Dim bak As String = Path.Combine(Path.GetTempPath(), "util_backup_" & Guid.NewGuid().ToString("N") & ".bak")
        Try
            TestDb.Exec("BACKUP DATABASE [LabelPrint] TO DISK = N'" & bak & "' WITH INIT")
            ' The backup is opened directly with SqliteConnection, so the check proves the file is
            ' itself a SQLite database that holds message-table rows.
            Using cn As New SqliteConnection("Data Source=" & bak)
                cn.Open()
                Using cmd As SqliteCommand = cn.CreateCommand()
                    cmd.CommandText = "SELECT COUNT(*) FROM T070MsgMst"
                    Assert.True(CLng(cmd.ExecuteScalar()) > 0)
                End Using
            End Using
        Finally
            ' Finally deletes the backup file even when an assertion above has failed.
            File.Delete(bak)
        End Try
    End Sub

End Class

Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>J37: Core, FormatUtility, LpcString / LpcStringBuilder, SqlHelper, SqlHelperExtension, KeyMap.</summary>
Public Class UtilityTests

    ''' <summary>
    ''' This is the same per-test set-up as the other classes: the database is made once per run and
    ''' the login context is reset each time.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    ' ---- Core ----

    <Fact>
    Public Sub Core_NullValuesAreReplacedAndTextIsCutAtNul()
        Assert.Equal("-", Core.ReplaceNullValueAsString(DBNull.Value, "-"))
        ' Text is cut at the first NUL character, so only the part before it is returned.
        Assert.Equal("ab", Core.ReplaceNullValueAsString("ab" & ControlChars.NullChar & "cd", "-"))
        Assert.Equal(7, Core.ReplaceNullValueAsInteger(Nothing, 7))
        Assert.Equal(12, Core.ReplaceNullValueAsInteger("12", 7))
        Assert.Equal(9L, Core.ReplaceNullValueAsLong("", 9L))
        Assert.Equal(1.5R, Core.ReplaceNullValueAsDouble("1.5", 0R))
        Assert.Equal(12.5D, Core.ConvertToDecimal("12.5"))
        ' Text that is not a number gives 0 rather than an exception.
        Assert.Equal(0D, Core.ConvertToDecimal("abc"))
        Assert.True(Core.IsNullOrWhiteSpace("  "))
        Assert.True(Core.IsNullOrWhiteSpace(Nothing))
        Assert.False(Core.IsNullOrWhiteSpace(" a "))
    End Sub

    <Fact>
    Public Sub Core_InTaxCalc_RoundsByKind()
        ' 1000 yen including 8% tax holds 74.07... yen of tax.
        Assert.Equal(74D, Core.In_Tax_Calc(1000D, 8D, "0"))
        ' 74.07 gives 74 under kinds 0 and 1, and kind 2 rounds it up to 75.
        Assert.Equal(74D, Core.In_Tax_Calc(1000D, 8D, "1"))
        Assert.Equal(75D, Core.In_Tax_Calc(1000D, 8D, "2"))
        ' 1080 * 8 / 108 is exactly 80, so there is no fraction to drop.
        Assert.Equal(80D, Core.In_Tax_Calc(1080D, 8D, ""))           ' blank kind rounds down
        Assert.Equal(75D, Core.In_Tax_Calc(1010D, 8D, "1"))          ' 74.81 rounds half up
    End Sub

    <Fact>
    Public Sub Core_InTaxCalc_RoundUpTakesAnyFraction()
        ' 999.01 * 8 / 108 = 74.0007...: rounding up gives 75 (was 74 through Int(x + 0.999)).
        Assert.Equal(75D, Core.In_Tax_Calc(999.01D, 8D, "2"))
        Assert.Equal(80D, Core.In_Tax_Calc(1080D, 8D, "2"))            ' no fraction stays as is
    End Sub

    <Fact>
    Public Sub Core_Psmd5_IsBase64OfMd5()
        ' The expected value is fixed: any change to how the input text is encoded before hashing,
        ' or how the digest is written out, changes it.
        Assert.Equal("kAFQmDzST7DWlj99KOF/cg==", Core.psmd5("abc"))
    End Sub

    <Fact>
    Public Sub Core_SurrogateAndGlyphHelpers()
        ' &H20B9F lies above U+FFFF. Minus &H10000 it is &H10B9F, whose upper ten bits &H42 give
        ' the high unit &HD800 + &H42 = &HD842, and whose lower ten bits &H39F give the low unit
        ' &HDC00 + &H39F = &HDF9F.
        Dim pair As String = Core.GetLpcString(&H20B9F)
        Assert.Equal(ChrW(&HD842) & ChrW(&HDF9F), pair)
        ' Newer glyph forms become the older ones; other characters stay.
        Assert.Equal("a" & ChrW(20534) & ChrW(21489) & "b", Core.strVistaMojiOkikaeru("a" & ChrW(20465) & pair & "b"))
        Assert.Equal("abc", Core.strVistaMojiOkikaeru("abc"))
    End Sub

    <Fact>
    Public Sub Core_SubstringB_CountsUtf16Bytes()
        ' Offsets and lengths are UTF-16 bytes: 2 per character.
        Assert.Equal("bc", Core.SubstringB("abcd", 2, 4))
        Assert.Equal("cd", Core.SubstringB("abcd", 4, 4))
        ' Offset 2 bytes is index 1, and 8 bytes would be four characters, but only bcd remains.
        Assert.Equal("bcd", Core.SubstringB("abcd", 2, 8))      ' a length past the end stops at the end
        Assert.Equal("abcd", Core.SubstringB("abcd", 0, 8))
        Assert.Equal("bcd", Core.SubstringB("abcd", 2))
    End Sub

    <Fact>
    Public Sub Core_LpcLengthB_CountsAnsiBytesOfTheCulture()
        Dim saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' Byte counts follow the culture's ANSI code page: under ja-JP, a is 1 byte and あ is
            ' 2, and each of the seven kanji is 2, giving 14. The culture is restored in Finally
            ' for the other tests.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
            Assert.Equal(3, Core.LpcLengthB("aあ"))
            Assert.Equal(14, Core.LpcLengthB("東京都千代田区"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub Core_FileHelpers_CopyMoveDelete()
        ' A new GUID-named folder under the temp path keeps runs from meeting each other's files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "util_core_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "a.txt"), b As String = Path.Combine(dir, "b.txt"), c As String = Path.Combine(dir, "c.txt")
        File.WriteAllText(a, "x")
        Assert.True(Core.CopyFile(a, b))
        ' The second copy goes onto the b made by the first, with overwrite set to True.
        Assert.True(Core.CopyFile(a, b, True))
        Assert.True(Core.MoveFile(b, c))
        Assert.False(File.Exists(b))
        Assert.True(Core.DeleteFile(a))
        ' DeleteFile takes either a path or a FileInfo; after it, the folder is empty for
        ' DeleteDirectory.
        Assert.True(Core.DeleteFile(New FileInfo(c)))
        Assert.True(Core.DeleteDirectory(dir))
        Assert.False(Directory.Exists(dir))
    End Sub

    ' ---- FormatUtility ----

    <Fact>
    Public Sub FormatUtility_AddsAndRemovesSeparators()
        ' Group sizes {3, 4} split 1234567 after three digits; with {2, 4, 0}, the ten digits
        ' split 2 and 4, and the trailing 0 entry takes the remaining four.
        Assert.Equal("123-4567", FormatUtility.AddSign("1234567", "-"c, New Integer() {3, 4}))
        Assert.Equal("03-1234-5678", FormatUtility.AddSign("0312345678", "-"c, New Integer() {2, 4, 0}))
        Assert.Equal("123", FormatUtility.AddSign("123", "-"c, New Integer() {3, 4}))      ' no longer than the first group
        Assert.Equal("12345", FormatUtility.AddSign("12345", "-"c, Nothing))              ' error path gives the input
        Assert.Equal("1234567", FormatUtility.RemoveSign("123-4567", "-"c))
    End Sub

    ' ---- LpcString / LpcStringBuilder (display width: half-width 1, full-width and surrogate pairs 2) ----

    <Fact>
    Public Sub LpcString_MeasuresAndCutsByWidth()
        ' The widths are a 1, あ 2, the surrogate pair 2 and b 1, so 6 in all; offsets and lengths
        ' in substringB count in the same width.
        Dim s As New LpcString("aあ" & Core.GetLpcString(&H20B9F) & "b", Encoding.Unicode)
        Assert.Equal(6, s.LpcLength)
        Assert.Equal("あ" & Core.GetLpcString(&H20B9F) & "b", s.substringB(1))
        Assert.Equal("a", s.substringB(0, 2))               ' あ would cross the end and is left out
        Assert.Equal("aあ", s.substringB(0, 3))
        ' Starting at the full width of 6 gives an empty string, not an error.
        Assert.Equal("", s.substringB(6))
    End Sub

    <Fact>
    Public Sub LpcString_ComparesWithStringBothWays()
        Dim s As New LpcString("abc", Encoding.Unicode)
        ' = and <> are tested with the LpcString on each side, so both operand orders have to be
        ' defined.
        Assert.True(s = "abc")
        Assert.True("abc" = s)
        Assert.False("abd" = s)
        Assert.True("abd" <> s)
        Assert.False("abc" <> s)
        Assert.Equal("abcde", CType(s + "d" & "e", String))
        Assert.Equal("abc", s.Text)                             ' + and & make a new value
        ' A String converted to LpcString takes the shared DefaultEncoding instance itself, as
        ' Assert.Same checks.
        Assert.Same(LpcString.DefaultEncoding, CType("x", LpcString).EncMode)
    End Sub

    <Fact>
    Public Sub LpcStringBuilder_BuildsAndCutsByWidth()
        Dim sb As New LpcStringBuilder(Encoding.Unicode)
        sb.Append("東京都").Append("千代田区")
        ' Three and four full-width characters at width 2 each give 6 + 8 = 14; substringSB
        ' returns the same part as a builder.
        Assert.Equal(14, sb.LpcLength)
        Assert.Equal("東京都", sb.substringB(0, 6))
        Assert.Equal("千代田区", sb.substringB(6))
        Assert.Equal("千代田区", sb.substringSB(6).ToString())
    End Sub

    <Fact>
    Public Sub LpcStringBuilder_InsertTakesPartFromStartIndex()
        Dim sb As New LpcStringBuilder("XY", Encoding.Unicode)
        ' Insert(index, value, startIndex) inserts value from startIndex on at index, so bc goes
        ' after X; the builder itself changes, so the next call inserts c at 3 of XbcY.
        Assert.Equal("XbcY", sb.Insert(1, "abc", 1).Text)
        Assert.Equal("XbccY", sb.Insert(3, "abc", 2).Text)
    End Sub

    ' ---- SqlHelper ----

    <Fact>
    Public Sub SqlHelper_StringLiterals()
        ' The default form adds an N prefix and doubles single quotes; Nothing gives an empty
        ' quoted literal, and blanks are kept.
        Assert.Equal("N'it''s'", SqlHelper.GetSqlCharForString("it's"))
        Assert.Equal("''", SqlHelper.GetSqlCharForString(Nothing))
        Assert.Equal("'   '", SqlHelper.GetSqlCharForString("   "))
        ' With the third argument True, DBNull gives NULL; with the second True, the quotes and
        ' prefix are left off but the quote inside is still doubled.
        Assert.Equal("NULL", SqlHelper.GetSqlCharForString(DBNull.Value, False, True))
        Assert.Equal("", SqlHelper.GetSqlCharForString("", True, False))
        Assert.Equal("it''s", SqlHelper.GetSqlCharForString("it's", True, False))
    End Sub

    <Fact>
    Public Sub SqlHelper_NumberAndDateLiterals()
        Assert.Equal("12.5", SqlHelper.GetSqlCharForNumber(12.5D))
        ' Empty text gives NULL and text that is not a number throws; Assert.Throws needs exactly
        ' Exception, not a subclass.
        Assert.Equal("NULL", SqlHelper.GetSqlCharForNumber(""))
        Assert.Throws(Of Exception)(Function() SqlHelper.GetSqlCharForNumber("abc"))
        Dim d As New DateTime(2024, 1, 15, 10, 20, 30)
        Assert.Equal("convert(datetime2, N'2024/01/15', 120)", SqlHelper.GetSqlCharForDate(d))
        Assert.Equal("convert(datetime2, N'2024/01/15 10:20:30', 120)", SqlHelper.GetSqlCharForDate(d, True))
        Assert.Equal("NULL", SqlHelper.GetSqlCharForDate(DBNull.Value))
        ' Date.MinValue is refused with an exception rather than written as a literal.
        Assert.Throws(Of Exception)(Function() SqlHelper.GetSqlCharForDate(Date.MinValue))
        ' The literal runs on the database and comes back as the same moment.
        Dim row As DataRow = TestDb.Query("SELECT " & SqlHelper.GetSqlCharForDate(d, True) & " AS d").Rows(0)
        Assert.Equal(d, Byd.Connection.DBHelper.GetDateTime(row("d")))
    End Sub

    <Fact>
    Public Sub SqlHelper_MdbSettingGivesAccessForms()
        ' SysInfo is shared by every test, so the SQL type is put back in Finally.
        Dim saved As SystemContext.SqlType = SystemContext.SysInfo.SQLType
        Try
            SystemContext.SysInfo.SQLType = SystemContext.SqlType.Mdb
            ' Under Mdb, the string literal has no N prefix, dates use cdate, the current time is
            ' now(), and no lock hint is added.
            Assert.Equal("'it''s'", SqlHelper.GetSqlCharForString("it's"))
            Assert.Equal("cdate('2024/01/15')", SqlHelper.GetSqlCharForDate(New DateTime(2024, 1, 15)))
            Assert.Equal("now()", SqlHelper.ConvertSqlDate())
            Assert.Equal("", SqlHelper.LockTable())
            Assert.Equal("iif(isnull(a) or trim(a) = '', b, a)", SqlHelper.NvlFunction("a", "b"))
        Finally
            SystemContext.SysInfo.SQLType = saved
        End Try
    End Sub

    <Fact>
    Public Sub SqlHelper_ServerDates()
        ' Server dates are compared with the local clock, so both must agree on the day; the
        ' date-time gets a one-minute window either way.
        Assert.Equal(TestDb.Today8(), SqlHelper.ConvertSqlDataToLng())
        Assert.Equal(TestDb.Today8(-1), SqlHelper.ConvertSqlPreDataToLng())
        Assert.Equal(DateTime.Today, SqlHelper.GetNowDate())
        Assert.InRange(SqlHelper.GetNowDateTime(), DateTime.Now.AddMinutes(-1), DateTime.Now.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub SqlHelper_FragmentsRunInSql()
        ' With the default SQL type, the fragments take the getdate() and locking-hint forms.
        Assert.Equal("getdate()", SqlHelper.ConvertSqlDate())
        Assert.Equal(" WITH(XLOCK,HOLDLOCK) ", SqlHelper.LockTable())
        Dim sql As String = "SELECT " & SqlHelper.NvlFunction("NULL", "N'x'") & " AS nv," &
            " CASE WHEN 5 " & SqlHelper.ConvertSqlBetween("N'1'", "N'10'") & " THEN 1 ELSE 0 END AS inside," &
            " CASE WHEN 11 " & SqlHelper.ConvertSqlBetween("N'1'", "N'10'") & " THEN 1 ELSE 0 END AS outside," &
            " CONVERT(varchar(8), " & SqlHelper.ConvertSqlDate() & ", 112) AS today"
        ' The NVL, BETWEEN and date fragments run in one SELECT, and the database returns the CASE
        ' results as Long.
        Dim row As DataRow = TestDb.Query(sql).Rows(0)
        Assert.Equal("x", row("nv"))
        Assert.Equal(1L, row("inside"))
        Assert.Equal(0L, row("outside"))
        Assert.Equal(TestDb.Today8(), row("today"))
        ' The simple CASE of SqlSelect compares the column with the condition value.
        Assert.Equal("flg = (CASE flg WHEN N'1' THEN N'A' ELSE N'B' END)", SqlHelper.SqlSelect("flg", "N'1'", "N'A'", "N'B'"))
    End Sub

    <Fact>
    Public Sub SqlHelper_AuditColumnsInsertAndUpdate()
        Dim d As New DateTime(2024, 2, 3, 4, 5, 6)
        ' The column list and value list must line up in order for the INSERT; the table declares
        ' the six audit columns without types.
        Dim cols As String = SqlHelper.GetSqlComHeaderCharForInsertInto()
        Dim values As String = SqlHelper.GetSqlComHeaderCharForInsertValues("UtilTest", d, "U9")
        ' A GUID name and a TEMP table keep this table apart from the shared schema and from other
        ' tests.
        Dim table As String = "UT_Audit_" & Guid.NewGuid().ToString("N")
        TestDb.Exec("CREATE TEMP TABLE " & table & " (CRT_PG, CRT_DT, CRT_TANTO_CD, UPD_PG, UPD_DT, UPD_TANTO_CD)",
                    "INSERT INTO " & table & " (" & cols & ") VALUES (" & values & ")",
                    "UPDATE " & table & " SET " & SqlHelper.GetSqlComHeaderCharForUpdate("UtilTest2", d.AddDays(1), "U8"))
        Dim row As DataRow = TestDb.Query("SELECT * FROM " & table).Rows(0)
        Assert.Equal("UtilTest", row("CRT_PG"))
        Assert.Equal(d, Byd.Connection.DBHelper.GetDateTime(row("CRT_DT")))
        Assert.Equal("U9", row("CRT_TANTO_CD"))
        Assert.Equal("UtilTest2", row("UPD_PG"))
        Assert.Equal(d.AddDays(1), Byd.Connection.DBHelper.GetDateTime(row("UPD_DT")))
        Assert.Equal("U8", row("UPD_TANTO_CD"))
    End Sub

    ' ---- SqlHelperExtension ----

    <Fact>
    Public Sub SqlHelperExtension_BindAndReadBack()
        Dim d As New DateTime(2024, 3, 4, 5, 6, 7)
        Dim row As DataRow
        ' Parameters are named with a colon prefix; the literal NULL column z and the absent
        ' column missing test the defaults of GetValue.
        Using q = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery("SELECT :i AS i, :s AS s, :d AS d, :n AS n, :m AS m, :b AS b, NULL AS z")
            q.Bind("i", 42)
            q.Bind("s", "it's")
            q.Bind("d", d)
            q.Bind("n", Nothing)
            q.Bind("m", 1.5D)
            q.Bind("b", True)
            row = q.GetFirstRow()
        End Using
        ' Integers come back as Long; Nothing bound reads as an empty string, and True reads as
        ' the text True.
        Assert.Equal(42L, row.GetValue(Of Long)("i"))
        Assert.Equal("it's", row.GetValue(Of String)("s"))
        Assert.Equal(d, Byd.Connection.DBHelper.GetDateTime(row("d")))
        Assert.Equal("", row.GetValue(Of String)("n"))
        Assert.Equal(1.5R, row.GetValue(Of Double)("m"))
        Assert.Equal("True", row.GetValue(Of String)("b"))
        Assert.Null(row.GetValue(Of String)("z"))                 ' DBNull gives the default
        Assert.Equal(0, row.GetValue(Of Integer)("missing"))     ' so does a missing column
    End Sub

    <Fact>
    Public Sub SqlHelperExtension_GetSqlStringByKind()
        ' GetSqlString picks the literal form from the value's type: strings and booleans are
        ' quoted with N, numbers are bare, and dates take the convert form.
        Assert.Equal("N'a''b'", "a'b".GetSqlString())
        Assert.Equal("15", CInt(15).GetSqlString())
        Assert.Equal("convert(datetime2, N'2024/01/15 10:20:30', 120)", New DateTime(2024, 1, 15, 10, 20, 30).GetSqlString())
        Assert.Equal("N'True'", True.GetSqlString())
        Dim dic As New Dictionary(Of String, Object) From {{"k", 3}}
        ' The dictionary form looks up the key and gives '' when the key is absent.
        Assert.Equal("3", dic.GetSqlString("k"))
        Assert.Equal("''", dic.GetSqlString("none"))
    End Sub

    ' ---- KeyMap ----

    <Fact>
    Public Sub KeyMap_NamesToKeys()
        ' Names map to Keys values that combine with Or, and matching ignores case, as shift
        ' shows; F13 and an empty name give 0.
        Assert.Equal(CInt(Keys.Control Or Keys.S), KeyMap.GetKeyCode("Ctrl") Or KeyMap.GetKeyCode("S"))
        Assert.Equal(CInt(Keys.Alt), KeyMap.GetKeyCode("Alt"))
        Assert.Equal(CInt(Keys.Shift), KeyMap.GetKeyCode("shift"))
        Assert.Equal(CInt(Keys.F12), KeyMap.GetKeyCode("F12"))
        Assert.Equal(0, KeyMap.GetKeyCode("F13"))
        Assert.Equal(0, KeyMap.GetKeyCode(""))
    End Sub

End Class

Imports Xunit
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>Shipment plans: T070DpcPlnTrxHer and the classes around it, on the test database.</summary>
Public Class ShipmentPlanTests

    ''' <summary>
    ''' There is no Dispose in this class, so each test keeps its rows apart with its own J38 key
    ''' prefix.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    ''' <summary>
    ''' Builds a full header whose tracking number and names derive from kanriNo; for example J38A01
    ''' gives tracking number TJ38A01. It also fills the fare, convenience-store name and a spare
    ''' field, so later reads can tell which writes carried them.
    ''' </summary>
    Private Shared Function NewHead(ByVal kanriNo As String, Optional ByVal memberId As String = TestDb.MemberId) As T070DpcPlnTrxHer.HeadRow
        Dim h As New T070DpcPlnTrxHer.HeadRow
        h.com_member_id = memberId
        h.com_pc_id = TestDb.PcId
        h.login_group_id = TestDb.GroupId
        h.login_user_id = TestDb.UserId
        h.kanri_no = kanriNo
        ' meisai_no and meisai_eda_no are fixed at 1, and KeyTable copies both as part of the row
        ' key.
        h.meisai_no = "1"
        h.meisai_eda_no = "1"
        h.tsuiseki_no = "T" & kanriNo
        ' A plan with a tracking date counts as numbered; the draft test clears this date to make
        ' an unnumbered plan.
        h.tsuiseki_no_ymd = "2026/01/05"
        h.yubin_sbt = "1"
        h.todoke_kokyaku1_nm = "Todoke " & kanriNo
        h.syuka_kokyaku1_nm = "Syuka " & kanriNo
        h.unchin_amn = "1200"
        h.cvs_cvs_nm = "Cvs"
        h.field_yobi01 = "Yobi"
        h.del_kbn = "0"
        Return h
    End Function

    ''' <summary>
    ''' Copies the header's key so the detail belongs to that plan. shohin_nm "Item n" shows which
    ''' detail a read returned.
    ''' </summary>
    Private Shared Function NewDetail(ByVal h As T070DpcPlnTrxHer.HeadRow, ByVal meisaiNo As String) As T070DpcPlnTrxBDw
        Dim d As New T070DpcPlnTrxBDw
        d.m_Detail.com_member_id = h.com_member_id
        d.m_Detail.com_pc_id = h.com_pc_id
        d.m_Detail.login_group_id = h.login_group_id
        d.m_Detail.login_user_id = h.login_user_id
        d.m_Detail.kanri_no = h.kanri_no
        d.m_Detail.meisai_no = meisaiNo
        d.m_Detail.shohin_nm = "Item " & meisaiNo
        d.m_Detail.shohin_kingaku = "500"
        Return d
    End Function

    ''' <summary>Writes a plan's three header parts and one detail row the way a calling screen does.</summary>
    Private Shared Sub InsertPlan(ByVal h As T070DpcPlnTrxHer.HeadRow)
        Dim her As New T070DpcPlnTrxHer
        Dim da As DataAccess = DataAccess.GetInstance()
        ' The header is written in three separate calls, followed by one detail row.
        her.InsertHeadData_1(da, h)
        her.InsertHeadData_2(da, h)
        her.InsertHeadData_3(da, h)
        ' InsertDetailData takes an ArrayList of detail objects.
        her.InsertDetailData(da, New ArrayList From {NewDetail(h, "1")})
    End Sub

    ''' <summary>
    ''' Builds the key-only table that UpdateDelKbn takes: one row per plan holding its seven key
    ''' columns.
    ''' </summary>
    Private Shared Function KeyTable(ByVal ParamArray heads As T070DpcPlnTrxHer.HeadRow()) As DataTable
        Dim dt As New DataTable
        For Each c As String In {"com_member_id", "com_pc_id", "login_group_id", "login_user_id", "kanri_no", "meisai_no", "meisai_eda_no"}
            dt.Columns.Add(c)
        Next
        For Each h As T070DpcPlnTrxHer.HeadRow In heads
            dt.Rows.Add(h.com_member_id, h.com_pc_id, h.login_group_id, h.login_user_id, h.kanri_no, h.meisai_no, h.meisai_eda_no)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Keeps the kanri_no values that start with the test's prefix, drops duplicates, sorts them
    ''' and joins them with commas. For example J38H02, J38H01, J38H01 gives "J38H01,J38H02"; no
    ''' match gives "".
    ''' </summary>
    Private Shared Function KanriNos(ByVal dt As DataTable, ByVal prefix As String) As String
        Dim list As New List(Of String)
        For Each r As DataRow In dt.Rows
            Dim k As String = r("kanri_no").ToString()
            If k.StartsWith(prefix) AndAlso Not list.Contains(k) Then list.Add(k)
        Next
        list.Sort()
        Return String.Join(",", list)
    End Function

    <Fact>
    Public Sub Plan_WrittenThroughEntity_ComesBackThroughItsSearches()
        ' Three plans share one tracking number: live, gone (flagged deleted below) and other
        ' (belonging to another member).
        Dim live = NewHead("J38A01")
        Dim gone = NewHead("J38A02")
        Dim other = NewHead("J38A03", "M0000999")
        gone.tsuiseki_no = live.tsuiseki_no
        other.tsuiseki_no = live.tsuiseki_no
        InsertPlan(live)
        InsertPlan(gone)
        InsertPlan(other)
        ' Only gone is flagged deleted, through its key row.
        T070DpcPlnTrxHer.UpdateDelKbn(DataAccess.GetInstance(), KeyTable(gone))

        ' The result is a Nullable structure whose header gathers the fields from all three header
        ' writes.
        Dim plan = T070DpcPlnTrxHer.CreateTransactionStructure("J38A01")
        Assert.True(plan.HasValue)
        Assert.Equal("Todoke J38A01", plan.Value.Head.todoke_kokyaku1_nm)
        Assert.Equal("Syuka J38A01", plan.Value.Head.syuka_kokyaku1_nm)
        Assert.Equal("1200", plan.Value.Head.unchin_amn)
        ' The deleted plan can still be read, with del_kbn '1'.
        Assert.Equal("1", T070DpcPlnTrxHer.CreateTransactionStructure("J38A02").Value.Head.del_kbn)

        ' The tracking number yields J38A01 alone, since gone is deleted and other belongs to
        ' another member.
        Assert.Equal("J38A01", T070DpcPlnTrxHer.GetKanNoByTsuisekiNo(live.tsuiseki_no))
        ' Among the J38A plans only J38A01 is returned for sending, and its row carries the
        ' detail's shohin_nm.
        Dim sending As DataTable = New T070DpcPlnTrxHer().GetSosinData(DataAccess.GetInstance(), "3")
        Assert.Equal("J38A01", KanriNos(sending, "J38A"))
        Assert.Equal("Item 1", sending.Select("kanri_no = 'J38A01'")(0)("shohin_nm"))
    End Sub

    <Fact>
    Public Sub UpdateHeadData_WritesEachPart_AndDelKbnOnlyWhenAsked()
        Dim h = NewHead("J38B01")
        InsertPlan(h)
        Dim her As New T070DpcPlnTrxHer
        Dim da As DataAccess = DataAccess.GetInstance()
        h.todoke_kokyaku1_nm = "New todoke"
        h.syuka_kokyaku1_nm = "New syuka"
        h.unchin_amn = "1500"
        h.tsuiseki_no_ymd = "2030/12/31"
        ' del_kbn is changed to '1' as well, to show that the default update leaves it unchanged.
        h.del_kbn = "1"
        her.UpdateHeadData_1(da, h)
        her.UpdateHeadData_2(da, h)
        ' The default call of part 3 does not write del_kbn.
        her.UpdateHeadData_3(da, h)
        Dim back = T070DpcPlnTrxHer.CreateTransactionStructure("J38B01").Value.Head
        Assert.Equal("New todoke", back.todoke_kokyaku1_nm)
        Assert.Equal("New syuka", back.syuka_kokyaku1_nm)
        Assert.Equal("1500", back.unchin_amn)
        ' The tracking date stays as inserted, because none of the three updates write it.
        Assert.Equal("2026/01/05", back.tsuiseki_no_ymd)
        Assert.Equal("0", back.del_kbn)

        ' Passing False as the third argument writes del_kbn too, so the row now reads '1'.
        her.UpdateHeadData_3(da, h, False)
        Assert.Equal("1", T070DpcPlnTrxHer.CreateTransactionStructure("J38B01").Value.Head.del_kbn)
    End Sub

    <Fact>
    Public Sub InsertHeadData_3_SyukkaRenkeiData_KbnOneLeavesPickupAndSpareFieldsOut()
        Dim her As New T070DpcPlnTrxHer
        Dim da As DataAccess = DataAccess.GetInstance()
        ' kbn 1 and kbn 2 each write one plan, J38C01 and J38C02, through the link variant of part
        ' 3.
        For Each kbn As String In {"1", "2"}
            Dim h = NewHead("J38C0" & kbn)
            her.InsertHeadData_1(da, h)
            her.InsertHeadData_2(da, h)
            her.InsertHeadData_3_SyukkaRenkeiData(da, h, kbn)
        Next
        Dim one = T070DpcPlnTrxHer.CreateTransactionStructure("J38C01").Value.Head
        Dim two = T070DpcPlnTrxHer.CreateTransactionStructure("J38C02").Value.Head
        ' With kbn 1 both the convenience-store name and the spare field are empty, while kbn 2
        ' keeps them. The fare is written either way.
        Assert.Equal("", one.cvs_cvs_nm & one.field_yobi01)
        Assert.Equal("CvsYobi", two.cvs_cvs_nm & two.field_yobi01)
        Assert.Equal("1200", one.unchin_amn)
    End Sub

    <Fact>
    Public Sub CopyData_MakesNumberedCopiesWithNewDate_AndDetails()
        ' Resets counter 001 to 380, so the two copies take 381 and 382.
        TestDb.Exec("DELETE FROM T070Numbering WHERE com_member_id = '" & TestDb.MemberId & "' AND kanri_cd = '001'",
                    "INSERT INTO T070Numbering (com_member_id, com_pc_id, kanri_cd, kanri_no) VALUES ('" & TestDb.MemberId & "', '" & TestDb.PcId & "', '001', 380)")
        InsertPlan(NewHead("J38D01"))
        ' The 2 matches the two copies checked below, both dated with the date passed here.
        Call New T070DpcPlnTrxHer().CopyData(New List(Of String) From {"J38D01"}, "20270102", "3", 2, 1)

        ' A copy's kanri_no is the member id, then the PC id, then the number padded to 12 digits;
        ' for example 381 becomes 000000000381.
        Dim prefix As String = TestDb.MemberId & TestDb.PcId
        For Each no As String In {"381", "382"}
            Dim copy = T070DpcPlnTrxHer.CreateTransactionStructure(prefix & no.PadLeft(12, "0"c))
            Assert.True(copy.HasValue)
            Assert.Equal("Todoke J38D01", copy.Value.Head.todoke_kokyaku1_nm)
            Assert.Equal("20270102", copy.Value.Head.haisoyoteidd_ymd)
            ' The copies start without a tracking number.
            Assert.Equal("", copy.Value.Head.tsuiseki_no)
        Next
        ' The copy also received the source plan's single detail.
        Assert.Equal(1, T070DpcPlnTrxBDw.GetT070DpcPlnTrxBDwData(DataAccess.GetInstance(),
            " AND T070DpcPlnTrxBDw.kanri_no = '" & prefix & "000000000381'", "").Rows.Count)
        ' The check expects WorkTable to be empty once CopyData returns.
        Assert.Equal(0, TestDb.Query("SELECT * FROM WorkTable").Rows.Count)
    End Sub

    <Fact>
    Public Sub GetSosinData_WithProcessId_TakesOnlyPlansInTheWorkTable()
        InsertPlan(NewHead("J38E01"))
        InsertPlan(NewHead("J38E02"))
        ' Each work row holds a sort_seq plus the kanri_no to send in value01.
        Dim work As New DataTable
        work.Columns.Add("sort_seq", GetType(Integer))
        work.Columns.Add("value01")
        work.Rows.Add(1, "J38E02")
        ' The row is stored under process id J38PROC and then read back.
        Assert.True(T070WrkTblFwdDat.UpdateT070WrkTblFwdDat(work, "J38PROC"))
        Assert.Equal("J38E02", T070WrkTblFwdDat.FindByPrimaryKey("J38PROC").Rows(0)("value01"))

        ' With the process id given, only J38E02, the plan listed in the work table, is returned,
        ' even though J38E01 is also live.
        Dim sending As DataTable = New T070DpcPlnTrxHer().GetSosinData(DataAccess.GetInstance(), "3", "J38PROC")
        Assert.Equal("J38E02", KanriNos(sending, "J38E"))
    End Sub

    <Fact>
    Public Sub TplCnf_InsertFindDelete_ByEntryType()
        Dim cnf As New T070DTplCnf.TplCnf
        cnf.com_member_id = TestDb.MemberId
        cnf.com_pc_id = TestDb.PcId
        cnf.login_group_id = TestDb.GroupId
        cnf.login_user_id = "J38U"
        cnf.template_no = "4"
        Dim entity As New T070DTplCnf
        ' The same key is inserted twice, differing only in entry_type 1 and 2.
        For Each entry As String In {"1", "2"}
            cnf.entry_type = entry
            entity.InsertData(DataAccess.GetInstance(), cnf)
        Next
        ' An empty entry_type returns both rows, while "2" returns just one.
        Assert.Equal(2, T070DTplCnf.FindByPrimaryKey(TestDb.MemberId, TestDb.PcId, "J38U", "").Rows.Count)
        Dim one As DataTable = T070DTplCnf.FindByPrimaryKey(TestDb.MemberId, TestDb.PcId, "J38U", "2")
        Assert.Equal(1, one.Rows.Count)
        Assert.Equal("4", one.Rows(0)("template_no").ToString())
        ' cnf still holds entry type 2 from the last loop pass, so only that row is deleted and
        ' type 1 remains.
        entity.DeleteData(DataAccess.GetInstance(), cnf)
        Assert.Equal("1", T070DTplCnf.FindByPrimaryKey(TestDb.MemberId, TestDb.PcId, "J38U", "").Rows(0)("entry_type"))
    End Sub

    <Fact>
    Public Sub Templates_ListFindAndJoinedRead()
        ' Templates 901 and 902 belong to the test member with entry types 7 and 8, and 903
        ' belongs to another member with type 7. Each template is split over three tables sharing
        ' tpl_id.
        For Each row As String() In {New String() {TestDb.MemberId, "901", "Tpl A", "7"}, New String() {TestDb.MemberId, "902", "Tpl B", "8"},
                                     New String() {"M0000999", "903", "Tpl C", "7"}}
            TestDb.Exec("INSERT INTO T070DTplpcPlnTrxHer_1 (com_member_id, com_pc_id, tpl_id, tpl_nm, entry_type, todoke_kokyaku1_nm) VALUES ('" & row(0) & "', '" & TestDb.PcId & "', " & row(1) & ", '" & row(2) & "', '" & row(3) & "', 'To " & row(1) & "')",
                        "INSERT INTO T070DTplpcPlnTrxHer_2 (com_member_id, com_pc_id, tpl_id, syuka_kokyaku1_nm) VALUES ('" & row(0) & "', '" & TestDb.PcId & "', " & row(1) & ", 'From " & row(1) & "')",
                        "INSERT INTO T070DTplpcPlnTrxHer_3 (com_member_id, com_pc_id, tpl_id, unchin_amn) VALUES ('" & row(0) & "', '" & TestDb.PcId & "', " & row(1) & ", 900)")
        Next
        ' Only 901 matches, because 902 has type 8 and 903 belongs to another member.
        Dim list As DataTable = T070DTplpcPlnTrxHer.GetTemplateList("1", "7")
        Assert.Equal(1, list.Rows.Count)
        Assert.Equal("Tpl A", list.Rows(0)("DISPLAY_MEMBER"))
        Assert.Equal("901", list.Rows(0)("VALUE_MEMBER").ToString())
        Assert.Equal("Tpl B", T070DTplpcPlnTrxHer.FindByPrimaryKey(TestDb.MemberId, TestDb.PcId, "902")("tpl_nm"))
        ' The fragment starts with " AND" and names the part-1 table; the same fragment is passed
        ' to all three reads.
        Dim where As String = " AND T070DTplpcPlnTrxHer_1.tpl_id = 902"
        Assert.Equal("To 902", T070DTplpcPlnTrxHer.GetT070DTplpcPlnTrxHer1(DataAccess.GetInstance(), where, "").Rows(0)("todoke_kokyaku1_nm"))
        Assert.Equal("From 902", T070DTplpcPlnTrxHer.GetT070DTplpcPlnTrxHer2(DataAccess.GetInstance(), where, "").Rows(0)("syuka_kokyaku1_nm"))
        Assert.Equal("900", T070DTplpcPlnTrxHer.GetT070DTplpcPlnTrxHer3(DataAccess.GetInstance(), where, "").Rows(0)("unchin_amn").ToString())
    End Sub

    <Fact>
    Public Sub GetSosinData1_DraftReprint_TakesUnnumberedPlansOfTheUser()
        Dim draft = NewHead("J38F01")
        Dim numbered = NewHead("J38F02")
        Dim otherUser = NewHead("J38F03")
        ' All three plans use yubin_sbt '0'. draft and otherUser have no tracking date, while
        ' numbered keeps its date.
        draft.yubin_sbt = "0"
        draft.tsuiseki_no_ymd = Nothing
        numbered.yubin_sbt = "0"
        otherUser.yubin_sbt = "0"
        otherUser.tsuiseki_no_ymd = Nothing
        otherUser.login_user_id = "J38U3"
        InsertPlan(draft)
        InsertPlan(numbered)
        InsertPlan(otherUser)
        ' Only the current user's plan without a tracking date comes back, with its detail.
        Dim drafts As DataTable = New T070DpcPlnTrxHer().GetSosinData1(DataAccess.GetInstance(), TestDb.UserId)
        Assert.Equal("J38F01", KanriNos(drafts, "J38F"))
        Assert.Equal("Item 1", drafts.Select("kanri_no = 'J38F01'")(0)("shohin_nm"))
    End Sub

    <Fact>
    Public Sub GetRirekiData_MatchesNameByPrefixOrPart_AndKeepsCount()
        Dim a = NewHead("J38G01")
        Dim b = NewHead("J38G02")
        ' Alpha starts with J38Name, while Beta only contains it.
        a.todoke_kokyaku1_nm = "J38Name Alpha"
        b.todoke_kokyaku1_nm = "Beta J38Name"
        InsertPlan(a)
        InsertPlan(b)
        ' Mode "1" matches the start of the name, so only Alpha comes back.
        Dim prefix As DataTable = T070DpcPlnTrxHer.GetRirekiData("J38Name", "1", "", "", 10)
        Assert.Equal(1, prefix.Rows.Count)
        Assert.Equal("J38Name Alpha", prefix.Rows(0)("kokyaku_nm"))
        ' Mode "2" matches any part and finds both names; the last argument caps the rows, so 1
        ' leaves just one.
        Assert.Equal(2, T070DpcPlnTrxHer.GetRirekiData("J38Name", "2", "", "", 10).Rows.Count)
        Assert.Equal(1, T070DpcPlnTrxHer.GetRirekiData("J38Name", "2", "", "", 1).Rows.Count)
    End Sub

    <Fact>
    Public Sub TplDpcPlnTrxCnf_ReadsBothPartsJoined()
        ' Template 911 has both parts, while 912 has only part 1.
        TestDb.Exec("INSERT INTO T070TplDpcPlnTrxCnf_1 (com_member_id, com_pc_id, tpl_id, tpl_nm) VALUES ('" & TestDb.MemberId & "', '" & TestDb.PcId & "', 911, 'Cnf A')",
                    "INSERT INTO T070TplDpcPlnTrxCnf_2 (com_member_id, com_pc_id, tpl_id, torikomi_ymd) VALUES ('" & TestDb.MemberId & "', '" & TestDb.PcId & "', 911, '20260301')",
                    "INSERT INTO T070TplDpcPlnTrxCnf_1 (com_member_id, com_pc_id, tpl_id, tpl_nm) VALUES ('" & TestDb.MemberId & "', '" & TestDb.PcId & "', 912, 'Cnf B')")
        Dim where As String = " AND T070TplDpcPlnTrxCnf_1.tpl_id IN (911, 912)"
        ' Only 911 comes back, so templates lacking part 2 are dropped.
        Dim one As DataTable = T070TplDpcPlnTrxCnf.GetT070TplDpcPlnTrxCnf1(DataAccess.GetInstance(), where, "")
        Assert.Equal(1, one.Rows.Count)
        Assert.Equal("Cnf A", one.Rows(0)("tpl_nm"))
        Assert.Equal("20260301", T070TplDpcPlnTrxCnf.GetT070TplDpcPlnTrxCnf2(DataAccess.GetInstance(), where, "").Rows(0)("torikomi_ymd"))
    End Sub

    <Fact>
    Public Sub UpdateYoyakumakeYMD_TakesPlanOutOfSending_AndClearsLinkDateOnlyForOwnShipTo()
        Dim own = NewHead("J38H01")
        Dim plain = NewHead("J38H02")
        ' own ships to this same member and PC, and both plans carry a link-send date.
        own.saki_com_member_id = TestDb.MemberId
        own.saki_com_pc_id = TestDb.PcId
        own.saki_renkeisoshin_ymd = "20260101"
        plain.saki_renkeisoshin_ymd = "20260101"
        InsertPlan(own)
        InsertPlan(plain)
        Dim her As New T070DpcPlnTrxHer
        Dim da As DataAccess = DataAccess.GetInstance()
        ' Both plans are pending send before the update.
        Assert.Equal("J38H01,J38H02", KanriNos(her.GetSosinData(da, "3"), "J38H"))
        T070DpcPlnTrxHer.UpdateYoyakumakeYMD(da, "J38H01")
        T070DpcPlnTrxHer.UpdateYoyakumakeYMD(da, "J38H02")
        ' After UpdateYoyakumakeYMD neither plan is pending.
        Assert.Equal("", KanriNos(her.GetSosinData(da, "3"), "J38H"))
        ' The link date is cleared only where the ship-to member and PC equal the plan's own.
        Assert.Equal("", T070DpcPlnTrxHer.CreateTransactionStructure("J38H01").Value.Head.saki_renkeisoshin_ymd)
        Assert.Equal("20260101", T070DpcPlnTrxHer.CreateTransactionStructure("J38H02").Value.Head.saki_renkeisoshin_ymd)
    End Sub

    <Fact>
    Public Sub T070DpcPlnTrxOutData_JoinsHeaderToTheDetailOfItsMeisaiNo()
        Dim h = NewHead("J38I01")
        InsertPlan(h)
        ' Adds detail 2, while the header's meisai_no stays 1.
        Call New T070DpcPlnTrxBDw().InsertDetailData(DataAccess.GetInstance(), NewDetail(h, "2").m_Detail)
        Dim rows As DataTable = T070DpcPlnTrxHer.T070DpcPlnTrxOutData("J38I01")
        ' One row comes back, because the header joins only to detail 1.
        Assert.Equal(1, rows.Rows.Count)
        Assert.Equal("Todoke J38I01", rows.Rows(0)("todoke_kokyaku1_nm"))
        Assert.Equal("Item 1", rows.Rows(0)("shohin_nm"))
    End Sub

    <Fact>
    Public Sub CndSummary_ReadByFormAndShuyaku_ThenGroupMoved()
        Dim cols As String = "com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, shuyaku_kbn, okyakusama_kanri_no, kiji1"
        Dim keys As String = "'" & TestDb.MemberId & "', '" & TestDb.PcId & "', '" & TestDb.GroupId & "', 'J38U2', "
        ' User J38U2 has three summaries: form J38R1 with shuyaku 1 and 2, and form J38R2 with 1.
        TestDb.Exec("INSERT INTO T070CndSummary (" & cols & ") VALUES (" & keys & "'J38R1', '1', '1', '0')",
                    "INSERT INTO T070CndSummary (" & cols & ") VALUES (" & keys & "'J38R1', '2', '0', '0')",
                    "INSERT INTO T070CndSummary (" & cols & ") VALUES (" & keys & "'J38R2', '1', '0', '1')")
        ' The read takes the login user from SystemContext. The old value is restored in Finally
        ' so later tests see their own user.
        Dim saved As String = Jp.Pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginUserID
        Jp.Pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginUserID = "J38U2"
        Try
            ' An empty first argument returns both J38R1 rows.
            Assert.Equal(2, T070CndSummary.GetCndSummaryData("", "J38R1").Rows.Count)
            Assert.Equal("1", T070CndSummary.GetCndSummaryData("1", "J38R1").Rows(0)("shuyaku_kbn"))
            Assert.Equal(0, T070CndSummary.GetCndSummaryData("2", "J38R1").Rows.Count)
        Finally
            Jp.Pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginUserID = saved
        End Try
        ' Moves J38U2's rows from the test group to G38, and all three rows across both forms now
        ' show G38.
        T070CndSummary.UpdateLoginGroup(TestDb.MemberId, TestDb.PcId, "J38U2", TestDb.GroupId, "G38", DataAccess.GetInstance())
        Assert.Equal(3, TestDb.Query("SELECT * FROM T070CndSummary WHERE login_user_id = 'J38U2' AND login_group_id = 'G38'").Rows.Count)
    End Sub

    <Fact>
    Public Sub CndSummary_WithoutFormNo_ListsOnlyFormsWithAnActiveLabel()
        Dim keys As String = "'" & TestDb.MemberId & "', '" & TestDb.PcId & "', '" & TestDb.GroupId & "', 'J38U3'"
        ' Both forms have a summary and a definition, but only J38S1's label has use_kbn '1'.
        TestDb.Exec("INSERT INTO T070CndSummary (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, shuyaku_kbn) VALUES (" & keys & ", 'J38S1', '1')",
                    "INSERT INTO T070CndSummary (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, shuyaku_kbn) VALUES (" & keys & ", 'J38S2', '1')",
                    "INSERT INTO T070DefLdgShtMst (comprint_no, report_type_nm) VALUES ('J38S1', 'Form 1')",
                    "INSERT INTO T070DefLdgShtMst (comprint_no, report_type_nm) VALUES ('J38S2', 'Form 2')",
                    "INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, use_kbn) VALUES (" & keys & ", 'J38S1', 0, '1')",
                    "INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, use_kbn) VALUES (" & keys & ", 'J38S2', 0, '0')")
        Dim saved As String = Jp.Pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginUserID
        Jp.Pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginUserID = "J38U3"
        Try
            ' With no shuyaku and no form given, only J38S1 is listed.
            Dim rows As DataTable = T070CndSummary.GetCndSummaryData("", "")
            Assert.Equal(1, rows.Rows.Count)
            Assert.Equal("J38S1", rows.Rows(0)("comprint_no"))
        Finally
            Jp.Pelrora.LabelPrintClient.Z01I01V01.Configuration.SystemContext.LoginUserID = saved
        End Try
    End Sub

End Class

Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>Member ledgers: the row valid on the server date is found, an expired one is not.</summary>
Public Class LedgerTests
    Implements IDisposable

    ' A member and PC of these tests alone, so other tests' ledger rows do not count.
    Private Const M As String = "E2LEDGER"
    ''' <summary>
    ''' The PC id paired with M in every inserted ledger row.
    ''' </summary>
    Private Const P As String = "E2P"
    ''' <summary>
    ''' The login user id; the constructor makes it the current login, so lookups by user use it.
    ''' </summary>
    Private Const U As String = "E2U"

    ''' <summary>
    ''' xUnit runs the constructor before each test, so every test starts with member M and PC P set
    ''' up and U logged in.
    ''' </summary>
    Public Sub New()
        TestDb.InitMember(M, P)
        SystemContext.LoginUserID = U
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each listed table loses the rows of member M, and the shared data is then reset for
        ' later tests.
        TestDb.DeleteMemberRows(M, "T070MemberDic", "T070MemberLinDic", "T070MemberFarDic", "T070MemberFarPdtDic",
                                "T070MemberBchShpLnkageDic", "T070MemberHndlngPlcLnkageDic", "T070MemberTuisekiNoWaku", "T070TsuisekiNo")
        TestDb.Init()
    End Sub

    <Fact>
    Public Sub MemberDic_CurrentRowFound_ExpiredNot()
        ' There are two ranges for the same member and PC: one already ended and one still open.
        ' Only the open one carries flag '1'.
        TestDb.Exec("INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm, LblLyoutrFncUtlPbyFlg) VALUES ('E2LEDGER', 'E2P', 20000101, 20101231, 'OLD', '0')",
                    "INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm, LblLyoutrFncUtlPbyFlg) VALUES ('E2LEDGER', 'E2P', 20110101, 99991231, 'NOW', '1')")
        ' The current row is the one whose range holds the server date. NOW is returned, and its
        ' flag '1' makes GetCustomizeFlg True.
        Assert.Equal("NOW", T070MemberDic.GetCurrentComMemberInfo()("com_member_nm"))
        Assert.True(T070MemberDic.GetCustomizeFlg())
        ' With the open row gone only the ended one is left, so no current row is found and the
        ' flag reads False.
        TestDb.Exec("DELETE FROM T070MemberDic WHERE com_member_id = 'E2LEDGER' AND apl_stt_ymd = 20110101")
        Assert.Null(T070MemberDic.GetCurrentComMemberInfo())
        Assert.False(T070MemberDic.GetCustomizeFlg())
    End Sub

    ' GetMaxAplTmtYmd once returned the text "apl_tmt_ymd", so any row of the member matched.
    <Fact>
    Public Sub MemberDic_Prev_TakesTheRowWithTheLatestEnd()
        ' Both rows end on different days; the one ending later is expected to be chosen.
        TestDb.Exec("INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm) VALUES ('E2LEDGER', 'E2P', 20000101, 20101231, 'OLD')",
                    "INSERT INTO T070MemberDic (com_member_id, com_pc_id, apl_stt_ymd, apl_tmt_ymd, com_member_nm) VALUES ('E2LEDGER', 'E2P', 20110101, 20991231, 'LATEST')")
        Assert.Equal("LATEST", T070MemberDic.GetCurrentComMemberInfoPrev()("com_member_nm"))
    End Sub

    <Fact>
    Public Sub MemberLinDic_And_FarDic_CurrentRowFound_ExpiredNot()
        ' The link rows are inserted positionally, and the current one points to fare F_NOW. F_OLD
        ' has one row spanning the whole range, while F_NOW has an ended row and an open one.
        TestDb.Exec("INSERT INTO T070MemberLinDic VALUES ('E2LEDGER', 'E2P', 'E2U', 20000101, 20101231, 'F_OLD')",
                    "INSERT INTO T070MemberLinDic VALUES ('E2LEDGER', 'E2P', 'E2U', 20110101, 99991231, 'F_NOW')",
                    "INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, mot_far_nm) VALUES ('E2LEDGER', 'E2P', 'F_OLD', 20000101, 99991231, 'old fare')",
                    "INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, mot_far_nm) VALUES ('E2LEDGER', 'E2P', 'F_NOW', 20000101, 20101231, 'expired fare')",
                    "INSERT INTO T070MemberFarDic (com_member_id, com_pc_id, far_mot_cd, apl_stt_ymd, apl_tmt_ymd, mot_far_nm) VALUES ('E2LEDGER', 'E2P', 'F_NOW', 20110101, 99991231, 'current fare')")
        ' Only the open link row counts for M, P and U.
        Assert.Equal("F_NOW", T070MemberLinDic.GetMemberLinDic(M, P, U)("far_mot_cd"))
        ' GetRowData follows the current link to F_NOW and takes its current fare row, not the
        ' ended one.
        Assert.Equal("current fare", T070MemberFarDic.GetRowData(M, P, U)("mot_far_nm"))
        ' The fares valid on the date are listed for the member, one per code, in the order
        ' asserted; the ended F_NOW row is left out.
        Dim fares As DataTable = T070MemberFarPdtDic.GetLblPrtMemberPytMtdCod()
        Assert.Equal({"current fare", "old fare"}, TestDb.Column(fares, "mot_far_nm"))
        TestDb.Exec("DELETE FROM T070MemberLinDic WHERE com_member_id = 'E2LEDGER' AND apl_stt_ymd = 20110101")
        ' With the current link removed, the ended one alone does not count and Nothing comes
        ' back.
        Assert.Null(T070MemberLinDic.GetMemberLinDic(M, P, U))
    End Sub

    <Fact>
    Public Sub BchShpLnkage_And_TuisekiNoWaku_ValidOnTheDateOnly()
        ' Shop links and waku rows each have an ended and a current range. The current waku row
        ' leaves its end date NULL.
        TestDb.Exec("INSERT INTO T070MemberBchShpLnkageDic (com_member_id, com_pc_id, login_user_id, lin_shop_seq, apl_stt_ymd, apl_tmt_ymd, lin_shop_cop_cd, lin_shop_cd, lin_shop_nm) VALUES ('E2LEDGER', 'E2P', 'E2U', '1', 20000101, 20101231, 'C1', 'S1', 'old shop')",
                    "INSERT INTO T070MemberBchShpLnkageDic (com_member_id, com_pc_id, login_user_id, lin_shop_seq, apl_stt_ymd, apl_tmt_ymd, lin_shop_cop_cd, lin_shop_cd, lin_shop_nm) VALUES ('E2LEDGER', 'E2P', 'E2U', '1', 20110101, 99991231, 'C1', 'S1', 'shop')",
                    "INSERT INTO T070MemberTuisekiNoWaku (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, apl_stt_ymd, apl_tmt_ymd, tsuiseki_no_kosu) VALUES ('E2LEDGER', 'E2P', 'T1', 'K1', 20000101, 20101231, 5)",
                    "INSERT INTO T070MemberTuisekiNoWaku (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, apl_stt_ymd, apl_tmt_ymd, tsuiseki_no_kosu) VALUES ('E2LEDGER', 'E2P', 'T1', 'K1', 20110101, NULL, 7)")
        ' Only the current link with company C1 and shop S1 is returned.
        Dim shops As DataTable = T070MemberBchShpLnkageDic.GetT070MemberBchShpLnkageDicData("C1", "S1")
        Assert.Equal({"shop"}, TestDb.Column(shops, "lin_shop_nm"))
        ' A missing end date counts as 99991231.
        Dim waku As DataTable = T070MemberTuisekiNoWaku.SelectRecord("T1", "K1")
        Assert.Equal({"7"}, TestDb.Column(waku, "tsuiseki_no_kosu"))
        ' The overload with an explicit member, PC and date is given a date inside the ended
        ' range, so it finds that row's count of 5.
        Assert.Equal(5L, CLng(T070MemberTuisekiNoWaku.SelectRecord(M, P, "T1", "K1", "20050101").Rows(0)("tsuiseki_no_kosu")))
        ' Today's allotment with the numbers left in its current range (100 - 91 + 1).
        TestDb.Exec("INSERT INTO T070TsuisekiNo VALUES ('E2LEDGER', 'E2P', 'T1', 'K1', '20240101', 1, 100, 91, '20000101', '99991231')",
                    "UPDATE T070MemberTuisekiNoWaku SET apl_tmt_ymd = 99991231 WHERE com_member_id = 'E2LEDGER' AND apl_stt_ymd = 20110101")
        ' The current waku row gets an explicit end just before this read. The result holds that
        ' row's count of 7 and the 10 numbers left.
        Dim left As DataTable = T070MemberTuisekiNoWaku.GetTuisekiNoData()
        Assert.Equal({"7"}, TestDb.Column(left, "tsuiseki_no_kosu"))
        Assert.Equal(10L, CLng(left.Rows(0)("ZAN_MAISU")))
    End Sub

    <Fact>
    Public Sub HndlngPlcLnkage_ListsCurrentLinksInDisplayOrder()
        ' SM2 has display order 2 and SM1 order 1; SM3 has order 0 but an ended range.
        TestDb.Exec("INSERT INTO T070MemberHndlngPlcLnkageDic (com_member_id, com_pc_id, login_user_id, syu_com_member_id, syu_com_pc_id, syu_login_user_id, apl_stt_ymd, apl_tmt_ymd, syu_com_member_nm, syu_com_pc_nm, syu_login_user_nm, ScrLstDspOrdNum, del_kbn) VALUES ('E2LEDGER', 'E2P', 'E2U', 'SM2', 'SP2', 'SU2', 20110101, 99991231, 'm2', 'p2', 'u2', 2, '0')",
                    "INSERT INTO T070MemberHndlngPlcLnkageDic (com_member_id, com_pc_id, login_user_id, syu_com_member_id, syu_com_pc_id, syu_login_user_id, apl_stt_ymd, apl_tmt_ymd, syu_com_member_nm, syu_com_pc_nm, syu_login_user_nm, ScrLstDspOrdNum, del_kbn) VALUES ('E2LEDGER', 'E2P', 'E2U', 'SM1', 'SP1', 'SU1', 20110101, 99991231, 'm1', 'p1', 'u1', 1, '0')",
                    "INSERT INTO T070MemberHndlngPlcLnkageDic (com_member_id, com_pc_id, login_user_id, syu_com_member_id, syu_com_pc_id, syu_login_user_id, apl_stt_ymd, apl_tmt_ymd, syu_com_member_nm, syu_com_pc_nm, syu_login_user_nm, ScrLstDspOrdNum, del_kbn) VALUES ('E2LEDGER', 'E2P', 'E2U', 'SM3', 'SP3', 'SU3', 20000101, 20101231, 'm3', 'p3', 'u3', 0, '0')")
        Dim list As DataTable = T070MemberHndlngPlcLnkageDic.GetMemberUserList()
        ' Links come sorted by display order, and the ended SM3 is left out even though its order
        ' is lowest. VALUE_MEMBER joins the three ids with commas.
        Assert.Equal({"SM1,SP1,SU1", "SM2,SP2,SU2"}, TestDb.Column(list, "VALUE_MEMBER"))
        ' DISPLAY_MEMBER joins the three names with spaces.
        Assert.Equal("m1 p1 u1", list.Rows(0)("DISPLAY_MEMBER"))
        Assert.True(T070MemberHndlngPlcLnkageDic.CheckRecord())
        ' A lookup by the full key, start date included, still finds the ended SM3 row.
        Assert.NotNull(T070MemberHndlngPlcLnkageDic.FindByPrimaryKey(M, P, U, "SM3", "SP3", "SU3", "20000101"))
    End Sub

End Class

Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>Masters: register, search (TOP 50 keeps the first 50 in order), update, delete.</summary>
Public Class MasterTests
    Implements IDisposable

    ' A member and PC of these tests alone.
    Private Const M As String = "E2MASTER"
    Private Const P As String = "E2P"

    ''' <summary>
    ''' xUnit creates a new instance for each test, so InitMember runs before every test and Dispose
    ''' runs after it.
    ''' </summary>
    Public Sub New()
        TestDb.InitMember(M, P)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes this member's rows from each member-keyed table the tests touch. T070Numbering
        ' is included so that the counter seeded in the customer test cannot carry over to the
        ' next test.
        TestDb.DeleteMemberRows(M, "T070CliMst", "T070GrpDlivryPlcMst", "T070AtcMst", "T070PdtMst", "T070GrpPdtMst", "T070GrpLinMst", "T070UsrLinMst", "T070Numbering")
        ' These tables have no member column, so only the rows carrying the E2 marker that the
        ' tests insert are deleted.
        TestDb.Exec("DELETE FROM T040MTrcNoRangeSymCpy WHERE TrcNumIdentyCod = 'E2'",
                    "DELETE FROM T070ConvrnPslClaCgoPdt WHERE label_print_shohin_cd = 'E2'",
                    "DELETE FROM T030CmnSpayCstmerMst WHERE EntCod = 'E2'")
        TestDb.Init()
    End Sub

    ''' <summary>
    ''' Builds a detached row with the delivery-customer columns handed to InsertData and
    ''' UpdateData. Every column starts as an empty string, not DBNull, and only the name, key and
    ''' zip get real values.
    ''' </summary>
    Private Shared Function Customer(ByVal name As String, ByVal key As String) As DataRow
        Dim dt As New DataTable
        For Each c As String In {"todoke_kokyaku1_nm", "todoke_kokyaku2_nm", "todoke_kokyakukana1_kn", "todoke_kokyakukana2_kn",
                                 "todoke_keisho_kbn", "todoke_kokyaku_adr1", "todoke_kokyaku_adr2", "todoke_kokyaku_adr3",
                                 "todoke_kokyaku_tel", "todoke_kokyaku_zip", "todoke_kokyaku_jis", "todoke_mail1_adr",
                                 "todoke_mail1_sbt", "todoke_mail2_adr", "todoke_mail2_sbt", "todoke_kokyaku_key_cd"}
            dt.Columns.Add(c)
        Next
        Dim dr As DataRow = dt.NewRow()
        For Each c As DataColumn In dt.Columns
            dr(c) = ""
        Next
        dr("todoke_kokyaku1_nm") = name
        dr("todoke_kokyaku_key_cd") = key
        dr("todoke_kokyaku_zip") = "1000001"
        Return dr
    End Function

    <Fact>
    Public Sub CliMst_RegisterSearchUpdateDelete()
        ' Counter 002 for this member and PC is seeded at 41, so the insert draws 42, which is the
        ' sequence asserted below.
        TestDb.Exec("INSERT INTO T070Numbering VALUES ('E2MASTER', 'E2P', '002', 41)")
        Dim access = Connection.ConnectionUtility.GetDataAccessAlone()
        Dim count As Integer, ok As Integer, ng As Integer
        ' The counts come back through the ByRef count, ok and ng arguments; ok equal to 1 means
        ' one row was written.
        Dim seq As String = T070CliMst.InsertData(access, Customer("Yamada", "K1"), count, ok, ng)
        Assert.Equal("42", seq)
        Assert.Equal(1, ok)
        Dim found As DataTable = T070CliMst.GetKokyakuList("Yama", "", "", "", "", "1", "", "", "", "2", True)
        Assert.Equal({"Yamada"}, TestDb.Column(found, "kokyaku_nm"))

        ' It uses the same key K1 as the inserted row, so the update targets that customer. The
        ' new phone number gives a second way to find it.
        Dim suzuki As DataRow = Customer("Suzuki", "K1")
        suzuki("todoke_kokyaku_tel") = "0312345678"
        T070CliMst.UpdateData(access, suzuki, "K1", count, ok, ng)
        ' The unfiltered list still has one row, now named Suzuki, so the update replaced the row
        ' rather than adding one.
        Assert.Equal({"Suzuki"}, TestDb.Column(T070CliMst.GetKokyakuList("", "", "", "", "", "", "", "", "", "2", True), "kokyaku_nm"))
        Assert.Equal({"Suzuki"}, TestDb.Column(T070CliMst.GetKokyakuDataByTel("0312345678", "0", Nothing), "kokyaku1_nm"))

        ' del_kbn is set directly in SQL, and the list must then leave the logically deleted row
        ' out.
        TestDb.Exec("UPDATE T070CliMst SET del_kbn = '1' WHERE com_member_id = 'E2MASTER'")
        Assert.Equal(0, T070CliMst.GetKokyakuList("", "", "", "", "", "", "", "", "", "2", True).Rows.Count)
    End Sub

    <Fact>
    Public Sub GrpDlivryPlcMst_RegisterNumbersMembersInOrder()
        Dim dt As New DataTable
        For Each c As String In {"com_member_id", "com_pc_id", "login_user_id", "todoke_group_cd", "todoke_group_nm", "kokyaku_long_cd"}
            dt.Columns.Add(c)
        Next
        ' One group member is added for customer C1; the same table is then edited to C2 and
        ' inserted again.
        dt.Rows.Add(M, P, TestDb.UserId, "TG1", "group one", "C1")
        Dim grp As New T070GrpDlivryPlcMst()
        Dim access = Connection.ConnectionUtility.GetDataAccessAlone()
        Try
            ' Finally closes the standalone connection even when an assert fails.
            Assert.True(grp.InsertDetailData(access, dt, 1))
            dt.Rows(0)("kokyaku_long_cd") = "C2"
            Assert.True(grp.InsertDetailData(access, dt, 1))
        Finally
            access.Close()
        End Try
        ' Ordered by customer code, C1 holds sort_seq 1 and C2 holds 2, so each new member of
        ' group TG1 takes the next number.
        Assert.Equal({"1", "2"}, TestDb.Column(TestDb.Query("SELECT sort_seq FROM T070GrpDlivryPlcMst WHERE com_member_id = 'E2MASTER' ORDER BY kokyaku_long_cd"), "sort_seq"))
        ' Two member rows still list the group code only once.
        Assert.Equal({"TG1"}, TestDb.Column(T070GrpDlivryPlcMst.GetTodokeGroupList(), "code"))
        Assert.Equal("group one", T070GrpDlivryPlcMst.GetTodokeGroupNm("TG1"))
    End Sub

    <Fact>
    Public Sub AtcMst_Top50_KeepsTheFirst50InOrder()
        ' Codes K055 down to K001 are inserted in reverse, so the order of the result must come
        ' from sorting and not from insertion.
        For i As Integer = 55 To 1 Step -1
            TestDb.Exec(String.Format("INSERT INTO T070AtcMst VALUES ('E2MASTER', 'E2P', ' ', '{0}', 'K{1:000}', 'kiji', '1', '0')", TestDb.UserId, i))
        Next
        ' With the last argument True the list stops at 50 rows: K001 to K050 in code order, with
        ' K051 to K055 dropped.
        Dim top As DataTable = T070AtcMst.GetKijiList("K", "", "", "1", "", True)
        Assert.Equal(50, top.Rows.Count)
        Assert.Equal("K001", top.Rows(0)("kiji_cd"))
        Assert.Equal("K050", top.Rows(49)("kiji_cd"))
        ' With False no limit applies and all 55 rows come back.
        Assert.Equal(55, T070AtcMst.GetKijiList("K", "", "", "1", "", False).Rows.Count)
    End Sub

    <Fact>
    Public Sub PdtMst_SearchLeavesOutDeletedAndSetProducts()
        ' P2 goes in before P1, P3 is flagged deleted, and S1 becomes a set by being the parent of
        ' a group-product row.
        TestDb.Exec("INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, del_kbn) VALUES ('E2MASTER', 'E2P', ' ', 'U01', 'P2', 'two', '0')",
                    "INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, del_kbn) VALUES ('E2MASTER', 'E2P', ' ', 'U01', 'P1', 'one', '0')",
                    "INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, del_kbn) VALUES ('E2MASTER', 'E2P', ' ', 'U01', 'P3', 'gone', '1')",
                    "INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, del_kbn) VALUES ('E2MASTER', 'E2P', ' ', 'U01', 'S1', 'set', '0')",
                    "INSERT INTO T070GrpPdtMst VALUES ('E2MASTER', 'E2P', ' ', 'U01', 'S1', 'P1', 1, '0')")
        ' Only P1 and P2 remain, sorted by code.
        Assert.Equal({"P1", "P2"}, TestDb.Column(New T070PdtMst().GetShohinList("", "", "", "", True), "shohin_cd"))
        Assert.Equal("one", T070PdtMst.FindByPrimaryKey("P1")("shohin_nm"))
    End Sub

    <Fact>
    Public Sub CodMst_GrpLinMst_UsrLinMst_Lookups()
        ' The list is compared with a direct count, so the test holds whatever the code master
        ' contains.
        Dim sizes As DataTable = T070CodMst.GetCodeList("記事分類区分")
        Assert.Equal(Query("SELECT COUNT(*) FROM T070CodMst WHERE syscode1 = '記事分類区分'"), CLng(sizes.Rows.Count))
        ' The group password is stored as the psmd5 of 'pw'.
        TestDb.Exec("INSERT INTO T070GrpLinMst VALUES ('E2MASTER', 'E2P', 'G1', '1', '" & Utility.Core.psmd5("pw") & "', '0')",
                    "INSERT INTO T070UsrLinMst VALUES ('E2MASTER', 'E2P', 'U9', 'G1', '0', '0')")
        ' 'pw' finds the group and 'wrong' does not, so the plain input is checked against the
        ' stored hash.
        Assert.Equal(1, T070GrpLinMst.CheckGroup("G1", "pw").Rows.Count)
        Assert.Equal(0, T070GrpLinMst.CheckGroup("G1", "wrong").Rows.Count)
        ' The user's group comes from T070UsrLinMst: U9 belongs to G1.
        Assert.Equal("G1", T070UsrLinMst.GetLoginGroupCD(M, P, "U9"))
    End Sub

    <Fact>
    Public Sub DatedMasters_ValidRowsOnly()
        ' N1 covers 1000 to 1999 and is still valid. N2 covers 2000 to 2999, but its validity
        ' period is over, as is the period for yubin_sbt 9.
        TestDb.Exec("INSERT INTO T040MTrcNoRangeSymCpy VALUES ('E2', 'N1', '1000', '1999', '0', '20000101', '99991231')",
                    "INSERT INTO T040MTrcNoRangeSymCpy VALUES ('E2', 'N2', '2000', '2999', '0', '20000101', '20101231')",
                    "INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, label_print_shohin_cd, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('8', 'E2', '20000101', '99991231')",
                    "INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, label_print_shohin_cd, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('9', 'E2', '20000101', '20101231')",
                    "INSERT INTO T030CmnSpayCstmerMst VALUES ('E2', 'B1', '0', '20000101', '99991231')")
        ' 1500 falls in N1's range, and N1 is valid.
        Assert.Equal({"N1"}, TestDb.Column(T040MTrcNoRangeSymCpy.FindByPrimaryKey("1500"), "NumPdtCod"))
        ' Same range but another length: not this range.
        Assert.Equal(0, T040MTrcNoRangeSymCpy.FindByPrimaryKey("15000").Rows.Count)
        ' 2500 lies inside N2's range, but N2 has expired, so nothing comes back.
        Assert.Equal(0, T040MTrcNoRangeSymCpy.FindByPrimaryKey("2500").Rows.Count)
        ' Of the two E2 rows, only yubin_sbt 8, which is still valid, comes back.
        Assert.Equal({"8"}, Array.ConvertAll(T070ConvrnPslClaCgoPdt.FindByPrimaryKey().Select("label_print_shohin_cd = 'E2'"), Function(r) CStr(r("yubin_sbt"))))
        Assert.Equal("0", T030CmnSpayCstmerMst.FindByPrimaryKeyB("E2", "B1").Rows(0)("PodCrcUtlFlg"))
    End Sub

    ''' <summary>
    ''' Returns the first cell of the result as a Long.
    ''' </summary>
    Private Shared Function Query(ByVal sql As String) As Long
        Return CLng(TestDb.Query(sql).Rows(0)(0))
    End Function

End Class

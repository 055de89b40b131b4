Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>Settings tables.</summary>
Public Class SettingsTableTests
    Implements IDisposable

    Private Const M As String = "E2SETTNG"
    ''' <summary>
    ''' The PC id paired with M for the member-keyed settings rows.
    ''' </summary>
    Private Const P As String = "E2P"

    Public Sub New()
        TestDb.InitMember(M, P)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears this member's rows from every per-member settings table the tests write.
        TestDb.DeleteMemberRows(M, "T070SysControl", "T070MstBkupRestore", "T070PodStg", "T070VerInf", "T070MstCndCaptur",
                                "T070MstStgInpOupHer", "T070SepDefLdgShtMstHer", "T070MenuSetting", "T070MstStgInpOupBDw")
        ' These tables are cleared by the marker values the tests insert: form E2FORM, pgid E2PG,
        ' codes starting E2, field E2FA, and the two tax start dates.
        TestDb.Exec("DELETE FROM T070FormSetting WHERE form_id = 'E2FORM'",
                    "DELETE FROM T070DispColumnChange WHERE pgid = 'E2PG'",
                    "DELETE FROM T070WrkToggleState WHERE pgId = 'E2PG'",
                    "DELETE FROM T070SigStgMst WHERE CODE_NO LIKE 'E2%'",
                    "DELETE FROM T070TaxStg WHERE RcdAplSttYmd IN ('19000101', '19000102')",
                    "DELETE FROM T070MstDefInpOupDbs WHERE field_nm = 'E2FA'")
        TestDb.Init()
    End Sub

    <Fact>
    Public Sub FormSetting_And_MenuSetting_ButtonsInPanelOrder()
        ' Buttons are inserted out of order: panel P2 first, then P1 with sort 2, then P1 with
        ' sort 1. The expected a, b, c shows the read orders by panel, then by sort.
        TestDb.Exec("INSERT INTO T070FormSetting (form_id, object_kbn, menu_kbn, button_panel_id, sort, button_nm) VALUES ('E2FORM', '1', '1', 'P2', 1, 'c')",
                    "INSERT INTO T070FormSetting (form_id, object_kbn, menu_kbn, button_panel_id, sort, button_nm) VALUES ('E2FORM', '1', '1', 'P1', 2, 'b')",
                    "INSERT INTO T070FormSetting (form_id, object_kbn, menu_kbn, button_panel_id, sort, button_nm) VALUES ('E2FORM', '1', '1', 'P1', 1, 'a')",
                    "INSERT INTO T070MenuSetting VALUES ('E2SETTNG', 'E2P', '1', '1', 'm2', 'MENU', 1, 'P', 2)",
                    "INSERT INTO T070MenuSetting VALUES ('E2SETTNG', 'E2P', '1', '1', 'm1', 'MENU', 1, 'P', 1)",
                    "INSERT INTO T070MenuSetting VALUES ('E2SETTNG', 'E2P', '1', '1', 'x', 'OTHER', 1, 'P', 0)")
        Assert.Equal({"a", "b", "c"}, TestDb.Column(T070FormSetting.GetMenuButtonData("E2FORM"), "button_nm"))
        ' Only MENU rows come back, m1 before m2 by their sort value, and x is left out.
        Assert.Equal({"m1", "m2"}, TestDb.Column(T070MenuSetting.GetMenuButtonData("1", "MENU"), "button_nm"))
    End Sub

    <Fact>
    Public Sub DispColumnChange_And_ToggleState_SaveAndReadBack()
        Dim access = Connection.ConnectionUtility.GetDataAccessAlone()
        Try
            ' DelData clears the program and grid pair first, so repeated runs start empty.
            T070DispColumnChange.DelData(access, "E2PG", "G")
            ' 'second' gets sort 10 and 'first' gets 9. The read-back order first, second
            ' therefore follows sort, not insertion.
            T070DispColumnChange.InsertData(access, New T070DispColumnChange.DispColum With {.pgid = "E2PG", .gridnm = "G", .columnnm = "second", .sort = 10, .display = "1"})
            T070DispColumnChange.InsertData(access, New T070DispColumnChange.DispColum With {.pgid = "E2PG", .gridnm = "G", .columnnm = "first", .sort = 9, .display = "0"})
        Finally
            access.Close()
        End Try
        Assert.Equal({"first", "second"}, TestDb.Column(T070DispColumnChange.GetColumns("E2PG", "G"), "columnnm"))

        ' True and then False are saved under the same key, with a read after each, so the second
        ' save must overwrite the first.
        T070WrkToggleState.SaveToggleState("E2PG", "btn", True)
        Assert.True(T070WrkToggleState.GetToggleState("E2PG", "btn"))
        T070WrkToggleState.SaveToggleState("E2PG", "btn", False)
        Assert.False(T070WrkToggleState.GetToggleState("E2PG", "btn"))
    End Sub

    <Fact>
    Public Sub SysControl_BkupRestore_VerInf_WriteAndRead()
        ' Creates this member's default system-control row; the retention days read back as 0.
        T070SysControl.InsertDefaultData(M, P, TestDb.GroupId, TestDb.UserId)
        Assert.Equal(0, T070SysControl.GetHoujiDays())
        Assert.NotNull(T070SysControl.FindByPrimaryKey())

        ' Writes backup settings for the current PC, with hoji_date 7.
        T070MstBkupRestore.InsertData(New Hashtable From {{"startup_backup_kbn", "1"}, {"exit_backup_kbn", "0"}, {"backup_path", "C:\bk"}, {"hoji_date", 7}})
        ' Adds a second PC, E2Q, of the same member with hoji_date 3, to show that the update
        ' stays on the current PC.
        TestDb.Exec("INSERT INTO T070MstBkupRestore (com_member_id, com_pc_id, hoji_date) VALUES ('E2SETTNG', 'E2Q', 3)")
        ' Only hoji_date is passed. backup_path keeps its earlier value, and the checks below
        ' expect last_backup_ymd to be filled as well.
        T070MstBkupRestore.UpdateData(New Hashtable From {{"hoji_date", 9}}, True)
        Dim bk As DataRow = T070MstBkupRestore.FindByPrimaryKey()
        Assert.Equal("C:\bk", bk("backup_path"))
        Assert.Equal(9L, CLng(bk("hoji_date")))
        Assert.False(IsDBNull(bk("last_backup_ymd")))
        ' Another PC's settings are left as they were.
        Assert.Equal(3L, CLng(TestDb.Query("SELECT hoji_date FROM T070MstBkupRestore WHERE com_pc_id = 'E2Q'").Rows(0)(0)))

        ' before_check_date starts as NULL.
        TestDb.Exec("INSERT INTO T070VerInf VALUES ('E2SETTNG', 'E2P', '01', 'T1', 'table', '1', '1', NULL)")
        Dim access = Connection.ConnectionUtility.GetDataAccessAlone()
        Try
            ' Stamps the check date on the row keyed by '01', 'T1' and 'table'.
            T070VerInf.UpdateBeforeCheckDate(access, "01", "T1", "table")
        Finally
            access.Close()
        End Try
        Dim checkedAt As String = CStr(TestDb.Query("SELECT before_check_date FROM T070VerInf WHERE com_member_id = 'E2SETTNG'").Rows(0)(0))
        ' Only the first eight characters, the yyyyMMdd part, are compared, so any time part
        ' stored after them does not matter.
        Assert.Equal(TestDb.Today8(), checkedAt.Substring(0, 8))
    End Sub

    <Fact>
    Public Sub SigStgMst_TaxStg_PodStg_ValidRowsOnly()
        ' Three bands are set up: low covers 900000001 to 900000999, high covers 900001000 to
        ' 900009999, and an expired band named old has the same range as high.
        TestDb.Exec("INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03, CONSTANT09, CONSTANT10) VALUES ('13', 'E2A', 'low', '900000001', '900000999', '20000101', '99991231')",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03, CONSTANT09, CONSTANT10) VALUES ('13', 'E2B', 'high', '900001000', '900009999', '20000101', '99991231')",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03, CONSTANT09, CONSTANT10) VALUES ('13', 'E2C', 'old', '900001000', '900009999', '20000101', '20101231')",
                    "INSERT INTO T070TaxStg VALUES ('19000101', '99991231')",
                    "INSERT INTO T070TaxStg VALUES ('19000102', '19001231')",
                    "INSERT INTO T070PodStg VALUES ('E2SETTNG', 'E2P', 'U01', '1', '0', '0')")
        ' 900001500 lies in high's range, and the expired old band with the same range is not
        ' chosen.
        Assert.Equal("high", T070SigStgMst.GetShinainshizei_kingaku(900001500D)("CONSTANT01"))
        ' 900000999 is low's upper bound and still belongs to low, so the bound is inclusive.
        Assert.Equal("low", T070SigStgMst.GetShinainshizei_kingaku(900000999D)("CONSTANT01"))
        ' Of the two test tax rows, only the one still valid comes back.
        Assert.Equal(1, T070TaxStg.GetTaxRate().Select("RcdAplSttYmd LIKE '1900%'").Length)
        ' Returns True while the inserted row is live and False once its del_kbn is '1'.
        Assert.True(T070PodStg.GetMatomeUse())
        TestDb.Exec("UPDATE T070PodStg SET del_kbn = '1' WHERE com_member_id = 'E2SETTNG'")
        Assert.False(T070PodStg.GetMatomeUse())
    End Sub

    <Fact>
    Public Sub ImportSettings_WrittenFromCaptionsAndReadBack()
        Dim cnd As New DataTable
        For Each c As String In {"com_member_id", "com_pc_id", "login_group_id", "login_user_id", "filter_nm", "seq_no", "cnt_limit", "ins_ymd"}
            cnd.Columns.Add(c)
        Next
        ' seq_no is given as the strings "10" and "9". The second row's empty cnt_limit is read
        ' back below as DBNull.
        cnd.Rows.Add("", "", "", "", "F1", "10", "5", "2024/01/01")
        cnd.Rows.Add("", "", "", "", "F1", "9", "", "2024/01/01")
        Dim her As New DataTable
        For Each c As String In {"com_member_id", "com_pc_id", "login_group_id", "login_user_id", "data_nm", "display_seq"}
            her.Columns.Add(c)
        Next
        ' D1 takes display_seq 10 and D2 takes 9, so a text comparison would rank "9" above "10".
        her.Rows.Add("", "", "", "", "D1", "10")
        her.Rows.Add("", "", "", "", "D2", "9")
        Dim access = Connection.ConnectionUtility.GetDataAccessAlone()
        Try
            T070MstCndCaptur.UpdateData(access, cnd, "F1")
            T070MstStgInpOupHer.UpdateData(access, her)
        Finally
            access.Close()
        End Try
        Dim rows As DataTable = T070MstCndCaptur.GetMstCndCapturData("F1")
        ' 9 comes before 10, so seq_no is ordered as a number; a text sort would put "10" first.
        Assert.Equal({"9", "10"}, TestDb.Column(rows, "seq_no"))
        ' Row 0 is seq 9, the row whose cnt_limit was empty.
        Assert.True(IsDBNull(rows.Rows(0)("cnt_limit")))
        ' display_seq is a number: 10 is the largest, not "9".
        Assert.Equal(CInt(TestDb.Query("SELECT MAX(display_seq) FROM T070MstStgInpOupHer").Rows(0)(0)), T070MstStgInpOupHer.GetMaxDisplaySeq())
        ' The result is at least 10, since D1 was written with 10.
        Assert.True(T070MstStgInpOupHer.GetMaxDisplaySeq() >= 10)
    End Sub

    <Fact>
    Public Sub MstStgInpOupBDw_FieldListOfAFilter()
        ' The row is keyed by the current login group and user from SystemContext;
        ' SelectInOutBTbl2 is not passed them.
        Dim ctx As String = "'E2SETTNG', 'E2P', '" & Configuration.SystemContext.LoginGroupID & "', '" & Configuration.SystemContext.LoginUserID & "'"
        TestDb.Exec("INSERT INTO T070MstStgInpOupBDw (com_member_id, com_pc_id, login_group_id, login_user_id, filter_nm, io_kbn, field_nm, item_pos) VALUES (" & ctx & ", 'F1', '1', 'E2FA', 1)",
                    "INSERT INTO T070MstDefInpOupDbs (io_kbn, filter_sbt, field_nm, field_janm, order_no) VALUES ('1', 'S1', 'E2FA', 'A', 1)")
        ' E2FA, the field of filter F1, comes back for io_kbn 1 and definition type S1.
        Assert.Equal({"E2FA"}, TestDb.Column(T070MstStgInpOupBDw.SelectInOutBTbl2("F1", "S1", "1"), "FIELD_NM"))
    End Sub

    <Fact>
    Public Sub SepDefLdgShtMstHer_NextNumbers()
        ' R1 has two rows: branch 9 with copy 0, and branch 10 with copy 3.
        TestDb.Exec("INSERT INTO T070SepDefLdgShtMstHer (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, copy_no) VALUES ('E2SETTNG', 'E2P', 'G01', 'U01', 'R1', 9, 0)",
                    "INSERT INTO T070SepDefLdgShtMstHer (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, copy_no) VALUES ('E2SETTNG', 'E2P', 'G01', 'U01', 'R1', 10, 3)")
        ' The first two values are the highest branch plus one (10 + 1 = 11) and the highest copy
        ' plus one (3 + 1 = 4).
        Assert.Equal({"11", "4"}, T070SepDefLdgShtMstHer.GetMaxPrintEdaNo("R1").Take(2).ToArray())
    End Sub

End Class

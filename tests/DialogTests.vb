Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>
''' The busy dialog, the report preview and the search dialogs, each opened through its own
''' constructor and ShowDialog/showSubDialog, driven from a timer inside its modal loop as a user would.
''' </summary>
Public Class DialogTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh init. Dispose below runs after each test and removes the rows keyed
    ''' by DLG, D9, DLGTEST, 55/D1 and the test postal codes.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    ''' <summary>Removes the rows these tests put in.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each DELETE matches keys that the tests insert, so leftovers from one test do not reach
        ' the next.
        TestDb.Exec("DELETE FROM T070AtcMst WHERE kiji_cd LIKE 'DLG%'",
                    "DELETE FROM T070CodMst WHERE syscode1 = '記事分類区分' AND code_no = 'D9'",
                    "DELETE FROM T070CliMst WHERE kokyaku_key_cd LIKE 'DLG%'",
                    "DELETE FROM T070DispColumnChange WHERE pgid = 'DLGTEST'",
                    "DELETE FROM T021PostalCodeList WHERE PslNum IN ('9990001', '9990002', '9980001')",
                    "DELETE FROM T070SigStgMst WHERE SYS_CODE_ID = '55' AND CODE_NO = 'D1'")
    End Sub

#Region "WaitingForm, PrintPreviewForm"

    ''' <summary>A screen whose work runs behind the busy dialog.</summary>
    Private Class Owner
        Inherits BaseControl
        ''' <summary>
        ''' Result is what both overloads return, so it decides the dialog's outcome. Opt and
        ''' Message record what the dialog passed in and what it showed, for the asserts.
        ''' </summary>
        Public Result As Boolean
        Public Opt As String
        Public Message As String
        ''' <summary>
        ''' Visible is polled every 20 ms so that SetMessage is not called before the dialog is on
        ''' screen. After the 300 ms pause the label's own text is read back, so the test sees what
        ''' lblMsg shows rather than only what was passed to it.
        ''' </summary>
        Public Overrides Function ProcessWithWaitingForm(ByVal argWaitingForm As WaitingForm) As Boolean
            While Not argWaitingForm.Visible
                Thread.Sleep(20)
            End While
            argWaitingForm.SetMessage("3 件目")
            Thread.Sleep(300)
            Message = Ctl(Of Label)(argWaitingForm, "lblMsg").Text
            Return Result
        End Function
        ''' <summary>
        ''' WaitingForm calls this overload when it is built with a second argument. It only records
        ''' that string and returns Result, without touching the form.
        ''' </summary>
        Public Overrides Function ProcessWithWaitingForm(ByVal argWaitingForm As WaitingForm, ByVal dummy As String) As Boolean
            Opt = dummy
            Return Result
        End Function
    End Class

    <Fact>
    Public Sub WaitingForm_RunsOwnersWorkAndClosesWithItsResult()
        ' Result True must close the dialog with OK, and the message set during the work must have
        ' reached lblMsg.
        Dim ok As New Owner With {.Result = True}
        Assert.Equal(DialogResult.OK, New WaitingForm(ok).ShowDialog())
        Assert.Equal("3 件目", ok.Message)

        ' Result False gives Cancel. The two-argument constructor routes the work to the overload
        ' that takes a string, so Opt becomes "B". btnCancel is expected to be hidden.
        Dim ng As New Owner With {.Result = False}
        Dim w As New WaitingForm(ng, "B")
        Assert.Equal(DialogResult.Cancel, w.ShowDialog())
        Assert.Equal("B", ng.Opt)
        Assert.False(Ctl(Of Control)(w, "btnCancel").Visible)
    End Sub

    <Fact>
    Public Sub PrintPreviewForm_ShowsTheReportsDocumentUnderItsTitle()
        Dim report As New DataDynamics.ActiveReports.ActiveReport
        Dim shown As Object = Nothing, title As String = Nothing
        ' The lambda reads the caption and the viewer's Document while the preview is open through
        ' ShowViewer, and the form comes back Cancel.
        Dim r = Drive(Of Forms.PrintPreviewForm)(Function() Forms.PrintPreviewForm.ShowViewer(report, "送り状"),
                                                 Sub(f)
                                                     title = f.Text
                                                     shown = Ctl(Of DataDynamics.ActiveReports.Viewer.Viewer)(f, "ReportView").Document
                                                 End Sub)
        Assert.Equal(DialogResult.Cancel, r)
        Assert.Equal("送り状", title)
        ' Assert.Same checks that the viewer shows the report's own Document instance.
        Assert.Same(report.Document, shown)
        ' Without a title argument, the caption falls back to 印刷プレビュー.
        Drive(Of Forms.PrintPreviewForm)(Function() Forms.PrintPreviewForm.ShowViewer(report), Sub(f) title = f.Text)
        Assert.Equal("印刷プレビュー", title)
    End Sub

#End Region

#Region "SubAtcMstForm"

    ''' <summary>
    ''' Category D9 supplies the listed name ダイアログ分類. DLG01 and DLG02 match both search texts.
    ''' DLG03's name lacks テスト. DLG04 differs from the others only in its last column, '1' instead
    ''' of '0'.
    ''' </summary>
    Private Shared Sub AtcRows()
        TestDb.Exec("DELETE FROM T070AtcMst WHERE kiji_cd LIKE 'DLG%'",
                    "DELETE FROM T070CodMst WHERE syscode1 = '記事分類区分' AND code_no = 'D9'",
                    "INSERT INTO T070CodMst VALUES ('記事分類区分', ' ', ' ', 'D9', 'ダイアログ分類')",
                    "INSERT INTO T070AtcMst VALUES ('M0000001', 'P01', ' ', 'U01', 'DLG01', 'テスト記事A', 'D9', '0')",
                    "INSERT INTO T070AtcMst VALUES ('M0000001', 'P01', ' ', 'U01', 'DLG02', 'テスト記事B', 'D9', '0')",
                    "INSERT INTO T070AtcMst VALUES ('M0000001', 'P01', ' ', 'U01', 'DLG03', '別件', 'D9', '0')",
                    "INSERT INTO T070AtcMst VALUES ('M0000001', 'P01', ' ', 'U01', 'DLG04', 'テスト記事D', 'D9', '1')")
    End Sub

    <Fact>
    Public Sub SubAtcMstForm_SearchListsMatchesAndSelectReturnsTheRow()
        ' row starts unset and is filled through showSubDialog, so the asserts on its fields read
        ' what the dialog returned.
        AtcRows()
        Dim row As T070AtcMst.ProductRow
        Dim dlg As New SubAtcMstForm
        Dim listed As List(Of String) = Nothing
        ' Code "DLG" and name "テスト" narrow the four rows to two. SearchAndSelectSecond reports
        ' each listed row as kiji_cd and code_nm joined by a space, then picks the second.
        Dim r = Drive(Of SubAtcMstForm)(Function() dlg.showSubDialog(row),
                                        Sub(f)
                                            Ctl(Of TextBox)(f, "txtkiji_cd").Text = "DLG"
                                            Ctl(Of TextBox)(f, "txtkiji_nm").Text = "テスト"
                                            listed = SearchAndSelectSecond(f, "kiji_cd", "code_nm")
                                        End Sub)
        Assert.Equal(DialogResult.OK, r)
        ' DLG03 drops out on its name and DLG04 on its last column, which leaves DLG01 and DLG02.
        Assert.Equal({"DLG01 ダイアログ分類", "DLG02 ダイアログ分類"}, listed)
        ' Selecting the second row returns DLG02 with its article name and its category name taken
        ' from T070CodMst.
        Assert.Equal("DLG02", row.kiji_cd)
        Assert.Equal("テスト記事B", row.kiji_nm)
        Assert.Equal("ダイアログ分類", row.code_nm)
    End Sub

    <Fact>
    Public Sub SubAtcMstForm_NoMatchSelectsNothingAndCancelReturnsNothing()
        AtcRows()
        Dim row As T070AtcMst.ProductRow
        ' DLGZ matches none of AtcRows' codes. The helper is given the error text the dialog is
        ' expected to show, and row.kiji_cd must stay Nothing afterwards.
        AssertSearchFindsNothing(Of SubAtcMstForm)(Function() New SubAtcMstForm().showSubDialog(row), "txtkiji_cd", "DLGZ", "エラー:記事が選択されていません。")
        Assert.Null(row.kiji_cd)
    End Sub

#End Region

#Region "SubCliMstForm"

    <Fact>
    Public Sub SubCliMstForm_RecipientSearchListsMatchesUnderItsCaptionAndSelectReturnsTheCustomer()
        ' All three customers share kokyaku1_nm ダイアログ. DLG03 alone has kokyaku_otodoke_sbt '0',
        ' and it is the row the search below leaves out.
        TestDb.Exec("DELETE FROM T070CliMst WHERE kokyaku_key_cd LIKE 'DLG%'",
                    "INSERT INTO T070CliMst (com_member_id, com_pc_id, login_group_id, login_user_id, kokyaku_long_seq, kokyaku_otodoke_sbt, kokyaku1_nm, kokyaku2_nm, kokyaku_tel, kokyaku_key_cd, kokyaku_adr1, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', '91', '1', 'ダイアログ', '一郎', '0311110001', 'DLG01', '東京都', '0')",
                    "INSERT INTO T070CliMst (com_member_id, com_pc_id, login_group_id, login_user_id, kokyaku_long_seq, kokyaku_otodoke_sbt, kokyaku1_nm, kokyaku2_nm, kokyaku_tel, kokyaku_key_cd, kokyaku_adr1, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', '92', '1', 'ダイアログ', '二郎', '0311110002', 'DLG02', '大阪府', '0')",
                    "INSERT INTO T070CliMst (com_member_id, com_pc_id, login_group_id, login_user_id, kokyaku_long_seq, kokyaku_otodoke_sbt, kokyaku1_nm, kokyaku2_nm, kokyaku_tel, kokyaku_key_cd, kokyaku_adr1, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', '93', '0', 'ダイアログ', '三郎', '0311110003', 'DLG03', '京都府', '0')")
        Dim row As T070CliMst.ProductRow
        Dim caption As String = Nothing, title As String = Nothing
        Dim listed As List(Of String) = Nothing
        ' The constructor argument "2" gives the dialog the recipient wording; its title and the
        ' header cell for kokyaku_key_cd are asserted below.
        Dim r = Drive(Of SubCliMstForm)(Function() New SubCliMstForm("2").showSubDialog(row),
                                        Sub(f)
                                            title = f.Text
                                            ' Grid row 0 is the header row, so its kokyaku_key_cd
                                            ' item is the column caption.
                                            caption = Ctl(Of C1.Win.C1FlexGrid.C1FlexGridBase)(f, "frgGrid").Rows(0).Item("kokyaku_key_cd")
                                            Ctl(Of TextBox)(f, "txtkokyaku_nm").Text = "ダイアログ"
                                            listed = SearchAndSelectSecond(f, "kokyaku_key_cd", "kokyaku_nm")
                                        End Sub)
        Assert.Equal(DialogResult.OK, r)
        Assert.Equal("お届け先検索", title)
        Assert.Equal("お届け先コード", caption)
        ' Each listed name is kokyaku1_nm and kokyaku2_nm joined, for example ダイアログ + 一郎.
        Assert.Equal({"DLG01 ダイアログ一郎", "DLG02 ダイアログ二郎"}, listed)
        Assert.Equal("DLG02", row.kokyaku_key_cd)
        ' The returned row carries more than the listed columns: DLG02's address 大阪府 comes back
        ' too.
        Assert.Equal("大阪府", row.kokyaku_adr1)
    End Sub

    <Fact>
    Public Sub SubCliMstForm_NoMatchSelectsNothingAndCancelReturnsNothing()
        Dim row As T070CliMst.ProductRow
        ' This test inserts no rows and searches for a name that the test data does not use;
        ' row.kokyaku_key_cd must stay Nothing.
        AssertSearchFindsNothing(Of SubCliMstForm)(Function() New SubCliMstForm("0").showSubDialog(row), "txtkokyaku_nm", "該当なしの名前", "エラー:顧客が選択されていません。")
        Assert.Null(row.kokyaku_key_cd)
    End Sub

#End Region

#Region "SubDateForm, SubDispColumnChange"

    <Fact>
    Public Sub SubDateForm_PickingADateClosesWithIt()
        Dim dlg As New SubDateForm
        ' CallProtected raises the calendar's protected OnDateSelected, as a user's pick would.
        ' The form must then close with OK, with that day in SelectDate.
        Dim r = Drive(Of SubDateForm)(Function() dlg.ShowDialog(),
                                      Sub(f) CallProtected(Ctl(Of MonthCalendar)(f, "claCalendar"), "OnDateSelected", New DateRangeEventArgs(#12/24/2026#, #12/24/2026#)))
        Assert.Equal(DialogResult.OK, r)
        Assert.Equal(#12/24/2026#, dlg.SelectDate)
        ' Closing the form without a pick gives Cancel.
        Assert.Equal(DialogResult.Cancel, Drive(Of SubDateForm)(Function() New SubDateForm().ShowDialog(), Sub(f) f.Close()))
    End Sub

    ''' <summary>
    ''' Each call builds a fresh grid, so the dialog and SortByTable each start from the order
    ''' update_kbn, 列A, 列B, 列C.
    ''' </summary>
    Private Shared Function LayoutGrid() As Controls.FlexGridEx
        Dim g As New Controls.FlexGridEx With {.Name = "grdDlg"}
        ' update_kbn: the hidden column the code keeps out of the list on every screen
        g.ColumnInfo = "update_kbn|更新区分|60|False" & vbLf & "colA|列A" & vbLf & "colB|列B" & vbLf & "colC|列C"
        Return g
    End Function

    <Fact>
    Public Sub SubDispColumnChange_SavesOrderAndVisibilityThatSortByTableApplies()
        TestDb.Exec("DELETE FROM T070DispColumnChange WHERE pgid = 'DLGTEST'")
        ' The list holds 列A, 列B and 列C, with update_kbn kept out. Unchecking item 1 hides 列B, and
        ' moving item 2 up puts 列C before 列B; cmdUpdate then saves the layout.
        Dim r = Drive(Of SubDispColumnChange)(Function() New SubDispColumnChange("DLGTEST", LayoutGrid()).ShowDialog(),
                                              Sub(f)
                                                  Dim lv = Ctl(Of ListView)(f, "lvwColumn")
                                                  lv.Items(1).Checked = False
                                                  lv.SelectedItems.Clear()
                                                  lv.Items(2).Selected = True
                                                  Ctl(Of Button)(f, "MoveUpButton").PerformClick()
                                                  Ctl(Of Button)(f, "cmdUpdate").PerformClick()
                                              End Sub)
        Assert.Equal(DialogResult.OK, r)
        ' update_kbn is still written, at sort 0 and hidden. It is followed by 列A, 列C and 列B, with
        ' 列B's display '0'. machineid and gridnm tie the layout to this machine and to this grid
        ' name.
        Dim dt = TestDb.Query("SELECT columnnm, sort, display, machineid, gridnm FROM T070DispColumnChange WHERE pgid = 'DLGTEST' ORDER BY sort")
        Assert.Equal({"更新区分 0 0", "列A 1 1", "列C 2 1", "列B 3 0"}, dt.Rows.Cast(Of DataRow).Select(Function(x) x("columnnm") & " " & x("sort") & " " & x("display")).ToArray())
        Assert.Equal(Configuration.SystemContext.MachineId, dt.Rows(0)("machineid"))
        Assert.Equal("grdDlg", dt.Rows(0)("gridnm"))

        ' A new grid read back through SortByTable takes the saved order in Cols(1) to Cols(4) and
        ' hides colB.
        Dim g = LayoutGrid()
        g.SortByTable("DLGTEST", "grdDlg")
        Assert.Equal({"更新区分", "列A", "列C", "列B"}, {g.Cols(1).Caption, g.Cols(2).Caption, g.Cols(3).Caption, g.Cols(4).Caption})
        Assert.False(g.Cols("colB").Visible)

        ' Unchecking 列A and then leaving through cmdClose must save nothing. The table still has
        ' exactly two display '0' rows: update_kbn and 列B.
        Drive(Of SubDispColumnChange)(Function() New SubDispColumnChange("DLGTEST", LayoutGrid()).ShowDialog(),
                                      Sub(f)
                                          Ctl(Of ListView)(f, "lvwColumn").Items(0).Checked = False
                                          Ctl(Of Button)(f, "cmdClose").PerformClick()
                                      End Sub)
        Assert.Equal(2, TestDb.Query("SELECT * FROM T070DispColumnChange WHERE pgid = 'DLGTEST' AND display = '0'").Rows.Count)
    End Sub

    <Fact>
    Public Sub SubDispColumnChange_WithoutPrivateColumns_LayoutComesBackWhole()
        TestDb.Exec("DELETE FROM T070DispColumnChange WHERE pgid = 'DLGTEST2'")
        ' This grid has no update_kbn, so the list holds every column. After item 1 is hidden, the
        ' saved layout restores all three columns in their order, with only 列B hidden.
        Dim make As Func(Of Controls.FlexGridEx) = Function() New Controls.FlexGridEx With {.Name = "grdDlg", .ColumnInfo = "colA|列A" & vbLf & "colB|列B" & vbLf & "colC|列C"}
        Drive(Of SubDispColumnChange)(Function() New SubDispColumnChange("DLGTEST2", make()).ShowDialog(),
                                      Sub(f)
                                          Ctl(Of ListView)(f, "lvwColumn").Items(1).Checked = False
                                          Ctl(Of Button)(f, "cmdUpdate").PerformClick()
                                      End Sub)
        Dim g = make()
        g.SortByTable("DLGTEST2", "grdDlg")
        Assert.Equal({"列A", "列B", "列C"}, {g.Cols(1).Caption, g.Cols(2).Caption, g.Cols(3).Caption})
        Assert.Equal({True, False, True}, {g.Cols(1).Visible, g.Cols(2).Visible, g.Cols(3).Visible})
    End Sub

#End Region

#Region "SubJyusyoForm, SubJyusyoForm2"

    Private Shared Sub PostalRows()
        ' Prefix 999 matches two rows, while 998 and 996 match one each. 9990001 and 9990002 share
        ' the city kana ﾁﾖﾀﾞｸ but differ in locality kana, so the asserts can tell the two columns
        ' apart.
        Const cols As String = "INSERT INTO T021PostalCodeList (PslNum, PslNumSNo, RcdAplSttYmd, RcdAplTmtYmd, AllPfcNme, D20CtyDivWadTwnVlgNme, LclAdrNme, D62AzaChoumeNme, D40CtyDivWadTwnVlgSglBytKanNme, LclAdrSglBytKanNme, LrgLotPslNumNotPbnFlg) VALUES "
        TestDb.Exec("DELETE FROM T021PostalCodeList WHERE PslNum IN ('9990001', '9990002', '9980001', '9960001')",
                    cols & "('9990001', '1', '20000101', '99991231', '東京都', '千代田区', '丸の内', '', 'ﾁﾖﾀﾞｸ', 'ﾏﾙﾉｳﾁ', '0')",
                    cols & "('9990002', '1', '20000101', '99991231', '東京都', '千代田区', '大手町', '', 'ﾁﾖﾀﾞｸ', 'ｵｵﾃﾏﾁ', '0')",
                    cols & "('9980001', '1', '20000101', '99991231', '大阪府', '大阪市北区', '梅田', '', 'ｵｵｻｶｼｷﾀｸ', 'ｳﾒﾀﾞ', '0')",
                    cols & "('9960001', '1', '20000101', '99991231', '神奈川県', '横浜市', '元町', '', 'ﾖｺﾊﾏｼ', 'ﾓﾄﾏﾁ', '0')")
    End Sub

    <Fact>
    Public Sub SubJyusyoForm_PostalCodeSearchListsMatchesAndOkReturnsTheRow()
        PostalRows()
        ' YUBIAN with "999" lists the postal codes that start with 999, each shown with
        ' prefecture, city and locality joined.
        Dim dlg As New SubJyusyoForm(SubJyusyoForm.SEARCH_TYPE.YUBIAN, "999")
        Dim listed As List(Of String) = Nothing
        Dim r = Drive(Of SubJyusyoForm)(Function() dlg.ShowDialog(),
                                        Sub(f)
                                            listed = ListRows(f, "PslNum", "Jyusho")
                                            ' Row 0 is the header, so SelectRow(f, 2) takes the
                                            ' second data row, 9990002.
                                            SelectRow(f, 2)
                                            Click(f, "cmdOK")
                                        End Sub)
        Assert.Equal(DialogResult.OK, r)
        Assert.Equal({"9990001 東京都千代田区丸の内", "9990002 東京都千代田区大手町"}, listed)
        Assert.Equal("9990002", dlg.JISData.PslNum)
        Assert.Equal("ﾁﾖﾀﾞｸ", dlg.JISData.D40CtyDivWadTwnVlgSglBytKanNme)
        ' was read from the city's column (SubJyusyoForm.vb:381)
        Assert.Equal("ｵｵﾃﾏﾁ", dlg.JISData.LclAdrSglBytKanNme)
    End Sub

    <Fact>
    Public Sub SubJyusyoForm_AddressParameterIsSplitIntoPrefectureAndCity()
        PostalRows()
        ' 神奈川県 has four characters where 東京都 has three, so the split into prefecture and city
        ' cannot be at a fixed length.
        For Each c In {({"東京都千代田区", "東京都", "千代田区"}), ({"神奈川県横浜市", "神奈川県", "横浜市"})}
            Dim pfc As String = Nothing, cty As String = Nothing
            Drive(Of SubJyusyoForm)(Function() New SubJyusyoForm(SubJyusyoForm.SEARCH_TYPE.JYUSHO, c(0)).ShowDialog(),
                                    Sub(f)
                                        pfc = Ctl(Of Control)(f, "cmbTodofuken").Text
                                        cty = Ctl(Of Control)(f, "cmbCtyDivWadTwnVlg").Text
                                        ' Cancel closes the dialog; only the combo texts filled
                                        ' from the constructor's address are checked.
                                        Click(f, "cmdCancel")
                                    End Sub)
            Assert.Equal(c(1), pfc)
            Assert.Equal(c(2), cty)
        Next
    End Sub

    <Fact>
    Public Sub SubJyusyoForm_SearchButtonNoMatchAndCancel()
        PostalRows()
        Dim dlg As New SubJyusyoForm(SubJyusyoForm.SEARCH_TYPE.YUBIAN, "999")
        Dim found, none As Integer, msg As String = Nothing
        Dim r = Drive(Of SubJyusyoForm)(Function() dlg.ShowDialog(),
                                        Sub(f)
                                            ' RowCount includes the header row. 998 gives 2 (the
                                            ' header plus 9980001), and 997 gives 1 (the header
                                            ' only).
                                            Ctl(Of TextBox)(f, "txtSearcode").Text = "998"
                                            Click(f, "btnSearch")
                                            found = RowCount(f)
                                            Ctl(Of TextBox)(f, "txtSearcode").Text = "997"
                                            Click(f, "btnSearch")
                                            none = RowCount(f)
                                            ' With no data row selected, OK shows the quoted error
                                            ' and does not close the dialog with OK, so Cancel is
                                            ' still needed to close it.
                                            msg = MessageOf(Sub() Click(f, "cmdOK"))
                                            Click(f, "cmdCancel")
                                        End Sub)
        Assert.Equal(DialogResult.Cancel, r)
        Assert.Equal(2, found)
        Assert.Equal(1, none)
        Assert.Equal("エラー:住所データが選択されていません。", msg)
        Assert.Null(dlg.JISData.PslNum)
    End Sub

    <Fact>
    Public Sub SubJyusyoForm_ReturnedNamesLoseTheMarksOfSettingsCode55()
        PostalRows()
        ' The settings row with SYS_CODE_ID 55 holds a mark in CONSTANT01. GetPostRow must strip
        ' that text from the locality name, so 丸の内（次のビルを除く） comes back as 丸の内.
        TestDb.Exec("UPDATE T021PostalCodeList SET LclAdrNme = '丸の内（次のビルを除く）' WHERE PslNum = '9990001'",
                    "DELETE FROM T070SigStgMst WHERE SYS_CODE_ID = '55' AND CODE_NO = 'D1'",
                    "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('55', 'D1', '（次のビルを除く）')")
        ' No form is opened here: the query and GetPostRow are called directly on the first result
        ' row.
        Dim dt As DataTable = T021PostalCodeList.GetJyuSyou("", "", "9990001", "2")
        Dim pr = SubJyusyoForm.GetPostRow(dt.Rows(0))
        Assert.Equal("丸の内", pr.LclAdrNme)
        Assert.Equal("東京都", pr.AllPfcNme)
    End Sub

    <Fact>
    Public Sub SubJyusyoForm2_ListsTheAddressesRowsAndOkReturnsItWithTheTypedAddress()
        PostalRows()
        ' Of the test rows, only 9990001 has the locality 丸の内, so the grid shows the header plus
        ' one row.
        Dim dlg As New SubJyusyoForm2("東京都", "千代田区", "丸の内")
        Dim rows As Integer
        Dim r = Drive(Of SubJyusyoForm2)(Function() dlg.ShowDialog(),
                                         Sub(f)
                                             rows = RowCount(f)
                                             SelectRow(f, 1)
                                             Click(f, "cmdOK")
                                         End Sub)
        Assert.Equal(DialogResult.OK, r)
        Assert.Equal(2, rows)
        Assert.Equal("9990001", dlg.JISData.PslNum)
        ' was read from the city's column (SubJyusyoForm2.vb:231)
        Assert.Equal("ﾏﾙﾉｳﾁ", dlg.JISData.LclAdrSglBytKanNme)
        ' Kokyaku_adr3 holds the locality exactly as it was passed to the constructor.
        Assert.Equal("丸の内", dlg.JISData.Kokyaku_adr3)
        ' A fresh dialog is used for the double-click path, because the first one's JISData is
        ' already filled.
        dlg = New SubJyusyoForm2("東京都", "千代田区", "丸の内")
        Assert.Equal(DialogResult.OK, Drive(Of SubJyusyoForm2)(Function() dlg.ShowDialog(), Sub(f) DoubleClickRow(f, 1)))
        Assert.Equal("9990001", dlg.JISData.PslNum)
        Assert.Equal("丸の内", dlg.JISData.Kokyaku_adr3)         ' a double-click keeps the typed address too
        ' 霞が関 has no postal row, so only the header is listed and Cancel is the way out.
        Assert.Equal(DialogResult.Cancel, Drive(Of SubJyusyoForm2)(Function() New SubJyusyoForm2("東京都", "千代田区", "霞が関").ShowDialog(),
                                                                   Sub(f)
                                                                       rows = RowCount(f)
                                                                       Click(f, "cmdCancel")
                                                                   End Sub))
        Assert.Equal(1, rows)
    End Sub

#End Region

End Class

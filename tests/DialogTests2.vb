Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>The dialogs J15-J20, driven as DialogTests drives them (FormDriver).</summary>
Public Class DialogTests2
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh init, as in DialogTests.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    ''' <summary>Removes the rows these tests put in.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' HistoryRows with no limit and no history only deletes: it clears the settings row and
        ' the DLGK history rows without inserting any.
        HistoryRows(Nothing, False)
        TestDb.Exec("DELETE FROM T070GrpPdtMst WHERE setshohin_cd = 'DLGSET1'",
                    "DELETE FROM T070PdtMst WHERE shohin_cd LIKE 'DLG%'",
                    "DELETE FROM T070GrpDlivryPlcMst WHERE todoke_group_cd = 'DLGG1'",
                    "DELETE FROM T021Office WHERE OBsCod LIKE 'DLG%'",
                    "DELETE FROM T021AddressKajo WHERE AdrCod = '13999000000'")
    End Sub

#Region "SubKanshiMsgForm"

    ''' <summary>
    ''' Reads the private static _frm of SubKanshiMsgForm by reflection; the tests below take
    ''' Nothing here to mean the popup is gone.
    ''' </summary>
    Private Shared Function Popup() As SubKanshiMsgForm
        Return DirectCast(GetType(SubKanshiMsgForm).GetField("_frm", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), SubKanshiMsgForm)
    End Function

    ''' <summary>
    ''' Waits for the popup that its own thread shows and loads, and for the other one's modal loop to hide it; returns it and
    ''' its message. Until its thread has finished creating the handle, Mono's InvokeRequired is False, and an Invoke from here
    ''' would run on this thread.
    ''' </summary>
    Private Shared Function WaitPopup(ByVal other As SubKanshiMsgForm, ByRef text As String) As SubKanshiMsgForm
        ' 400 tries spaced 25 ms apart give the popup about ten seconds to appear.
        For i As Integer = 1 To 400
            Dim f As SubKanshiMsgForm = Popup()
            ' Every condition must hold: a popup other than the one being replaced, whose handle
            ' belongs to another thread (InvokeRequired), visible, while the replaced one is
            ' hidden or there was none.
            If f IsNot Nothing AndAlso f IsNot other AndAlso f.InvokeRequired AndAlso f.Visible AndAlso (other Is Nothing OrElse Not other.Visible) Then
                ' The label is read through Invoke, so the read runs on the popup's own thread.
                text = CStr(f.Invoke(New Func(Of String)(Function() Ctl(Of Control)(f, "lblKanshiMessage").Text)))
                ' Until Load has run, the label holds the designer's placeholder.
                If Not text.StartsWith("yyyy") Then Return f
            End If
            Thread.Sleep(25)
        Next
        ' Reached only after every try has failed, so a popup that never shows fails the test
        ' instead of hanging it.
        Throw New TimeoutException("no popup")
    End Function

    <Fact>
    Public Sub SubKanshiMsgForm_OpenRefreshAndCloseThePopup()
        Dim text As String = Nothing
        ' The message shows the time to the minute in 24-hour form, followed by the count as
        ' given.
        SubKanshiMsgForm.OpenForm(#12/14/2026 9:30:00 AM#, 3)
        Dim first = WaitPopup(Nothing, text)
        Assert.Equal("2026/12/14 09:30 に 3 件のデータを受信しました。", text)

        ' RefreshForm shows a new popup with the same time and count, and the popup it replaces
        ' must be hidden.
        SubKanshiMsgForm.RefreshForm()
        Dim second = WaitPopup(first, text)
        Assert.False(first.Visible)
        Assert.Equal("2026/12/14 09:30 に 3 件のデータを受信しました。", text)

        ' A second OpenForm replaces the shown popup with one that carries the new time and count.
        SubKanshiMsgForm.OpenForm(#12/14/2026 10:00:00 AM#, 5)
        Dim third = WaitPopup(second, text)
        Assert.False(second.Visible)
        Assert.Equal("2026/12/14 10:00 に 5 件のデータを受信しました。", text)

        ' The click runs on the popup's thread through Invoke. Afterwards _frm must be cleared
        ' within 200 tries of 25 ms, and the popup's DialogResult must be OK.
        third.Invoke(New Action(Sub() Click(third, "FunctionButton1")))
        For i As Integer = 1 To 200
            If Popup() Is Nothing Then Exit For
            Thread.Sleep(25)
        Next
        Assert.Null(Popup())
        Assert.Equal(DialogResult.OK, third.DialogResult)

        ' Closed with the title-bar box instead of OK: the popup is gone too.
        SubKanshiMsgForm.OpenForm(#12/14/2026 11:00:00 AM#, 1)
        Dim fourth = WaitPopup(third, text)
        ' Close is called on the popup's thread, and _frm must be cleared here too, without any OK
        ' click.
        fourth.Invoke(New Action(AddressOf fourth.Close))
        For i As Integer = 1 To 200
            If Popup() Is Nothing Then Exit For
            Thread.Sleep(25)
        Next
        Assert.Null(Popup())
    End Sub

#End Region

#Region "SubNameSelForm"

    <Fact>
    Public Sub SubNameSelForm_ListsSetProductsAndSelectReturnsCodeAndName()
        ' Two T070GrpPdtMst rows share the set code DLGSET1, and the set's name comes from
        ' T070PdtMst.
        TestDb.Exec("DELETE FROM T070GrpPdtMst WHERE setshohin_cd = 'DLGSET1'",
                    "DELETE FROM T070PdtMst WHERE shohin_cd = 'DLGSET1'",
                    "INSERT INTO T070GrpPdtMst VALUES ('M0000001', 'P01', 'G01', 'U01', 'DLGSET1', 'DLGP1', 1, '0')",
                    "INSERT INTO T070GrpPdtMst VALUES ('M0000001', 'P01', 'G01', 'U01', 'DLGSET1', 'DLGP2', 2, '0')",
                    "INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, del_kbn) VALUES ('M0000001', 'P01', 'G01', 'U01', 'DLGSET1', 'ダイアログセット', '0')")
        Dim dlg As New SubNameSelForm(SubNameSelForm.DIALOG_TYPE.SET_SHOHIN)
        Dim title As String = Nothing, hits As Integer
        Dim r = Drive(Of SubNameSelForm)(Function() dlg.ShowDialog(),
                                           Sub(f)
                                               title = f.Text
                                               ' The loop starts at 1 to skip the header row. at
                                               ' keeps the last matching row and hits counts the
                                               ' matches, which must be exactly one.
                                               Dim at As Integer = 0
                                               For i As Integer = 1 To RowCount(f) - 1
                                                   If Cell(f, i, "code") = "DLGSET1" Then at = i : hits += 1
                                               Next
                                               SelectRow(f, at)
                                               Click(f, "btnSelect")
                                           End Sub)
        Assert.Equal(DialogResult.OK, r)
        ' SET_SHOHIN also sets the dialog's title.
        Assert.Equal("セット商品コード", title)
        Assert.Equal(1, hits)
        Assert.Equal("DLGSET1", dlg.RecodeData.code)
        Assert.Equal("ダイアログセット", dlg.RecodeData.name)
    End Sub

    <Fact>
    Public Sub SubNameSelForm_ListsDeliveryGroupsAndCancelReturnsNothing()
        ' Both rows have group DLGG1, with different sort_seq and kokyaku_long_cd.
        TestDb.Exec("DELETE FROM T070GrpDlivryPlcMst WHERE todoke_group_cd = 'DLGG1'",
                    "INSERT INTO T070GrpDlivryPlcMst (com_member_id, com_pc_id, login_group_id, login_user_id, todoke_group_cd, todoke_group_nm, sort_seq, kokyaku_long_cd, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', 'DLGG1', 'ダイアロググループ', 1, 'K1', '0')",
                    "INSERT INTO T070GrpDlivryPlcMst (com_member_id, com_pc_id, login_group_id, login_user_id, todoke_group_cd, todoke_group_nm, sort_seq, kokyaku_long_cd, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', 'DLGG1', 'ダイアロググループ', 2, 'K2', '0')")
        Dim dlg As New SubNameSelForm(SubNameSelForm.DIALOG_TYPE.TODOKE_GROUP)
        Dim listed As List(Of String) = Nothing
        Dim r = Drive(Of SubNameSelForm)(Function() dlg.ShowDialog(),
                                           Sub(f)
                                               ' The assert counts DLGG1 entries only, so rows of
                                               ' other groups do not affect it; the group must
                                               ' appear exactly once.
                                               listed = ListRows(f, "code", "name")
                                               Click(f, "btnCancel")
                                           End Sub)
        Assert.Equal(DialogResult.Cancel, r)
        Assert.Equal(1, listed.Where(Function(x) x = "DLGG1 ダイアロググループ").Count())
        Assert.Null(dlg.RecodeData.code)
    End Sub

#End Region

#Region "SubPdtMstForm"

    <Fact>
    Public Sub SubPdtMstForm_NameSearchListsMatchesAndDoubleClickReturnsTheProduct()
        ' DLGP1 and DLGP2 contain ダイアログ商品 in shohin_nm and DLGP3 does not, so the name passed to
        ' showSubDialog lists two rows.
        TestDb.Exec("DELETE FROM T070PdtMst WHERE shohin_cd LIKE 'DLGP%'",
                    "INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, shohin_kn, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', 'DLGP1', 'ダイアログ商品1', 'ﾀﾞｲｱﾛｸﾞ1', '0')",
                    "INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, shohin_kn, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', 'DLGP2', 'ダイアログ商品2', 'ﾀﾞｲｱﾛｸﾞ2', '0')",
                    "INSERT INTO T070PdtMst (com_member_id, com_pc_id, login_group_id, login_user_id, shohin_cd, shohin_nm, shohin_kn, del_kbn) VALUES ('M0000001', 'P01', ' ', 'U01', 'DLGP3', '他の商品', 'ﾎｶ', '0')")
        Dim row As T070PdtMst.ProductRow
        Dim listed As List(Of String) = Nothing
        Dim r = Drive(Of SubPdtMstForm)(Function() New SubPdtMstForm().showSubDialog(row, "ダイアログ商品"),
                                          Sub(f)
                                              listed = ListRows(f, "shohin_cd", "shohin_nm")
                                              ' A double-click on data row 2 selects and closes
                                              ' with OK in one step, returning DLGP2 with its
                                              ' kana.
                                              DoubleClickRow(f, 2)
                                          End Sub)
        Assert.Equal(DialogResult.OK, r)
        Assert.Equal({"DLGP1 ダイアログ商品1", "DLGP2 ダイアログ商品2"}, listed)
        Assert.Equal("DLGP2", row.shohin_cd)
        Assert.Equal("ﾀﾞｲｱﾛｸﾞ2", row.shohin_kn)
    End Sub

    <Fact>
    Public Sub SubPdtMstForm_NoMatchSelectsNothingAndCancelReturnsNothing()
        Dim row As T070PdtMst.ProductRow
        ' DLGZZ matches none of the inserted codes, so row.shohin_cd must stay Nothing.
        AssertSearchFindsNothing(Of SubPdtMstForm)(Function() New SubPdtMstForm().showSubDialog(row), "txtshohin_cd", "DLGZZ", "エラー:商品が選択されていません。")
        Assert.Null(row.shohin_cd)
    End Sub

#End Region

#Region "SubPrinterForm"

    <Fact>
    Public Sub SubPrinterForm_ListsInstalledPrintersTraysAndReturnsTheChosenOne()
        ' The printer list is read first so that the dialog's row count can be checked against it;
        ' which branch below runs depends on this machine's printers.
        Dim installed As DataTable = T070MstPrintrStg.GetPrinterList()
        Dim row As T070MstPrintrStg.ProductRow
        Dim rows As Integer, msg As String = Nothing
        Dim r = Drive(Of SubPrinterForm)(Function() New SubPrinterForm().showSubDialog(row),
                                           Sub(f)
                                               rows = RowCount(f)
                                               ' With at least one data row, the first one is
                                               ' picked. With only the header, selecting shows the
                                               ' error and Cancel closes the dialog.
                                               If rows > 1 Then
                                                   SelectRow(f, 1)
                                                   Click(f, "btnSelect")
                                               Else
                                                   msg = MessageOf(Sub() Click(f, "btnSelect"))
                                                   Click(f, "btnCancel")
                                               End If
                                           End Sub)
        ' The grid's header row makes its count one more than the installed list.
        Assert.Equal(installed.Rows.Count + 1, rows)
        If installed.Rows.Count > 0 Then
            Assert.Equal(DialogResult.OK, r)
            Assert.Equal(installed.Rows(0)("printer_nm"), row.printer_nm)
            Assert.Equal(installed.Rows(0)("tray_nm").ToString(), row.tray_nm)
        Else
            ' no printer on this machine: nothing to choose, the code's own message, and Cancel
            Assert.Equal("エラー:プリンタが選択されていません。", msg)
            Assert.Equal(DialogResult.Cancel, r)
            Assert.Null(row.printer_nm)
        End If
    End Sub

#End Region

#Region "SubTodokesakiForm"

    ''' <summary>
    ''' limit goes into field17 of the settings row for M0000001, P01, G01, U01, and Nothing leaves
    ''' that row out. Each history entry n spans three tables that share its key, with koshin_ymd
    ''' rising with n, so DLGK3 is the newest.
    ''' </summary>
    Private Shared Sub HistoryRows(ByVal limit As String, Optional ByVal history As Boolean = True)
        TestDb.Exec("DELETE FROM T070SysControl WHERE com_member_id = 'M0000001' AND com_pc_id = 'P01' AND login_group_id = 'G01' AND login_user_id = 'U01'",
                    "DELETE FROM T070DpcPlnTrxHer_1 WHERE kanri_no LIKE 'DLGK%'",
                    "DELETE FROM T070DpcPlnTrxHer_2 WHERE kanri_no LIKE 'DLGK%'",
                    "DELETE FROM T070DpcPlnTrxHer_3 WHERE kanri_no LIKE 'DLGK%'")
        If limit IsNot Nothing Then TestDb.Exec("INSERT INTO T070SysControl (com_member_id, com_pc_id, login_group_id, login_user_id, field17) VALUES ('M0000001', 'P01', 'G01', 'U01', '" & limit & "')")
        For n As Integer = 1 To If(history, 3, 0)
            ' key is the shared start of the three INSERTs' values: the four login columns,
            ' kanri_no DLGKn, meisai_no 1 and meisai_eda_no 1.
            Dim key As String = "'M0000001', 'P01', 'G01', 'U01', 'DLGK" & n & "', 1, 1"
            TestDb.Exec("INSERT INTO T070DpcPlnTrxHer_1 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, todoke_kokyaku_key_cd, todoke_kokyaku1_nm, todoke_kokyaku2_nm, todoke_kokyaku_tel, todoke_kokyaku_zip, todoke_kokyaku_adr1) VALUES (" & key & ", 'DK" & n & "', '履歴" & n & "', '様', '031234000" & n & "', '100-000" & n & "', '東京都')",
                        "INSERT INTO T070DpcPlnTrxHer_2 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no) VALUES (" & key & ")",
                        "INSERT INTO T070DpcPlnTrxHer_3 (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no, koshin_ymd) VALUES (" & key & ", '2026010" & n & "')")
        Next
    End Sub

    <Fact>
    Public Sub SubTodokesakiForm_SearchListsTheNewestMatchesUpToTheLimitAndSelectReturnsOne()
        HistoryRows("2")
        Dim dlg As New SubTodokesakiForm
        Dim listed As List(Of String) = Nothing
        Dim r = Drive(Of SubTodokesakiForm)(Function() dlg.ShowDialog(),
                                              Sub(f)
                                                  Ctl(Of TextBox)(f, "txtKokyaku_nm").Text = "履歴"
                                                  listed = SearchAndSelectSecond(f, "todoke_kokyaku_key_cd", "kokyaku_nm")
                                              End Sub)
        Assert.Equal(DialogResult.OK, r)
        Assert.Equal({"DK3 履歴3様", "DK2 履歴2様"}, listed)
        Assert.Equal("DK2", dlg.RirekiData.todoke_kokyaku_key_cd)
        ' The stored zip 100-0002 comes back without its hyphen, as 1000002.
        Assert.Equal("1000002", dlg.RirekiData.todoke_kokyaku_zip)
        Assert.Equal("0312340002", dlg.RirekiData.todoke_kokyaku_tel)
    End Sub

    <Fact>
    Public Sub SubTodokesakiForm_WithoutItsSettingsRowSearchesNothingAndCancelReturnsNothing()
        ' History rows are present but the settings row is not, and the search must then list
        ' nothing.
        HistoryRows(Nothing)
        Dim dlg As New SubTodokesakiForm
        AssertSearchFindsNothing(Of SubTodokesakiForm)(Function() dlg.ShowDialog(), "txtKokyaku_nm", "履歴", "エラー:お届け先が選択されていません。")
        Assert.Null(dlg.RirekiData.todoke_kokyaku_key_cd)
    End Sub

#End Region

#Region "SubYubingyoForm"

    Private Shared Sub OfficeRows()
        ' Both offices use prefecture code 13 and city code 999, which the T021AddressKajo row
        ' maps to 東京都 and ダイアログ区.
        Const office As String = "INSERT INTO T021Office (CorCod, OBsCod, RcdAplSttYmd, RcdAplTmtYmd, OBsNme, OBsPslNum, OBsAdr, AllPfcCod, CtyDivWadTwnVlgCod, RpsTelNum, OBsCla, StfChgRsnCod) VALUES "
        TestDb.Exec("DELETE FROM T021Office WHERE OBsCod LIKE 'DLG%'",
                    "DELETE FROM T021AddressKajo WHERE AdrCod = '13999000000'",
                    office & "('1', 'DLG1', '20000101', '99991231', 'ダイアログ郵便局', '9990011', '局の住所', '13', '999', '0300000001', '11', 'A00')",
                    office & "('1', 'DLG2', '20000101', '99991231', 'ダイアログ東郵便局', '9990012', '局の住所', '13', '999', '0300000002', '11', 'A00')",
                    "INSERT INTO T021AddressKajo (AdrCod, AllPfcCod, CtyDivWadTwnVlgCod, BigAzaPprNamCodKjo, AzaChoumeCodKjo, AllPfcNme, CtyDivWadTwnVlgNme, RcdAplSttYmd, RcdAplTmtYmd) VALUES ('13999000000', '13', '999', '000', '000', '東京都', 'ダイアログ区', '20000101', '99991231')")
    End Sub

    <Fact>
    Public Sub SubYubingyoForm_NameSearchListsOfficesAndOkReturnsOneWithItsAddress()
        OfficeRows()
        Dim dlg As New SubYubingyoForm("ダイアログ")
        Dim listed As List(Of String) = Nothing
        Dim r = Drive(Of SubYubingyoForm)(Function() dlg.ShowDialog(),
                                            Sub(f)
                                                listed = ListRows(f, "OfficeName", "OfficeZip")
                                                ' IndexOf finds the entry among the data rows, and
                                                ' +1 skips the header row.
                                                SelectRow(f, listed.IndexOf("ダイアログ東郵便局 9990012") + 1)
                                                Click(f, "cmdOK")
                                            End Sub)
        Assert.Equal(DialogResult.OK, r)
        ' The list is sorted on its last seven characters, the zip, so the assert does not depend
        ' on the order the dialog shows.
        Assert.Equal({"ダイアログ郵便局 9990011", "ダイアログ東郵便局 9990012"}, listed.OrderBy(Function(x) x.Substring(x.Length - 7)))
        Assert.Equal("ダイアログ東郵便局", dlg.JISData.OBsNme)
        Assert.Equal("9990012", dlg.JISData.OBsPslNum)
        ' OBsAdr is built from the AddressKajo names, 東京都 + ダイアログ区, not taken from the office's
        ' own OBsAdr text.
        Assert.Equal("東京都ダイアログ区", dlg.JISData.OBsAdr)
    End Sub

    <Fact>
    Public Sub SubYubingyoForm_EmptySearchTextKeepsTheListAndCancelReturnsNothing()
        OfficeRows()
        Dim dlg As New SubYubingyoForm("ダイアログ")
        Dim before, after, none As Integer
        Dim r = Drive(Of SubYubingyoForm)(Function() dlg.ShowDialog(),
                                            Sub(f)
                                                before = RowCount(f)
                                                ' A blank search text leaves the list as it was: 3
                                                ' rows including the header. A name no office has
                                                ' leaves only the header.
                                                Ctl(Of TextBox)(f, "txtSearcode").Text = " "
                                                Click(f, "btnSearch")
                                                after = RowCount(f)
                                                Ctl(Of TextBox)(f, "txtSearcode").Text = "該当なし郵便局"
                                                Click(f, "btnSearch")
                                                none = RowCount(f)
                                                Click(f, "cmdCancel")
                                            End Sub)
        Assert.Equal(DialogResult.Cancel, r)
        Assert.Equal(3, before)
        Assert.Equal(3, after)
        Assert.Equal(1, none)
        Assert.Null(dlg.JISData.OBsNme)
    End Sub

    <Fact>
    Public Sub SubYubingyoForm_ShowSearchDialogTakesASingleExactHitWithoutTheDialog()
        OfficeRows()
        Dim data As T021Office.OfficeRow
        ' An exact name that matches one office returns OK and fills data without going through
        ' Drive, with the address built as in the dialog.
        Assert.Equal(DialogResult.OK, SubYubingyoForm.ShowSearchDialog("ダイアログ郵便局", data))
        Assert.Equal("9990011", data.OBsPslNum)
        Assert.Equal("東京都ダイアログ区", data.OBsAdr)
        Dim none As T021Office.OfficeRow
        ' The three-argument overload, given False and the partial name ダイアログ, returns Cancel and
        ' leaves none empty.
        Assert.Equal(DialogResult.Cancel, SubYubingyoForm.ShowSearchDialog("ダイアログ", False, none))
        Assert.Null(none.OBsNme)
    End Sub

#End Region

End Class

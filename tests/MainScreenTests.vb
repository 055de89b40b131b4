Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms

''' <summary>Main screen from T070FormSetting, print selector panel, field navigation and toggle state.</summary>
Public Class MainScreenTests
    Implements IDisposable

    ''' <summary>
    ''' The INSERT rows below spell the same id out, so both must change together.
    ''' </summary>
    Private Const FormId As String = "TSTMAIN01"

    ''' <summary>The screen a host derives from BaseForm: public methods named by method_nm.</summary>
    Public Class MainForm
        Inherits BaseForm
        ''' <summary>
        ''' Each screen method records its call here, and tests compare the list with the methods a
        ''' click should run.
        ''' </summary>
        Public Calls As New List(Of String)
        Public Sub New(ByVal id As String)
            ' The screen is built from the T070FormSetting rows carrying this form id, as the
            ' tests below check.
            FormID = id
            ProgramName = "テスト画面"
        End Sub
        Public Sub DoSearch()
            Calls.Add("DoSearch")
        End Sub
        Public Sub DoSave()
            Calls.Add("DoSave")
        End Sub
        Public Sub DoPrint()
            ' Records the print selector's value at the moment of printing, so a test can see
            ' which list entry was chosen.
            Calls.Add("DoPrint:" & CStr(OkurijyoPrint.cmbOkurijyo.SelectedValue))
        End Sub
    End Class

    ''' <summary>
    ''' The last shown form is kept so that Dispose can close it even when an assertion fails.
    ''' </summary>
    Private _form As Form

    Public Sub New()
        TestDb.Init()
        ' These names appear in the login labels the first test checks.
        SystemContext.LoginGroupNM = "テストグループ"
        SystemContext.LoginUserNM = "テストユーザー"
        ' Rows with '0' in the third field become function buttons, grouped by the fifth field
        ' under its caption. The print row backs the print panel's button. Rows with '1' and 'F'
        ' become items of the first menu with their shortcut text. NoSuchIcon and NoSuchMethod
        ' name no icon and no method, for the error cases.
        TestDb.Exec("DELETE FROM T070FormSetting WHERE form_id = '" & FormId & "'",
            "INSERT INTO T070FormSetting VALUES ('TSTMAIN01','テスト','0','','p1','検索',0,0,1,'検索@1F1','','True','DoSearch','','Print')",
            "INSERT INTO T070FormSetting VALUES ('TSTMAIN01','テスト','0','','p1','検索',0,0,2,'削除','ゴミ箱','True','DoSave','','NoSuchIcon')",
            "INSERT INTO T070FormSetting VALUES ('TSTMAIN01','テスト','0','','p2','その他',0,0,1,'不明','','True','NoSuchMethod','','')",
            "INSERT INTO T070FormSetting VALUES ('TSTMAIN01','テスト','0','','print','',1,0,1,'印刷','','True','DoPrint','','')",
            "INSERT INTO T070FormSetting VALUES ('TSTMAIN01','テスト','1','F','','',0,0,1,'保存','Ctrl+S','True','DoSave','','')",
            "INSERT INTO T070FormSetting VALUES ('TSTMAIN01','テスト','1','F','','',0,0,2,'削除','F5','True','DoSave','','')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _form IsNot Nothing Then _form.Dispose()
        TestDb.Exec("DELETE FROM T070FormSetting WHERE form_id = '" & FormId & "'")
    End Sub

    ''' <summary>
    ''' DoEvents lets the form finish loading and laying out before any assertion runs.
    ''' </summary>
    Private Function ShowMain() As MainForm
        Dim f As New MainForm(FormId)
        _form = f
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Find(Of T As Control)(ByVal owner As Control, ByVal name As String) As T
        ' Find searches all nested controls, and Single throws unless exactly one control has the
        ' name.
        Return CType(owner.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub MainScreen_BuildsButtonsFromRows_ClickRunsRowMethod_LabelsShowLogin()
        Dim f = ShowMain()
        Dim search = Find(Of FunctionButton)(f, "検索@1F1")
        ' The button named 検索@1F1 is expected to show 検索 and F1 on two lines, take the Print icon,
        ' and sit in the group captioned 検索.
        Assert.Equal("検索" & vbCrLf & "F1", search.Text)
        Assert.NotNull(search.Image)
        ' The 削除 row names an icon that is not found, so that button has no image.
        Assert.Null(Find(Of FunctionButton)(f, "削除").Image)
        Assert.Equal("検索", search.Parent.Text)
        ' One layer of groups: the panel holds the labels above it and one row of groups.
        Assert.Equal(34 + 66, Find(Of Panel)(f, "pnlFnc").Height)
        ' Clicking runs the method named in the row, so DoSearch is the only call recorded.
        Click(search)
        Assert.Equal({"DoSearch"}, f.Calls)
        Assert.Equal("会員ID：" & TestDb.MemberId, Find(Of Label)(f, "lblMemberID").Text)
        Assert.Equal("グループ：テストグループ", Find(Of Label)(f, "lblGroup").Text)
        Assert.Equal("ユーザー：テストユーザー", Find(Of Label)(f, "lblUserNM").Text)
        Assert.Equal("テスト画面", Find(Of Label)(f, "lblPGNM").Text)
    End Sub

    <Fact>
    Public Sub MainScreen_MenuRows_ShortcutsThroughKeyMap_ClickRunsMethod()
        Dim f = ShowMain()
        ' Only the first top-level menu has rows, so it is the only one shown.
        Dim fileMenu = CType(f.MainMenuStrip.Items(0), ToolStripMenuItem)
        Assert.True(fileMenu.Visible)
        Assert.False(f.MainMenuStrip.Items(1).Visible)
        Dim items = fileMenu.DropDownItems.Cast(Of ToolStripMenuItemEx)().ToList()
        Assert.Equal({"保存", "削除"}, items.Select(Function(i) i.Text))
        ' The shortcut texts Ctrl+S and F5 are turned into Keys values.
        Assert.Equal(Keys.Control Or Keys.S, items(0).ShortcutKeys)
        Assert.Equal(Keys.F5, items(1).ShortcutKeys)
        items(0).PerformClick()
        Assert.Equal({"DoSave"}, f.Calls)
    End Sub

    <Fact>
    Public Sub MainScreen_RowNamingMissingMethod_ShowsSettingsError()
        Dim f = ShowMain()
        ' The row names a method MainForm lacks. The click is expected to show the settings error
        ' message and call nothing.
        Dim msg = ShownMessage(Sub() Click(Find(Of FunctionButton)(f, "不明")))
        Assert.Equal("例外が発生しました。起動用設定値を確認してください。", msg)
        Assert.Empty(f.Calls)
    End Sub

    <Fact>
    Public Sub MainScreen_NoGroup_BlanksGroupAndMovesUserLineUp()
        ' The user line's top is measured with a login group set. That form is disposed before a
        ' second one replaces it in _form.
        Dim userTop As Integer = Find(Of Label)(ShowMain(), "lblUserNM").Top
        _form.Dispose()
        ' A group id of a single space counts as no group, so the group label is blank and the
        ' user label moves up 25 pixels.
        SystemContext.LoginGroupID = " "
        Dim f = ShowMain()
        Assert.Equal("", Find(Of Label)(f, "lblGroup").Text)
        Assert.Equal(userTop - 25, Find(Of Label)(f, "lblUserNM").Top)
    End Sub

    <Fact>
    Public Sub ChangeGomiButton_SwapsButtonAndMenuTextAndBack()
        Dim f = ShowMain()
        ' True swaps in the alternate text ゴミ箱 from the 削除 row. It changes both the button, still
        ' found by its name, and the second item of the first menu; False puts 削除 back.
        f.ChangeGomiButton(True)
        Assert.Equal("ゴミ箱", Find(Of FunctionButton)(f, "削除").Text)
        Dim fileMenu = CType(f.MainMenuStrip.Items(0), ToolStripMenuItem)
        Assert.Equal("ゴミ箱", fileMenu.DropDownItems(1).Text)
        f.ChangeGomiButton(False)
        Assert.Equal("削除", Find(Of FunctionButton)(f, "削除").Text)
        Assert.Equal("削除", fileMenu.DropDownItems(1).Text)
    End Sub

    <Fact>
    Public Sub AddImage_AddsPictureFromResourcesToButtonPanel()
        Dim f = ShowMain()
        ' The picture is looked up by resource name and placed at the given point as the only
        ' PictureBox in pnlFnc.
        f.AddImage("Print", New Drawing.Point(500, 40))
        Dim pic = f.Controls.Find("pnlFnc", True).Single().Controls.OfType(Of PictureBox)().Single()
        Assert.NotNull(pic.Image)
        Assert.Equal(New Drawing.Point(500, 40), pic.Location)
    End Sub

    <Fact>
    Public Sub PrintPanel_ShowsListGivenToBaseForm_PrintButtonRunsRowMethod()
        Dim f = ShowMain()
        Dim dt As New DataTable
        dt.Columns.Add("cd")
        dt.Columns.Add("nm")
        ' The name carries spaces on both sides to show that they are trimmed in the list.
        dt.Rows.Add("01", " ゆうパック ")
        f.UpdateOkurijyoGroupList(dt, "cd", "nm")
        Dim cmb = f.OkurijyoPrint.cmbOkurijyo
        ' The list is expected to start with a blank entry and a fixed 【各種帳票印刷】 entry, followed by
        ' the given rows.
        Assert.Equal({"", "【各種帳票印刷】", "ゆうパック"}, cmb.Items.Cast(Of Object)().Select(Function(i) cmb.GetItemText(i)))
        ' Choosing the given row enables the print button, whose click runs DoPrint and records
        ' the row's cd value 01. The blank entry disables the button again.
        cmb.SelectedIndex = 2
        Assert.True(f.OkurijyoPrint.cmdOkurijyo.Enabled)
        Click(f.OkurijyoPrint.cmdOkurijyo)
        Assert.Equal({"DoPrint:01"}, f.Calls)
        cmb.SelectedIndex = 0
        Assert.False(f.OkurijyoPrint.cmdOkurijyo.Enabled)
    End Sub

    ''' <summary>A dialog with three fields; CheckItem refuses the text "NG".</summary>
    Public Class EntryForm
        Inherits BaseSubForm
        Public A As New EditText With {.Name = "A"}
        Public B As New EditText With {.Name = "B"}
        Public C As New EditText With {.Name = "C"}
        Public Chk As New CheckBoxEx With {.Name = "chkD"}
        Public Toggle As New CheckBox With {.Name = "chkToggle"}
        ''' <summary>
        ''' A, B, C and Chk are registered in m_Controls in that order, which is the navigation and
        ''' check order. Toggle is only added to the form, so it stays out of both.
        ''' </summary>
        Protected Overrides Sub Initialize()
            For Each t As Control In New Control() {A, B, C, Chk}
                Controls.Add(t)
                m_Controls.Add(t)
            Next
            Controls.Add(Toggle)
        End Sub
        ''' <summary>
        ''' Any registered field whose value is the text NG fails the check.
        ''' </summary>
        Protected Overrides Function CheckItem(ByVal argControl As IControlEx) As Boolean
            Return CStr(argControl.Value) <> "NG"
        End Function
        Public Function CheckAll() As Boolean
            ' CheckGroup is protected, so this public wrapper lets tests call it.
            Return CheckGroup()
        End Function
        Public Overrides Sub SetToggleStatus()
            ' The state is stored under the program id TSTENTRY and the check box's name.
            Toggle.Checked = T070WrkToggleState.GetToggleState("TSTENTRY", Toggle.Name)
        End Sub
        Public Overrides Sub SaveToggleStatus()
            T070WrkToggleState.SaveToggleState("TSTENTRY", Toggle.Name, Toggle.Checked)
        End Sub
    End Class

    Private Function ShowEntry() As EntryForm
        Dim f As New EntryForm
        _form = f
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>A key press as the control receives it.</summary>
    Private Shared Sub Press(ByVal ctl As Control, ByVal key As Keys)
        ' Reflection reaches the protected OnKeyDown, and Invoke dispatches to the control's
        ' override, so the control handles the key as if it were typed.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub Navigation_EnterMovesOnAfterCheck_SkipsDisabled_UpGoesBack()
        Dim f = ShowEntry()
        ' With B disabled, Enter from A is expected to land on C, and Up from C skips B back to A.
        f.B.Enabled = False
        f.A.Focus()
        Press(f.A, Keys.Enter)
        Assert.Same(f.C, f.ActiveControl)
        Press(f.C, Keys.Up)
        Assert.Same(f.A, f.ActiveControl)
        ' The NG text makes CheckItem fail, so the move down is refused and focus stays on A.
        f.A.Text = "NG"
        Press(f.A, Keys.Down)
        Assert.Same(f.A, f.ActiveControl)
    End Sub

    <Fact>
    Public Sub Navigation_DownOnCheckBoxEx_MovesToNextField()
        Dim f = ShowEntry()
        f.Chk.Focus()
        ' &H100 is the Windows key-down message. PreProcessMessage returning True means the check
        ' box handled Down itself, moving from the last field round to A.
        Dim msg As Message = Message.Create(f.Chk.Handle, &H100, New IntPtr(CInt(Keys.Down)), IntPtr.Zero)
        Assert.True(f.Chk.PreProcessMessage(msg))
        Assert.Same(f.A, f.ActiveControl)
    End Sub

    <Fact>
    Public Sub Navigation_FieldFullInShiftJisBytes_AdvancesByItself()
        Dim f = ShowEntry()
        ' MaxLength counts Shift-JIS bytes here, and あ takes two bytes. One character leaves room;
        ' あい fills all four bytes and moves focus to B.
        f.A.MaxLength = 4
        f.A.Focus()
        f.A.Text = "あ"
        Assert.Same(f.A, f.ActiveControl)
        f.A.Text = "あい"
        Assert.Same(f.B, f.ActiveControl)
    End Sub

    <Fact>
    Public Sub CheckGroup_StopsAtFirstFailingField_AndFocusesIt()
        Dim f = ShowEntry()
        ' With all fields empty every check passes. Once B holds NG the check fails there, and
        ' focus jumps from A to B.
        Assert.True(f.CheckAll())
        f.A.Focus()
        f.B.Text = "NG"
        Assert.False(f.CheckAll())
        Assert.Same(f.B, f.ActiveControl)
    End Sub

    <Fact>
    Public Sub ToggleState_SavedOnClose_RestoredOnNextLoad()
        ' Old rows are deleted so that the box starts unchecked.
        TestDb.Exec("DELETE FROM T070WrkToggleState WHERE pgId = 'TSTENTRY'")
        Dim f = ShowEntry()
        Assert.False(f.Toggle.Checked)
        f.Toggle.Checked = True
        ' Closing the form saves the toggle as '1', and a new form loads it back checked.
        f.Close()
        Assert.Equal("1", CStr(TestDb.Query("SELECT toggleState FROM T070WrkToggleState WHERE pgId = 'TSTENTRY'").Rows(0)(0)))
        Assert.True(ShowEntry().Toggle.Checked)
        TestDb.Exec("DELETE FROM T070WrkToggleState WHERE pgId = 'TSTENTRY'")
    End Sub

End Class

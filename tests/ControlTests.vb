Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

''' <summary>
''' The input controls placed on a form, keys sent through their own key handling.
''' </summary>
Public Class ControlTests

    ''' <summary>
    ''' This is the Win32 key-down message number, used to build real key messages for
    ''' PreProcessMessage.
    ''' </summary>
    Private Const WM_KEYDOWN As Integer = &H100

    Public Sub New()
        ' Every test starts from TestDb.Init(), which sets up the shared database and context the
        ' controls may read.
        TestDb.Init()
    End Sub

    ''' <summary>Types keys: each goes through the box's OnKeyPress, and an unhandled one is inserted at the caret.</summary>
    Private Shared Sub Type(ByVal tb As TextBox, ByVal keys As String)
        ' Each key is fed through the box's own handler, which refuses it by setting Handled.
        ' Otherwise SelectedText inserts the character at the caret, replacing any selection, so
        ' each filter sees the text as it grows.
        For Each ch As Char In keys
            Dim e As New KeyPressEventArgs(ch)
            CallProtected(tb, "OnKeyPress", e)
            If Not e.Handled Then
                tb.SelectedText = ch.ToString()
            End If
        Next
    End Sub

    Private Shared Function KeyDown(ByVal ctl As Control, ByVal key As Keys) As Boolean
        ' The key code goes in wParam as in a real key-down. Reading Handle creates the window if
        ' the control has none yet.
        Dim msg As Message = Message.Create(ctl.Handle, WM_KEYDOWN, New IntPtr(CInt(key)), IntPtr.Zero)
        ' PreProcessMessage returns True when the control consumed the key, which the tests assert
        ' for arrow keys.
        Return ctl.PreProcessMessage(msg)
    End Function

    ' ---- Text entry ----

    <Fact>
    Public Sub J21_EditText_KeepsAllowedKindsUpToByteLimit()
        ' Tracing "ab12CD-345" with Tag "A9": a, b and the hyphen are refused, then 1, 2, C, D, 3
        ' and 4 fill the six places, and 5 is refused by MaxLength.
        Dim ed As New EditText With {.Tag = "A9", .MaxLength = 6}
        ' Using disposes the form that Place returns at the end of each test.
        Using f As Form = Place(ed)
            Type(ed, "ab12CD-345")
            Assert.Equal("12CD34", ed.Value)
        End Using
    End Sub

    <Fact>
    Public Sub EditText_ReadOnlyBoxShowsAssignedTextButTakesNoKeys()
        ' Tag "9" would refuse a typed hyphen, yet an assigned Value is shown as given. The
        ' read-only box marks every key press handled, so nothing is inserted.
        Dim ed As New EditText With {.Tag = "9", .ReadOnly = True}
        Using f As Form = Place(ed)
            ed.Value = "03-1234"
            Assert.Equal("03-1234", ed.Text)
            Dim e As New KeyPressEventArgs("5"c)
            CallProtected(ed, "OnKeyPress", e)
            Assert.True(e.Handled)
        End Using
    End Sub

    <Fact>
    Public Sub MarkEdit_ShowsSegmentsAndKeepsPlainValue()
        Dim ed As New MarkEdit With {.Format = "###-####", .Tag = "9"}
        Dim other As New TextBox
        Using f As Form = Place(ed, other)
            ' Show makes the form visible, because Focus only moves focus to visible controls.
            ' Real focus changes run the enter and leave handling that switches between plain and
            ' formatted text.
            f.Show()
            ed.Focus()
            ' Under Tag "9" the letter and hyphen are refused. The box holds 1234567 while
            ' focused, and leaving adds the hyphen from Format while Value stays plain.
            Type(ed, "12a3-4567")
            Assert.Equal("1234567", ed.Text)
            other.Focus()
            Assert.Equal("123-4567", ed.Text)
            Assert.Equal("1234567", ed.Value)
            Assert.Equal("123-4567", ed.FormatedValue)
        End Using
    End Sub

    ' ---- Numeric entry ----

    <Fact>
    Public Sub J22_EditNumber_TypesWithinDecimalsAndRange_FormatsOnLeave()
        ' DecMaxValue 99999 with DecPlaces 2 puts the top at 99999.99, so the integer part holds
        ' at most five digits.
        Dim ed As New EditNumber With {.DecPlaces = 2, .DecMaxValue = 99999, .MaxLength = 10, .Format = "#,##0.00"}
        Using f As Form = Place(ed)
            Type(ed, "123456")          ' the sixth digit would pass 99999.99
            Type(ed, ".789")            ' a third decimal is refused
            ' The text stays unformatted while typing: 12345 plus .78.
            Assert.Equal("12345.78", ed.Text)
            ' Losing focus applies "#,##0.00", adding the thousands comma.
            CallProtected(ed, "OnLostFocus", EventArgs.Empty)
            Assert.Equal("12,345.78", ed.Value)
        End Using
    End Sub

    <Fact>
    Public Sub EditNumber_MinusStopsAtMinimum_AndShownRed()
        Dim ed As New EditNumber With {.AllowMinus = True, .DecPlaces = 0, .DecMinValue = -100, .MaxLength = 5}
        Using f As Form = Place(ed)
            Type(ed, "-501")            ' -501 is under -100
            ' Tracing "-501": the minus sign, 5 and 0 give -50, and the 1 is refused. -50 is
            ' within range, and the negative value is drawn in red.
            Assert.Equal("-50", ed.Text)
            Assert.Equal(Drawing.Color.Red, ed.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub EditNumber_BackspaceRefusedWhenRestWouldLeaveRange()
        Dim ed As New EditNumber With {.DecPlaces = 0, .DecMinValue = 10, .MaxLength = 5}
        Using f As Form = Place(ed)
            ' Backspace is judged on the text left after removing the character before the caret.
            ' Caret 1 removes the 1, and caret 3 removes the 5.
            ed.Text = "105"
            ed.SelectionStart = 1
            Dim e As New KeyPressEventArgs(ControlChars.Back)
            CallProtected(ed, "OnKeyPress", e)
            Assert.True(e.Handled)      ' "05" is under 10
            ed.SelectionStart = 3
            e = New KeyPressEventArgs(ControlChars.Back)
            CallProtected(ed, "OnKeyPress", e)
            Assert.False(e.Handled)     ' "10" is in range
        End Using
    End Sub

    ' ---- Date entry ----

    <Fact>
    Public Sub J23_EditDate_TypedDigitsGetSlashesOnValidating()
        Dim ed As New EditDate With {.DateFormat = NH_DateTimeFormat.YYYYMMDD}
        Using f As Form = Place(ed)
            Type(ed, "2024/01-15x")
            ' Only the digits of "2024/01-15x" are kept while typing. Slashes appear only once
            ' validating accepts the date.
            Assert.Equal("20240115", ed.Text)
            Dim e As New System.ComponentModel.CancelEventArgs()
            CallProtected(ed, "OnValidating", e)
            Assert.False(e.Cancel)
            Assert.Equal("2024/01/15", ed.Value)
            ' MaxLength follows the format: eight digits for YYYYMMDD, with slashes not counted.
            Assert.Equal(8, ed.MaxLength)
        End Using
    End Sub

    <Fact>
    Public Sub EditDate_BadDateWarnsClearsAndHoldsFocus()
        Dim ed As New EditDate With {.DateFormat = NH_DateTimeFormat.YYYYMM}
        Using f As Form = Place(ed)
            Dim e As New System.ComponentModel.CancelEventArgs()
            ' MessageOf runs the action and gives back the text of any message shown, or Nothing
            ' when none appears. SelectedText skips the key filter, so month 13 reaches
            ' validation.
            Dim seen As String = MessageOf(Sub()
                                                     ed.SelectedText = "202413"
                                                     CallProtected(ed, "OnValidating", e)
                                                 End Sub)
            Assert.Contains("警告", seen)
            Assert.Contains("正しい日付を入力して下さい。", seen)
            ' Cancel holds focus in the box, and the bad text is cleared.
            Assert.True(e.Cancel)
            Assert.Equal("", ed.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EditDate_ValidDateAfterBadAssignmentIsNotCancelled()
        Dim ed As New EditDate With {.DateFormat = NH_DateTimeFormat.YYYYMMDD}
        Using f As Form = Place(ed)
            ' Assigned Text is checked at once. 2024 is a leap year, so 20240230 is refused and
            ' cleared while 20240229 is kept and gets slashes on validating.
            Assert.NotNull(MessageOf(Sub() ed.Text = "20240230"))
            Assert.Equal("", ed.Text)
            ed.Text = "20240229"
            Dim e As New System.ComponentModel.CancelEventArgs()
            CallProtected(ed, "OnValidating", e)
            Assert.False(e.Cancel)
            Assert.Equal("2024/02/29", ed.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EditDate_DateValueFollowsDateFormat()
        Dim ed As New EditDate With {.DateFormat = NH_DateTimeFormat.YYYYMM}
        Dim other As New TextBox
        Using f As Form = Place(ed, other)
            f.Show()
            other.Focus()
            ' With focus elsewhere, a Date value shows as year/month only under YYYYMM. With focus
            ' it shows as plain digits, and validating restores the slashes without a message.
            ed.Value = New Date(2024, 1, 15)
            Assert.Equal("2024/01", ed.Text)
            ed.Focus()
            Assert.Equal("202401", ed.Text)
            Dim e As New System.ComponentModel.CancelEventArgs()
            Assert.Null(MessageOf(Sub() CallProtected(ed, "OnValidating", e)))
            Assert.False(e.Cancel)
            Assert.Equal("2024/01", ed.Text)
            ed.Value = Nothing                                  ' clears the box
            Assert.Equal("", ed.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DateTimePickerEx_ValueTakesDateText()
        Dim dp As New DateTimePickerEx
        Using f As Form = Place(dp)
            dp.Value = "2024/03/05"
            ' CDate and .Date compare only the day part of what the picker holds.
            Assert.Equal(New Date(2024, 3, 5), CDate(dp.Value).Date)
        End Using
    End Sub

    ' ---- Drop-down and choice controls ----

    <Fact>
    Public Sub J24_DropDown_SetItemsListsCodeMasterRows()
        ' The leading DELETE clears rows that an earlier run stopping before its final delete may
        ' have left. The rows go in out of order: 02, 01, 03.
        TestDb.Exec("DELETE FROM T070CodMst WHERE syscode1 = 'CTRLS区分'",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('CTRLS区分', '', '', '02', '二番')",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('CTRLS区分', '', '', '01', '一番')",
                    "INSERT INTO T070CodMst (syscode1, syscode2, syscode3, code_no, code_nm) VALUES ('CTRLS区分', '', '', '03', '三番')")
        Dim dd As New DropDown With {.KBN_NAME = "CTRLS区分", .DropDownStyle = ComboBoxStyle.DropDownList}
        Using f As Form = Place(dd)
            dd.SetItems(True)
            ' There are four items for three rows, because SetItems(True) adds one entry ahead of
            ' them. Index 1 holds code 01 although it was inserted second, so insert order is not
            ' kept.
            Assert.Equal(4, dd.Items.Count)
            dd.SelectedIndex = 1
            Assert.Equal("一番", dd.Text)
            Assert.Equal("01", dd.Value)
            ' Setting Value selects by code, and Text follows with that row's name.
            dd.Value = "03"
            Assert.Equal("三番", dd.Text)
            dd.SetItems("AND code_no <> '02'")
            ' The string is added to the row query as an extra condition. With 02 excluded only
            ' two items remain, so this overload adds no leading entry.
            Assert.Equal(2, dd.Items.Count)
        End Using
        TestDb.Exec("DELETE FROM T070CodMst WHERE syscode1 = 'CTRLS区分'")
    End Sub

    <Fact>
    Public Sub DropDown_DownKeyRaisesKeyDownDown()
        Dim dd As New DropDown
        Dim got As New List(Of String)
        ' Each handler records its event with the KeyCode, so the list shows which event fired for
        ' which key and in what order.
        AddHandler dd.KeyDownDown, Sub(s, e) got.Add("down:" & e.KeyCode.ToString())
        AddHandler dd.KeyDownUp, Sub(s, e) got.Add("up:" & e.KeyCode.ToString())
        Using f As Form = Place(dd)
            Assert.True(KeyDown(dd, Keys.Down))
            Assert.True(KeyDown(dd, Keys.Up))
            Assert.Equal(New String() {"down:Down", "up:Up"}, got.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CheckBoxEx_AndRadioButtonEx_RaiseUpDownEvents()
        Dim cb As New CheckBoxEx
        Dim rb As New RadioButtonEx
        Dim got As New List(Of String)
        AddHandler cb.KeyDownDown, Sub(s, e) got.Add("cb down")
        AddHandler cb.KeyDownUp, Sub(s, e) got.Add("cb up")
        AddHandler rb.KeyDownDown, Sub(s, e) got.Add("rb down")
        AddHandler rb.KeyDownUp, Sub(s, e) got.Add("rb up")
        Using f As Form = Place(cb, rb)
            Assert.True(KeyDown(cb, Keys.Down))
            Assert.True(KeyDown(cb, Keys.Up))
            Assert.True(KeyDown(rb, Keys.Up))
            Assert.True(KeyDown(rb, Keys.Down))
            ' A is not consumed and raises neither event, which is why exactly four entries are
            ' expected.
            Assert.False(KeyDown(cb, Keys.A))
            Assert.Equal(New String() {"cb down", "cb up", "rb up", "rb down"}, got.ToArray())
            ' Value takes text: "True" checks the button and an empty string clears it, both read
            ' back as Boolean.
            rb.Value = "True"
            Assert.Equal(True, rb.Value)
            rb.Value = ""
            Assert.Equal(False, rb.Value)
        End Using
    End Sub

    <Fact>
    Public Sub LabelLinkTabPanelAndCollapseGroupBox_OnAForm()
        Dim lb As New LabelEx
        Dim lk As New ReferenceLinkLabel With {.TabStop = True}
        Dim tc As New TabControlEx
        Dim pn As New PanelEx
        Dim cg As New CollapseGroupBox With {.Height = 120}
        Dim clicked As Boolean
        AddHandler lk.LinkClicked, Sub(s, e) clicked = True
        Using f As Form = Place(lb, lk, tc, pn, cg)
            Assert.False(lb.SetFocus())                             ' a label never takes focus
            ' TabStop reads False although the initializer set True, so the link stays out of the
            ' tab order.
            Assert.False(lk.TabStop)
            lk.PerformClick()
            Assert.True(clicked)
            ' The first click on the collapse box shows the plus sign and shrinks the group to 20.
            ' The second click restores the 120 set at creation.
            CallProtected(cg.collapseBox, "OnClick", EventArgs.Empty)
            Assert.True(cg.collapseBox.IsPlus)
            Assert.Equal(20, cg.Height)
            CallProtected(cg.collapseBox, "OnClick", EventArgs.Empty)
            Assert.Equal(120, cg.Height)
        End Using
    End Sub

    ' ---- Template and toggle controls ----

    <Fact>
    Public Sub J26_TemplateLabelEx_LocksAndClearsItsControls()
        Dim tl As New TemplateLabelEx
        Dim ed As New EditText With {.Text = "abc"}
        Dim fixedEd As New EditText With {.Text = "keep", .CanCustomilze = False}
        Dim rb As New RadioButtonEx With {.Tag = "default"}
        Dim fb As New FunctionButton
        ' Only controls listed in CommandControls are switched by the template. Place still puts
        ' each of them on the form.
        tl.CommandControls.AddRange(New Object() {ed, fixedEd, rb, fb})
        Using f As Form = Place(tl, ed, fixedEd, rb, fb)
            ' Switching on disables the FunctionButton and the customizable EditText and clears
            ' that box's text. The box with CanCustomilze False stays enabled with its text, and
            ' the radio button whose Tag is "default" ends up checked.
            tl.IsTemplateEnable = True
            Assert.False(ed.Enabled)
            Assert.False(fb.Enabled)
            Assert.True(fixedEd.Enabled)
            Assert.Equal("", ed.Text)
            Assert.Equal("keep", fixedEd.Text)
            Assert.True(rb.Checked)
            ed.Text = "typed"
            CallProtected(tl, "OnClick", EventArgs.Empty)      ' a click unlocks and keeps input
            Assert.False(tl.IsTemplateEnable)
            Assert.True(ed.Enabled)
            ' Unlocking keeps text typed after the lock, so the clearing happened only when the
            ' template was switched on.
            Assert.Equal("typed", ed.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ToggleButtons_FlipOnClick()
        Dim tb As New ToggleButton
        Dim tf As New TemplateFunctionButton
        Using f As Form = Place(tb, tf)
            ' Each state has its own caption, and a click moves Off to On and swaps the caption to
            ' match.
            tb.ToggleState = ToggleState.ToggleStateOff
            Assert.Equal("■保持する", tb.Text)
            CallProtected(tb, "OnClick", EventArgs.Empty)
            Assert.Equal(ToggleState.ToggleStateOn, tb.ToggleState)
            Assert.Equal("□保持しない", tb.Text)
            ' The test leaves the starting UserKeep open and checks only the flip and the caption
            ' taken from KeepText or NotKeepText.
            Dim keep As Boolean = tf.UserKeep
            CallProtected(tf, "OnClick", EventArgs.Empty)
            Assert.NotEqual(keep, tf.UserKeep)
            Assert.Equal(If(tf.UserKeep, tf.KeepText, tf.NotKeepText), tf.Text)
        End Using
    End Sub

End Class

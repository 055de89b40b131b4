Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

''' <summary>
''' The grids placed on a form, bound to a table, rows selected and ticked.
''' </summary>
Public Class GridTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so the test database is reset before
    ''' every test here.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    ''' <summary>
    ''' Every test wraps the returned form in Using, so the form is disposed when the test ends; at
    ''' 600 by 400 it leaves room for the 400 by 300 grids.
    ''' </summary>
    Private Shared Function Place(ByVal ParamArray ctls As Control()) As Form
        Return PlaceOn(New Form With {.Size = New Drawing.Size(600, 400)}, ctls)
    End Function

    ''' <summary>The DataGridView a grid shows its rows in (the grid itself, or the one inside a stand-in grid).</summary>
    Private Shared Function ViewOf(ByVal grid As Control) As DataGridView
        ' Only the grid itself and its direct children are checked, not deeper levels. Nothing
        ' comes back when no view is found, and callers pass it on unchanged.
        If TypeOf grid Is DataGridView Then Return DirectCast(grid, DataGridView)
        For Each c As Control In grid.Controls
            If TypeOf c Is DataGridView Then Return DirectCast(c, DataGridView)
        Next
        Return Nothing
    End Function

    ''' <summary>A left click on the header of the view column vc.</summary>
    Private Shared Sub ClickHeader(ByVal view As DataGridView, ByVal vc As Integer)
        ' Row index -1 makes the event a header click, and the two 5s place the pointer five
        ' pixels into the cell. For a FlexGridEx, callers pass the grid column index minus one as
        ' vc.
        CallProtected(view, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(vc, -1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
    End Sub

    ''' <summary>
    ''' Rows are added as B, A, C, so an ascending sort on code visibly reorders them. withTick adds
    ''' a Boolean 選択 column in front, set to False in every row.
    ''' </summary>
    Private Shared Function Goods(ByVal withTick As Boolean) As DataTable
        Dim dt As New DataTable
        If withTick Then dt.Columns.Add("選択", GetType(Boolean))
        dt.Columns.Add("code", GetType(String))
        dt.Columns.Add("name", GetType(String))
        For Each r As String() In New String()() {New String() {"B", "二"}, New String() {"A", "一"}, New String() {"C", "三"}}
            Dim row As DataRow = dt.NewRow()
            If withTick Then row("選択") = False
            row("code") = r(0)
            row("name") = r(1)
            dt.Rows.Add(row)
        Next
        Return dt
    End Function

    ' ---- FlexGridEx ----

    <Fact>
    Public Sub J25_FlexGridEx_ShowsBoundTableAndSelectsARow()
        ' AllCheckBox is set to Nothing, so no select-all box is attached. ColumnInfo and
        ' SelectionMode are set between BeginInit and EndInit.
        Dim g As New FlexGridEx With {.Size = New Drawing.Size(400, 300), .AllowEditing = False, .AutoGenerateColumns = False, .AllCheckBox = Nothing}
        g.BeginInit()
        ' Each ColumnInfo entry is name|caption|width. Entries are separated by CRLF here and by
        ' LF alone in the other tests.
        g.ColumnInfo = "code|コード|60" & vbCrLf & "name|名前|120"
        g.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        g.EndInit()
        Using f As Form = Place(g)
            g.DataSource = Goods(False)
            ' There are four rows: the fixed header row 0 plus the three data rows. Column 0 is
            ' fixed too, so name is column 2 and its header cell holds the caption 名前.
            Assert.Equal(4, g.Rows.Count)
            Assert.Equal("名前", g(0, 2))
            ' Grid row 2 is the second data row, with code A and name 一, because the rows keep the
            ' table order B, A, C.
            Assert.Equal("一", g(2, "name"))
            ' Select(row, col, rowSel, colSel) picks the single cell at row 2, column 1. That
            ' row's DataSource gives back the bound DataRowView.
            g.Select(2, 1, 2, 1)
            Assert.Equal(2, g.RowSel)
            Dim drv As DataRowView = CType(g.Rows(g.RowSel).DataSource, DataRowView)
            Assert.Equal("A", drv("code"))
            Assert.Equal(1, g.GetSelectCount())
            ' Clearing Value is expected to drop the data binding as well.
            g.Value = Nothing
            Assert.Null(g.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub FlexGridEx_TicksFollowSelectionAndSelectAll_AndSurviveSort()
        Dim chk As New CheckBox
        Dim g As New FlexGridEx With {.Size = New Drawing.Size(400, 300), .AutoGenerateColumns = False}
        ' 選択 comes first, so it is grid column 1 and view column 0. The last two entries give no
        ' width.
        g.ColumnInfo = "選択|選択|30" & vbLf & "code|コード" & vbLf & "name|名前"
        g.AllCheckBox = chk
        Using f As Form = Place(g, chk)
            g.DataSource = Goods(True)
            ' Selecting grid rows 1 and 3 (codes B and C) ticks exactly those rows. The select-all
            ' box stays clear because row 2 is not ticked.
            g.Rows(1).Selected = True
            g.Rows(3).Selected = True
            Assert.Equal(2, g.GetSelectCount())
            Assert.Equal(True, g(3, "選択"))
            Assert.Equal(False, g(2, "選択"))
            Assert.False(chk.Checked)

            ' After the sort the order is A, B, C. A moves to row 1 unticked, B moves from row 1
            ' to row 2 with its tick, and C stays at row 3.
            ClickHeader(ViewOf(g), g.Cols("code").Index - 1)      ' ascending: A, B, C
            Assert.Equal("A", g(1, "code"))
            Assert.Equal(False, g(1, "選択"))
            Assert.True(g.Rows(2).Selected)                         ' B kept its tick and selection
            Assert.True(g.Rows(3).Selected)
            Assert.False(g.Rows(1).Selected)
            Assert.Equal(2, g.GetSelectCount())

            ' Row 1 still holding A shows that the header click on the tick column left the order
            ' alone.
            ClickHeader(ViewOf(g), g.Cols("選択").Index - 1)       ' the tick column does not sort
            Assert.Equal("A", g(1, "code"))

            ' The first click on the box ticks and selects all three rows, and the second clears
            ' them all, so the count goes 3 and then 0.
            CallProtected(chk, "OnClick", EventArgs.Empty)          ' the select-all box ticks every row
            Assert.Equal(3, g.GetSelectCount())
            Assert.True(g.Rows(1).Selected)
            CallProtected(chk, "OnClick", EventArgs.Empty)
            Assert.Equal(0, g.GetSelectCount())
        End Using
    End Sub

    ''' <summary>A left click in the middle of grid cell (row, col), as the view receives it.</summary>
    Private Shared Sub ClickCell(ByVal g As FlexGridEx, ByVal row As Integer, ByVal col As Integer)
        ' The centre of the cell rectangle is found with integer division, so the pointer lands on
        ' whole pixels inside the cell.
        Dim rc As Drawing.Rectangle = g.GetCellRect(row, col, True)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
        ' The four events go to the inner view in the order a real click produces them, so
        ' handlers that wait for mouse up or for the click see a full sequence.
        For Each name As String In {"OnMouseDown", "OnMouseUp", "OnMouseClick", "OnClick"}
            CallProtected(ViewOf(g), name, e)
        Next
    End Sub

    <Fact>
    Public Sub FlexGridEx_ClickOnTickCell_TicksAndUnticksTheRow()
        Dim chk As New CheckBox
        Dim g As New FlexGridEx With {.Size = New Drawing.Size(400, 300), .AutoGenerateColumns = False}
        g.ColumnInfo = "選択|選択|40" & vbLf & "code|コード" & vbLf & "name|名前"
        g.AllCheckBox = chk
        Using f As Form = Place(g, chk)
            g.DataSource = Goods(True)
            ' The Boolean tick column must appear in the view as a check-box column for a cell
            ' click to toggle it.
            Assert.IsType(Of DataGridViewCheckBoxColumn)(ViewOf(g).Columns("選択"))
            ' Row 2 is the second data row, and column 1 is the tick column because column 0 is
            ' fixed. The first click ticks it and the count follows; a second click on the same
            ' cell unticks it.
            ClickCell(g, 2, 1)
            Assert.Equal(True, g(2, "選択"))
            Assert.Equal(1, g.GetSelectCount())
            ClickCell(g, 2, 1)
            Assert.Equal(False, g(2, "選択"))
            Assert.Equal(0, g.GetSelectCount())
        End Using
    End Sub

    <Fact>
    Public Sub FlexGridEx_SetSelectCountShowsCountInItsLabel()
        Dim lbl As New Label
        ' SelectCount takes the label the count is written to. The ColumnInfo entries here are
        ' bare column names with no caption or width.
        Dim g As New FlexGridEx With {.SelectCount = lbl}
        g.ColumnInfo = "code" & vbLf & "name"
        Using f As Form = Place(g, lbl)
            g.DataSource = Goods(False)
            g.Rows(1).Selected = True
            ' The label is expected to read 選択件数： followed by the number of selected rows, one
            ' here.
            g.SetSelectCount()
            Assert.Equal("選択件数：1", lbl.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FlexGridEx_ReadOnlyLocksOnlyEditableColumnsAndKeepsTicks()
        ' No data is bound; ColumnInfo alone makes the three columns. Column name is locked before
        ' the read-only switch.
        Dim g As New FlexGridEx
        g.ColumnInfo = "選択" & vbLf & "code" & vbLf & "name"
        g.Cols("name").AllowEditing = False
        Using f As Form = Place(g)
            ' SetGridReadOnly locks code but leaves the tick column editable. UnSetGridReadOnly
            ' reopens code yet leaves name locked, as it was before the switch.
            g.SetGridReadOnly()
            Assert.True(g.Cols("選択").AllowEditing)
            Assert.False(g.Cols("code").AllowEditing)
            g.UnSetGridReadOnly()
            Assert.True(g.Cols("code").AllowEditing)
            Assert.False(g.Cols("name").AllowEditing)
        End Using
    End Sub

    <Fact>
    Public Sub FlexGridEx_SortByTableAppliesSavedOrderAndVisibility()
        ' Saved rows are keyed by machine, program id and grid name, and they name columns by
        ' caption. 名前 takes the first place and is shown; コード takes the second and is hidden.
        ' Deleting first removes any rows left for this program id.
        TestDb.Exec("DELETE FROM T070DispColumnChange WHERE pgid = 'CTRLS'",
                    "INSERT INTO T070DispColumnChange (machineid, pgid, gridnm, columnnm, sort, display) VALUES ('" & SystemContext.MachineId & "', 'CTRLS', 'frgGrid', '名前', 0, '1')",
                    "INSERT INTO T070DispColumnChange (machineid, pgid, gridnm, columnnm, sort, display) VALUES ('" & SystemContext.MachineId & "', 'CTRLS', 'frgGrid', 'コード', 1, '0')")
        Dim g As New FlexGridEx
        g.ColumnInfo = "選択|選択" & vbLf & "code|コード" & vbLf & "name|名前"
        Using f As Form = Place(g)
            ' The tick column has no saved row and stays at column 1, so the saved order starts at
            ' column 2.
            g.SortByTable("CTRLS", "frgGrid")
            Assert.Equal("name", g.Cols(2).Name)
            Assert.Equal("code", g.Cols(3).Name)
            Assert.True(g.Cols(2).Visible)
            Assert.False(g.Cols(3).Visible)
        End Using
        ' The rows are removed again so that other tests reading CTRLS find none.
        TestDb.Exec("DELETE FROM T070DispColumnChange WHERE pgid = 'CTRLS'")
    End Sub

    <Fact>
    Public Sub HostedControlClass_FollowsItsCellUntilTheRowIsGone()
        ' Dock Fill on a shown form gives the grid real handles and layout, so cell rectangles
        ' have true coordinates.
        Dim g As New FlexGridEx With {.Dock = DockStyle.Fill}
        g.ColumnInfo = "code" & vbLf & "name"
        Dim tb As New Panel
        Using f As Form = Place(g)
            f.Show()
            Dim dt As DataTable = Goods(False)
            g.DataSource = dt
            ' The panel is hosted on grid cell row 2, column 2, and the grid becomes its parent.
            ' UpdatePosition returns True and moves the panel onto that cell while the row is
            ' there.
            Dim h As New HostedControlClass(g, tb, 2, 2)
            Assert.Same(g, tb.Parent)
            Assert.True(h.UpdatePosition())
            Assert.True(tb.Visible)
            Assert.Equal(g.GetCellRect(2, 2, False), tb.Bounds)
            ' Data row 1 is the row shown at grid row 2 (code A). Once it is removed,
            ' UpdatePosition reports False.
            dt.Rows.RemoveAt(1)
            Assert.False(h.UpdatePosition())
        End Using
    End Sub

    ' ---- TrueDbGridEx ----

    <Fact>
    Public Sub TrueDbGridEx_RowMoveTogglesTick_AndDragTicksRange()
        ' The tick column holds the text True or False rather than a Boolean. Five rows leave room
        ' for a three-row drag with unticked rows below it.
        Dim dt As New DataTable
        dt.Columns.Add("sel", GetType(String))
        dt.Columns.Add("name", GetType(String))
        For i As Integer = 0 To 4
            dt.Rows.Add("False", "row" & i)
        Next
        Dim g As New TrueDbGridEx With {.Size = New Drawing.Size(400, 300)}
        Using f As Form = Place(g)
            g.DataSource = dt
            g.Columns(0).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox
            Dim v As DataGridView = ViewOf(g)
            ' Moving the inner view's current cell onto row 3 flips that row's tick to True. A
            ' move to another column of the same row flips it back.
            v.CurrentCell = v.Rows(3).Cells(1)
            Assert.Equal("True", CStr(g(3, 0)))
            v.CurrentCell = v.Rows(3).Cells(0)                  ' a column move flips it back
            Assert.Equal("False", CStr(g(3, 0)))

            ' y0 lies two pixels into the first data row, below the caption. y2 lies two pixels
            ' into the third row, counting each row as RowHeight plus a one-pixel line. With a
            ' caption of 20 and rows of 18, y0 is 22 and y2 is 20 + 38 + 2 = 60.
            Dim y0 As Integer = g.CaptionHeight + 2
            Dim y2 As Integer = g.CaptionHeight + 2 * (g.RowHeight + 1) + 2
            ' Mouse down on the first row and up on the third ticks rows 0 to 2 and selects them.
            ' Rows 3 and 4 stay False because row 3 was flipped back above.
            CallProtected(g, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, y0, 0))
            CallProtected(g, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, y2, 0))
            Assert.Equal(New String() {"True", "True", "True", "False", "False"},
                         dt.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("sel"))).ToArray())
            Assert.Equal(3, v.SelectedRows.Count)
        End Using
    End Sub

    ' ---- DataGridViewEx ----

    Private Shared Function Orders(ByVal chkName As String, ByVal keyName As String) As DataTable
        ' The check and key column names are parameters, so a test can use the grid's default
        ' names or its own. NAME repeats b so that the secondary key sort shows.
        Dim dt As New DataTable
        dt.Columns.Add(chkName, GetType(Boolean))
        dt.Columns.Add(keyName, GetType(String))
        dt.Columns.Add("NAME", GetType(String))
        dt.Rows.Add(False, "1", "b")
        dt.Rows.Add(False, "2", "a")
        dt.Rows.Add(False, "3", "b")
        dt.Rows.Add(False, "4", "c")
        Return dt
    End Function

    ''' <summary>
    ''' Binds the rows. The grid is pointed at bsData again: Mono's DataGridView does not pick up a
    ''' BindingSource's new DataSource by itself.
    ''' </summary>
    Private Shared Sub Bind(ByVal g As DataGridViewEx, ByVal dt As DataTable)
        ' DataSource is cleared before it is set back to bsData, so the second assignment counts
        ' as a change.
        g.bsData.DataSource = dt
        g.DataSource = Nothing
        g.DataSource = g.bsData
    End Sub

    Private Shared Function NewDataGridViewEx(ByVal dt As DataTable, ByVal chkName As String) As DataGridViewEx
        ' With AllowUserToAddRows off, Rows holds only the four data rows. With
        ' AutoGenerateColumns off, only the three columns added below exist.
        Dim g As New DataGridViewEx With {.AllowUserToAddRows = False, .AutoGenerateColumns = False,
                                          .AllCheckBox = New CheckBox, .DispCount = New Label, .SelectCount = New Label}
        ' Columns are added in the order check, key, NAME, so view column 0 is the check box and
        ' column 2 is NAME.
        g.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = chkName, .DataPropertyName = chkName})
        For Each n As String In New String() {dt.Columns(1).ColumnName, "NAME"}
            ' Programmatic sort mode keeps the view from sorting by itself, so the order comes
            ' from the grid's own header handling through bsData.Sort.
            g.Columns.Add(New DataGridViewTextBoxColumn With {.Name = n, .DataPropertyName = n, .SortMode = DataGridViewColumnSortMode.Programmatic})
        Next
        Return g
    End Function

    <Fact>
    Public Sub J25_DataGridViewEx_KeepsTicksThroughSortingAndCounts()
        Dim dt As DataTable = Orders("chkbox", "KEYNUM")
        Dim g As DataGridViewEx = NewDataGridViewEx(dt, "chkbox")
        g.ViewMode = DataGridViewEx.TYPE_VIEW_MODE.Order
        Using f As Form = Place(g)
            Bind(g, dt)
            ' The list holds key values, here ticking the rows with keys 3 and 4. GetCheckedList
            ' returns the ticked keys in displayed order.
            g.SetSelectRows(New ArrayList From {"3", "4"})
            Assert.Equal(New String() {"3", "4"}, g.GetCheckedList().Cast(Of String).ToArray())

            ' Traced: NAME descending puts c first, then the two b rows by key descending (3
            ' before 1), then a, giving 4, 3, 1, 2.
            ClickHeader(g, 2)                                       ' NAME descending, then KEYNUM descending
            Assert.Equal("NAME DESC,KEYNUM DESC", g.bsData.Sort)
            Assert.Equal(New String() {"4", "3", "1", "2"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("KEYNUM").Value)).ToArray())
            ' Ticks and selection travel with their rows, so the ticked keys now read 4 then 3 and
            ' sit at rows 0 and 1.
            Assert.Equal(New String() {"4", "3"}, g.GetCheckedList().Cast(Of String).ToArray())
            Assert.True(g.Rows(0).Selected AndAlso g.Rows(1).Selected)
            Assert.False(g.Rows(2).Selected OrElse g.Rows(3).Selected)
            Assert.Equal(2, g.GetSelectCount())
            Assert.Equal("選択件数：2", g.SelectCount.Text)
            ' GetDispCount writes 表示件数： followed by the number of rows shown, four.
            g.GetDispCount()
            Assert.Equal("表示件数：4", g.DispCount.Text)

            ClickHeader(g, 0)                                       ' the check column does not sort
            ' Clicking the check column's header leaves the sort string unchanged.
            Assert.Equal("NAME DESC,KEYNUM DESC", g.bsData.Sort)

            ' Clone copies the columns without the rows. The test passes as long as the two key
            ' presses raise no exception.
            Bind(g, dt.Clone())                                     ' Home and End on an empty grid do nothing
            CallProtected(g, "OnKeyDown", New KeyEventArgs(Keys.Home))
            CallProtected(g, "OnKeyDown", New KeyEventArgs(Keys.End))
        End Using
    End Sub

    <Fact>
    Public Sub DataGridViewEx_OwnCheckAndKeyNamesAreUsed()
        Dim dt As DataTable = Orders("sel", "ORDER_NO")
        Dim g As DataGridViewEx = NewDataGridViewEx(dt, "sel")
        ' The defaults are replaced by the table's own check and key names. Both ticking and the
        ' tie-break key of the sort then use these names.
        g.CheckBoxName = "sel"
        g.KeyName = "ORDER_NO"
        g.ViewMode = DataGridViewEx.TYPE_VIEW_MODE.Order
        Using f As Form = Place(g)
            Bind(g, dt)
            g.SetSelectRows(New ArrayList From {"1"})
            Assert.Equal(New String() {"1"}, g.GetCheckedList().Cast(Of String).ToArray())
            ' False gives an ascending sort: NAME, then ORDER_NO, with no DESC.
            g.SortRows(g.Columns("NAME"), False)
            Assert.Equal("NAME,ORDER_NO", g.bsData.Sort)
        End Using
    End Sub

End Class

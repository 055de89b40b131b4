' Stand-in for ComponentOne FlexGrid (C1.Win.C1FlexGrid: C1FlexGridBase, C1FlexGrid), built on a WinForms
' DataGridView that fills the control. Only the members the project calls. The view and cell plumbing it
' shares with the True DBGrid stand-in is in stubs/Common/GridHost.vb.
'
' Indices are FlexGrid's: row 0 is the fixed header row (the DataGridView column headers) and column 0 the
' fixed row-header column, so data rows are 1 .. Rows.Count - 1 and data columns 1 .. Cols.Count - 1.
' Item(0, c) is the caption of column c.
'
' ColumnInfo format (the designers' resource "frgGrid.ColumnInfo"): plain text, one line per data column,
' in display order (column 0 is not listed), lines separated by CR LF or LF, blank lines skipped:
'
'     Name|Caption|Width|Visible
'
'   Name     Column name; a bound column shows the data column of that name (matched ignoring case).
'   Caption  Header text. Optional, defaults to Name.
'   Width    Width in pixels, at least 5 (smaller is taken as 5). Optional, empty keeps the default (100).
'   Visible  False or 0 hides the column. Optional, defaults to visible.
'
'   Example:  kokyaku_key_cd|顧客コード|100|True
'             kokyaku_nm|名前|200
'             kanri_no||60|False
'
' Setting ColumnInfo replaces all data columns. When a DataTable or DataView is bound, each column binds to
' the data column of its Name; a listed column without a data column stays empty. Data columns not listed
' are left out, as with AutoGenerateColumns = False, unless ColumnInfo listed no column at all or
' AutoGenerateColumns is True: then they are added at the end, visible, captioned with their names.
' A Boolean data column shows check boxes; a left click on one ticks or unticks it between BeforeEdit and
' AfterEdit. StyleInfo is kept but not used.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports Stubs.Common

Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGridBase
        Inherits GridHost
        Implements ISupportInitialize

        Private _view As FlexGridView
        Private _rows As RowCollection
        Private _cols As ColumnCollection
        Private _styles As CellStyleCollection

        Private _dataSource As Object
        Private _columnInfo As String
        Private _styleInfo As String
        Private _allowEditing As Boolean = True
        Private _allowDragging As AllowDraggingEnum = AllowDraggingEnum.Columns
        Private _autoGenerateColumns As Boolean = True
        Private _selectionMode As SelectionModeEnum = SelectionModeEnum.Default
        Private _scrollOptions As ScrollFlags = ScrollFlags.None
        Private _redraw As Boolean = True

        ' RowSel/ColSel: the far corner of the selection; Row/Col (the cursor) come from the DataGridView.
        Private _rowSel As Integer = -1
        Private _colSel As Integer = -1
        Private _inSelect As Boolean
        Private _binding As Boolean
        Private _hookedEditors As New List(Of Control)

        Public Event KeyDownEdit As KeyEditEventHandler
        Public Event BeforeRowColChange As RangeEventHandler
        Public Event RowColChange As EventHandler

        Public Sub New()
            _view = New FlexGridView(Me)
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            _styles = New CellStyleCollection(Me)
            AddHandler _view.CellFormatting, AddressOf View_CellFormatting
            AddHandler _view.CellBeginEdit, AddressOf View_CellBeginEdit
            AddHandler _view.CellEndEdit, AddressOf View_CellEndEdit
            AddHandler _view.ColumnHeaderMouseClick, AddressOf View_ColumnHeaderMouseClick
            AddHandler _view.EditingControlShowing, AddressOf View_EditingControlShowing
            ShowView(_view)
            ApplyStyles()
        End Sub

#Region "Collections and properties"

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles() As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        ''' <summary>A DataTable or DataView to show, or Nothing to unbind (the columns stay).</summary>
        Public Property DataSource() As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                Dim dv As DataView = AsDataView(value)
                _binding = True
                Try
                    If _view.DataSource Is Nothing Then
                        _view.Rows.Clear()
                    End If
                    BindColumns(dv)
                    _view.DataSource = dv
                Finally
                    _binding = False
                End Try
                ' Like FlexGrid, the cursor starts on the first data row.
                If _view.Rows.Count > 0 AndAlso _view.CurrentCell Is Nothing Then
                    MoveCursor(1, 1)
                End If
                _rowSel = Row
                _colSel = Col
            End Set
        End Property

        Private Sub BindColumns(ByVal dv As DataView)
            For i As Integer = _cols.Count - 1 To 1 Step -1
                If _cols(i).Generated Then
                    _cols.Remove(_cols(i))
                End If
            Next
            For i As Integer = 1 To _cols.Count - 1
                _cols(i).ViewColumn.DataPropertyName = ""
            Next
            If dv Is Nothing Then
                Return
            End If
            Dim addUnlisted As Boolean = _autoGenerateColumns OrElse _cols.Count = 1
            For Each dc As DataColumn In dv.Table.Columns
                Dim i As Integer = _cols.IndexOf(dc.ColumnName)
                Dim c As Column = Nothing
                If i > 0 Then
                    c = _cols(i)
                ElseIf addUnlisted Then
                    c = _cols.Add(dc.ColumnName, dc.ColumnName, -1, True)
                    c.Generated = True
                End If
                If c IsNot Nothing Then
                    If dc.DataType Is GetType(Boolean) Then
                        _cols.UseCheckBoxes(c)
                    End If
                    c.ViewColumn.DataPropertyName = dc.ColumnName
                End If
            Next
        End Sub

        ''' <summary>The column layout; see the format at the top of this file.</summary>
        Public Property ColumnInfo() As String
            Get
                Return _columnInfo
            End Get
            Set(ByVal value As String)
                _columnInfo = value
                For i As Integer = _cols.Count - 1 To 1 Step -1
                    _cols.Remove(_cols(i))
                Next
                If value IsNot Nothing Then
                    For Each line As String In value.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
                        If line.Trim() = "" Then
                            Continue For
                        End If
                        Dim f() As String = line.Split("|"c)
                        Dim name As String = f(0).Trim()
                        Dim caption As String = name
                        If f.Length > 1 AndAlso f(1).Trim() <> "" Then
                            caption = f(1).Trim()
                        End If
                        Dim width As Integer = -1
                        If f.Length > 2 AndAlso f(2).Trim() <> "" Then
                            width = CInt(f(2).Trim())
                        End If
                        Dim visible As Boolean = True
                        If f.Length > 3 Then
                            Dim v As String = f(3).Trim()
                            visible = Not (v = "0" OrElse v.Equals("False", StringComparison.OrdinalIgnoreCase))
                        End If
                        _cols.Add(name, caption, width, visible)
                    Next
                End If
                If _dataSource IsNot Nothing Then
                    DataSource = _dataSource
                End If
            End Set
        End Property

        ''' <summary>Kept as given; styles are set through Styles.</summary>
        Public Property StyleInfo() As String
            Get
                Return _styleInfo
            End Get
            Set(ByVal value As String)
                _styleInfo = value
            End Set
        End Property

        Public Property AllowEditing() As Boolean
            Get
                Return _allowEditing
            End Get
            Set(ByVal value As Boolean)
                _allowEditing = value
            End Set
        End Property

        ''' <summary>Columns lets the user drag columns to new places; None does not.</summary>
        Public Property AllowDragging() As AllowDraggingEnum
            Get
                Return _allowDragging
            End Get
            Set(ByVal value As AllowDraggingEnum)
                _allowDragging = value
                _view.AllowUserToOrderColumns = (value <> AllowDraggingEnum.None)
            End Set
        End Property

        ''' <summary>True: binding adds the data columns that ColumnInfo does not list.</summary>
        Public Property AutoGenerateColumns() As Boolean
            Get
                Return _autoGenerateColumns
            End Get
            Set(ByVal value As Boolean)
                _autoGenerateColumns = value
            End Set
        End Property

        ''' <summary>Row selects whole rows, one at a time; Default selects cells and rows.</summary>
        Public Property SelectionMode() As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(ByVal value As SelectionModeEnum)
                _selectionMode = value
                If value = SelectionModeEnum.Row Then
                    _view.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    _view.MultiSelect = False
                Else
                    _view.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                    _view.MultiSelect = True
                End If
            End Set
        End Property

        ''' <summary>Kept as given; the DataGridView scrolls its own way.</summary>
        Public Property ScrollOptions() As ScrollFlags
            Get
                Return _scrollOptions
            End Get
            Set(ByVal value As ScrollFlags)
                _scrollOptions = value
            End Set
        End Property

        Public Property ScrollBars() As ScrollBars
            Get
                Return _view.ScrollBars
            End Get
            Set(ByVal value As ScrollBars)
                _view.ScrollBars = value
            End Set
        End Property

        ''' <summary>False stops painting until set back to True.</summary>
        Public Property Redraw() As Boolean
            Get
                Return _redraw
            End Get
            Set(ByVal value As Boolean)
                _redraw = value
                If value Then
                    _view.Invalidate()
                End If
            End Set
        End Property

#End Region

#Region "Cells"

        ''' <summary>Cell value; row 0 gives the column caption, column 0 the row header.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Dim c As Column = _cols(col)
                If row = 0 Then
                    Return c.Caption
                End If
                Dim vr As DataGridViewRow = _view.Rows(row - 1)
                If c.ViewColumn Is Nothing Then
                    Return vr.HeaderCell.Value
                End If
                Return ReadCell(vr, c.ViewColumn)
            End Get
            Set(ByVal value As Object)
                Dim c As Column = _cols(col)
                If row = 0 Then
                    c.Caption = CStr(value)
                    Return
                End If
                Dim vr As DataGridViewRow = _view.Rows(row - 1)
                If c.ViewColumn Is Nothing Then
                    vr.HeaderCell.Value = value
                    Return
                End If
                WriteCell(vr, c.ViewColumn, value)
            End Set
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal colName As String) As Object
            Get
                Return Item(row, _cols(colName).Index)
            End Get
            Set(ByVal value As Object)
                Item(row, _cols(colName).Index) = value
            End Set
        End Property

#End Region

#Region "Cursor and selection"

        ''' <summary>Cursor row, -1 when there is none.</summary>
        Public Property Row() As Integer
            Get
                Dim y As Integer = _view.CurrentCellAddress.Y
                If y < 0 Then
                    Return -1
                End If
                Return y + 1
            End Get
            Set(ByVal value As Integer)
                MoveCursor(value, Col)
            End Set
        End Property

        ''' <summary>Cursor column, -1 when there is none.</summary>
        Public Property Col() As Integer
            Get
                Dim x As Integer = _view.CurrentCellAddress.X
                If x < 0 Then
                    Return -1
                End If
                Return _cols.IndexOfView(x)
            End Get
            Set(ByVal value As Integer)
                If Row > 0 Then
                    MoveCursor(Row, value)
                End If
            End Set
        End Property

        ''' <summary>The row at the far end of the selection (equal to Row unless Select set a range).</summary>
        Public ReadOnly Property RowSel() As Integer
            Get
                Return _rowSel
            End Get
        End Property

        Public ReadOnly Property CursorCell() As CellRange
            Get
                Dim r As New CellRange()
                r.r1 = Row
                r.c1 = Col
                r.r2 = r.r1
                r.c2 = r.c1
                Return r
            End Get
        End Property

        ''' <summary>The selected block, from the cursor to (RowSel, ColSel), top-left first.</summary>
        Public ReadOnly Property Selection() As CellRange
            Get
                Dim r As New CellRange()
                r.r1 = Math.Min(Row, _rowSel)
                r.r2 = Math.Max(Row, _rowSel)
                r.c1 = Math.Min(Col, _colSel)
                r.c2 = Math.Max(Col, _colSel)
                Return r
            End Get
        End Property

        ''' <summary>Puts the cursor on (row, col) and selects up to (rowSel, colSel); row -1 clears both.</summary>
        Public Overloads Sub [Select](ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer)
            SelectRange(row, col, rowSel, colSel, True)
        End Sub

        Public Overloads Sub [Select](ByVal rg As CellRange, ByVal show As Boolean)
            SelectRange(rg.r1, rg.c1, rg.r2, rg.c2, show)
        End Sub

        Private Sub SelectRange(ByVal row As Integer, ByVal col As Integer, ByVal rowSel As Integer, ByVal colSel As Integer, ByVal show As Boolean)
            Dim top As Integer = _view.FirstDisplayedScrollingRowIndex
            _inSelect = True
            Try
                MoveCursor(row, col)
                _view.ClearSelection()
                If Me.Row > 0 Then
                    Dim wholeRows As Boolean = _view.SelectionMode = DataGridViewSelectionMode.FullRowSelect _
                        OrElse (Math.Min(col, colSel) <= 1 AndAlso Math.Max(col, colSel) >= _cols.Count - 1)
                    For r As Integer = Math.Min(row, rowSel) To Math.Max(row, rowSel)
                        If wholeRows Then
                            _view.Rows(r - 1).Selected = True
                        Else
                            For c As Integer = Math.Max(Math.Min(col, colSel), 1) To Math.Max(col, colSel)
                                _view.Rows(r - 1).Cells(_cols(c).ViewColumn.Index).Selected = True
                            Next
                        End If
                    Next
                    _rowSel = rowSel
                    _colSel = colSel
                Else
                    _rowSel = -1
                    _colSel = -1
                End If
                If Not show AndAlso top >= 0 AndAlso top < _view.Rows.Count Then
                    _view.FirstDisplayedScrollingRowIndex = top
                End If
            Finally
                _inSelect = False
            End Try
            OnAfterSelChange(New RangeEventArgs())
        End Sub

        ''' <summary>Sets the DataGridView's current cell; a row outside the data rows clears it.</summary>
        Private Sub MoveCursor(ByVal row As Integer, ByVal col As Integer)
            If row < 1 OrElse row > _view.Rows.Count Then
                _view.CurrentCell = Nothing
                Return
            End If
            Dim vc As Integer = -1
            If col >= 1 AndAlso col < _cols.Count AndAlso _cols(col).Visible Then
                vc = _cols(col).ViewColumn.Index
            ElseIf _view.CurrentCellAddress.X >= 0 Then
                vc = _view.CurrentCellAddress.X
            Else
                For i As Integer = 1 To _cols.Count - 1
                    If _cols(i).Visible Then
                        vc = _cols(i).ViewColumn.Index
                        Exit For
                    End If
                Next
            End If
            If vc >= 0 Then
                _view.CurrentCell = _view.Rows(row - 1).Cells(vc)
                _view.RestoreCancelledMove()
            End If
        End Sub

        ''' <summary>Grid row under a point of the control: 0 on the header, -1 below the rows.</summary>
        Public Function HitTest(ByVal x As Integer, ByVal y As Integer) As HitTestInfo
            Dim h As DataGridView.HitTestInfo = _view.HitTest(x, y)
            Select Case h.Type
                Case DataGridViewHitTestType.ColumnHeader, DataGridViewHitTestType.TopLeftHeader
                    Return New HitTestInfo(0)
                Case DataGridViewHitTestType.Cell, DataGridViewHitTestType.RowHeader
                    Return New HitTestInfo(h.RowIndex + 1)
            End Select
            Return New HitTestInfo(-1)
        End Function

        ''' <summary>Bounds of a cell in client coordinates; empty when it is hidden or scrolled away.</summary>
        Public Function GetCellRect(ByVal row As Integer, ByVal col As Integer, ByVal show As Boolean) As Rectangle
            If row < 0 OrElse row >= _rows.Count OrElse col < 0 OrElse col >= _cols.Count Then
                Return Rectangle.Empty
            End If
            Dim vr As Integer = row - 1
            Dim vc As Integer = -1
            If _cols(col).ViewColumn IsNot Nothing Then
                vc = _cols(col).ViewColumn.Index
            End If
            Dim rc As Rectangle = _view.GetCellDisplayRectangle(vc, vr, False)
            If show AndAlso rc.IsEmpty AndAlso vr >= 0 Then
                _view.FirstDisplayedScrollingRowIndex = vr
                rc = _view.GetCellDisplayRectangle(vc, vr, False)
            End If
            Return rc
        End Function

#End Region

#Region "Initialization"

        Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

#End Region

#Region "Overridable notifications"

        ''' <summary>Before a header click sorts column e.Col; e.Cancel stops the sort.</summary>
        Protected Overridable Sub OnBeforeSort(ByVal e As SortColEventArgs)
        End Sub

        Protected Overridable Sub OnAfterSort(ByVal e As SortColEventArgs)
        End Sub

        ''' <summary>After the selection changed (user, Select, Rows(i).Selected).</summary>
        Protected Overridable Sub OnAfterSelChange(ByVal e As RangeEventArgs)
        End Sub

        ''' <summary>Before a cell editor opens on (e.Row, e.Col).</summary>
        Protected Overridable Sub OnBeforeEdit(ByVal e As RowColEventArgs)
        End Sub

        ''' <summary>After an edit of (e.Row, e.Col) ended.</summary>
        Protected Overridable Sub OnAfterEdit(ByVal e As RowColEventArgs)
        End Sub

#End Region

#Region "DataGridView events"

        ''' <summary>Before the cursor moves: raises BeforeRowColChange; False when a handler cancels.</summary>
        Friend Function ViewBeforeMove(ByVal viewCol As Integer, ByVal viewRow As Integer) As Boolean
            Dim cur As Point = _view.CurrentCellAddress
            If _binding OrElse (cur.X = viewCol AndAlso cur.Y = viewRow) Then
                Return True
            End If
            Dim e As New RangeEventArgs()
            RaiseEvent BeforeRowColChange(Me, e)
            Return Not e.Cancel
        End Function

        Friend Overrides Sub ViewCurrentCellChanged()
            If Not _inSelect Then
                _rowSel = Row
                _colSel = Col
            End If
            RaiseEvent RowColChange(Me, EventArgs.Empty)
        End Sub

        Friend Sub ViewSelectionChanged()
            If Not _inSelect AndAlso Not _binding Then
                OnAfterSelChange(New RangeEventArgs())
            End If
        End Sub

        Friend Sub ViewKeyDownEdit(ByVal e As KeyEditEventArgs)
            RaiseEvent KeyDownEdit(Me, e)
        End Sub

        ''' <summary>A click makes good a cancelled move (see FlexGridView) before the grid hears of it.</summary>
        Friend Overrides Sub ViewMouseDown(ByVal e As MouseEventArgs)
            _view.RestoreCancelledMove()
            MyBase.ViewMouseDown(e)
        End Sub

        Friend Sub ViewMouseClick(ByVal e As MouseEventArgs)
            OnMouseClick(e)
        End Sub

        Friend Sub ViewMouseDoubleClick(ByVal e As MouseEventArgs)
            OnMouseDoubleClick(e)
        End Sub

        Friend ReadOnly Property PaintEnabled() As Boolean
            Get
                Return _redraw
            End Get
        End Property

        Private Sub View_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
                Return
            End If
            ' Grid row r = view row r - 1: odd grid rows (even view rows) take the Alternate style.
            If e.RowIndex Mod 2 = 0 AndAlso Not _styles.Alternate.BackColor.IsEmpty Then
                e.CellStyle.BackColor = _styles.Alternate.BackColor
            End If
            If e.RowIndex Mod 2 = 0 AndAlso Not _styles.Alternate.ForeColor.IsEmpty Then
                e.CellStyle.ForeColor = _styles.Alternate.ForeColor
            End If
            If _view.CurrentCellAddress = New Point(e.ColumnIndex, e.RowIndex) Then
                If Not _styles.Focus.BackColor.IsEmpty Then
                    e.CellStyle.SelectionBackColor = _styles.Focus.BackColor
                End If
                If Not _styles.Focus.ForeColor.IsEmpty Then
                    e.CellStyle.SelectionForeColor = _styles.Focus.ForeColor
                End If
            End If
            Dim c As Integer = _cols.IndexOfView(e.ColumnIndex)
            If c > 0 AndAlso _cols(c).Format <> "" AndAlso e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) Then
                e.Value = FormatValue(e.Value, _cols(c).Format)
                e.FormattingApplied = True
            End If
        End Sub

        Private Shared Function FormatValue(ByVal value As Object, ByVal format As String) As String
            If TypeOf value Is String Then
                Dim s As String = CStr(value)
                Dim places As Integer = 0
                For Each ch As Char In format
                    If ch = "#"c OrElse ch = "0"c Then
                        places += 1
                    End If
                Next
                For Each ch As Char In s
                    If Not Char.IsDigit(ch) Then
                        Return s
                    End If
                Next
                If s.Length <> places Then
                    Return s
                End If
                Dim sb As New System.Text.StringBuilder()
                Dim k As Integer = 0
                For Each ch As Char In format
                    If ch = "#"c OrElse ch = "0"c Then
                        sb.Append(s(k))
                        k += 1
                    Else
                        sb.Append(ch)
                    End If
                Next
                Return sb.ToString()
            End If
            If TypeOf value Is IFormattable Then
                Return DirectCast(value, IFormattable).ToString(format, Nothing)
            End If
            Return value.ToString()
        End Function

        Private Sub View_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
            Dim c As Integer = _cols.IndexOfView(e.ColumnIndex)
            If Not _allowEditing OrElse c < 1 OrElse Not _cols(c).AllowEditing Then
                e.Cancel = True
                Return
            End If
            OnBeforeEdit(New RowColEventArgs(e.RowIndex + 1, c))
        End Sub

        ''' <summary>A click on a check box cell: BeforeEdit, the tick turned over, AfterEdit; nothing where editing is off.</summary>
        Friend Sub ViewToggleCheck(ByVal viewRow As Integer, ByVal viewCol As Integer)
            Dim c As Integer = _cols.IndexOfView(viewCol)
            If Not _allowEditing OrElse Not _cols(c).AllowEditing Then
                Return
            End If
            Dim v As Object = Item(viewRow + 1, c)
            OnBeforeEdit(New RowColEventArgs(viewRow + 1, c))
            Item(viewRow + 1, c) = Not (TypeOf v Is Boolean AndAlso CBool(v))
            OnAfterEdit(New RowColEventArgs(viewRow + 1, c))
        End Sub

        Private Sub View_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            OnAfterEdit(New RowColEventArgs(e.RowIndex + 1, _cols.IndexOfView(e.ColumnIndex)))
        End Sub

        ''' <summary>A header click sorts the column, ascending first, between OnBeforeSort and OnAfterSort.</summary>
        Private Sub View_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse e.ColumnIndex < 0 Then
                Return
            End If
            Dim vc As DataGridViewColumn = _view.Columns(e.ColumnIndex)
            If _view.DataSource IsNot Nothing AndAlso vc.DataPropertyName = "" Then
                Return
            End If
            Dim args As New SortColEventArgs(_cols.IndexOfView(e.ColumnIndex))
            OnBeforeSort(args)
            If args.Cancel Then
                Return
            End If
            Dim dir As ListSortDirection = ListSortDirection.Ascending
            If _view.SortedColumn Is vc AndAlso _view.SortOrder = SortOrder.Ascending Then
                dir = ListSortDirection.Descending
            End If
            _view.Sort(vc, dir)
            OnAfterSort(args)
        End Sub

        Private Sub View_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
            If Not _styles.Editor.BackColor.IsEmpty Then
                e.CellStyle.BackColor = _styles.Editor.BackColor
                e.Control.BackColor = _styles.Editor.BackColor
            End If
            If Not _hookedEditors.Contains(e.Control) Then
                _hookedEditors.Add(e.Control)
                AddHandler e.Control.KeyDown, AddressOf Editor_KeyDown
            End If
        End Sub

        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If Not _view.IsCurrentCellInEditMode Then
                Return
            End If
            Dim ke As New KeyEditEventArgs(e.KeyData)
            RaiseEvent KeyDownEdit(Me, ke)
            e.Handled = ke.Handled
        End Sub

        ''' <summary>Puts the Styles colors on the DataGridView (Normal and Highlight; the others per cell).</summary>
        Friend Sub ApplyStyles()
            With _view.DefaultCellStyle
                If Not _styles.Normal.BackColor.IsEmpty Then .BackColor = _styles.Normal.BackColor
                If Not _styles.Normal.ForeColor.IsEmpty Then .ForeColor = _styles.Normal.ForeColor
                If Not _styles.Highlight.BackColor.IsEmpty Then .SelectionBackColor = _styles.Highlight.BackColor
                If Not _styles.Highlight.ForeColor.IsEmpty Then .SelectionForeColor = _styles.Highlight.ForeColor
            End With
            _view.Invalidate()
        End Sub

#End Region

#Region "Control"

        ''' <summary>Controls hosted over cells are kept in front of the DataGridView.</summary>
        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control IsNot _view Then
                e.Control.BringToFront()
            End If
        End Sub

#End Region

    End Class

    Public Class C1FlexGrid
        Inherits C1FlexGridBase
    End Class

    ''' <summary>The DataGridView inside the grid: hands moves, keys, mouse and painting to its owner.</summary>
    Friend Class FlexGridView
        Inherits HostedGridView

        Private _owner As C1FlexGridBase
        Private _cancelledMove As Boolean

        Friend Sub New(ByVal owner As C1FlexGridBase)
            RowHeadersWidth = 20
            SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ' Set last: the owner hears of nothing while the view is being made.
            _owner = owner
            Attach(owner)
        End Sub

        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, _
                ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            _cancelledMove = False
            If _owner IsNot Nothing AndAlso Not _owner.ViewBeforeMove(columnIndex, rowIndex) Then
                _cancelledMove = True
                Return False
            End If
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            MyBase.OnSelectionChanged(e)
            If _owner IsNot Nothing AndAlso Not _cancelledMove Then
                _owner.ViewSelectionChanged()
            End If
        End Sub

        ''' <summary>
        ''' A cancelled move makes the DataGridView drop its selection: once the move is over, the cursor's
        ''' row or cell is selected again.
        ''' </summary>
        Friend Sub RestoreCancelledMove()
            If Not _cancelledMove Then
                Return
            End If
            If CurrentCell IsNot Nothing Then
                If SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                    CurrentRow.Selected = True
                Else
                    CurrentCell.Selected = True
                End If
            End If
            _cancelledMove = False
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            RestoreCancelledMove()
        End Sub

        ''' <summary>Enter, Tab and Escape in a cell editor reach the grid here, not as editor KeyDown.</summary>
        Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
            Dim k As Keys = keyData And Keys.KeyCode
            If IsCurrentCellInEditMode AndAlso (k = Keys.Enter OrElse k = Keys.Tab OrElse k = Keys.Escape) Then
                Dim e As New KeyEditEventArgs(keyData)
                _owner.ViewKeyDownEdit(e)
                If e.Handled Then
                    Return True
                End If
            End If
            Dim done As Boolean = MyBase.ProcessDialogKey(keyData)
            RestoreCancelledMove()
            Return done
        End Function

        ''' <summary>A left click on a check box cell ticks or unticks it at once, as FlexGrid does.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Dim h As HitTestInfo = HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left AndAlso h.Type = DataGridViewHitTestType.Cell AndAlso _
                    TypeOf Columns(h.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                _owner.ViewToggleCheck(h.RowIndex, h.ColumnIndex)
                _owner.ViewMouseDown(e)
                Return
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            _owner.ViewMouseClick(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            _owner.ViewMouseDoubleClick(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If _owner.PaintEnabled Then
                MyBase.OnPaint(e)
            End If
        End Sub

    End Class

End Namespace

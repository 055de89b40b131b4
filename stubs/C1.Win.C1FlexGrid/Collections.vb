' Stand-in for ComponentOne FlexGrid (C1.Win.C1FlexGrid): rows, columns and cell styles of the grid
' (RowCollection, Row, ColumnCollection, Column, CellStyleCollection, CellStyle). Indices are the grid's:
' row 0 is the header row and column 0 the row-header column; data row r is DataGridView row r - 1.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Class RowCollection

        Private _grid As C1FlexGridBase
        Private _header As Row

        Friend Sub New(ByVal grid As C1FlexGridBase)
            _grid = grid
            _header = New Row(grid, Nothing)
        End Sub

        ''' <summary>Header row included. Setting it adds or removes rows of an unbound grid.</summary>
        Public Property Count() As Integer
            Get
                Return _grid.View.Rows.Count + 1
            End Get
            Set(ByVal value As Integer)
                Dim n As Integer = Math.Max(value - 1, 0)
                Dim rows As DataGridViewRowCollection = _grid.View.Rows
                While rows.Count > n
                    rows.RemoveAt(rows.Count - 1)
                End While
                If rows.Count < n Then
                    rows.Add(n - rows.Count)
                End If
            End Set
        End Property

        ''' <summary>Row height in pixels.</summary>
        Public Property DefaultSize() As Integer
            Get
                Return _grid.View.RowTemplate.Height
            End Get
            Set(ByVal value As Integer)
                _grid.View.SetRowHeight(value)
            End Set
        End Property

        ''' <summary>The selected data rows, top to bottom.</summary>
        Public ReadOnly Property Selected() As List(Of Row)
            Get
                Dim list As New List(Of Row)
                For Each r As DataGridViewRow In _grid.View.Rows
                    If r.Selected Then
                        list.Add(New Row(_grid, r))
                    End If
                Next
                Return list
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                If index = 0 Then
                    Return _header
                End If
                Return New Row(_grid, _grid.View.Rows(index - 1))
            End Get
        End Property

    End Class

    Public Class Row

        Private _grid As C1FlexGridBase
        Private _row As DataGridViewRow  ' Nothing for the header row

        Friend Sub New(ByVal grid As C1FlexGridBase, ByVal row As DataGridViewRow)
            _grid = grid
            _row = row
        End Sub

        ''' <summary>Grid index of the row, -1 once it has left the grid (rebinding, removal).</summary>
        Public ReadOnly Property Index() As Integer
            Get
                If _row Is Nothing Then
                    Return 0
                End If
                Dim i As Integer = _grid.View.Rows.IndexOf(_row)
                If i < 0 Then
                    Return -1
                End If
                Return i + 1
            End Get
        End Property

        Public Property Selected() As Boolean
            Get
                Return _row IsNot Nothing AndAlso _row.Selected
            End Get
            Set(ByVal value As Boolean)
                If _row IsNot Nothing Then
                    _row.Selected = value
                End If
            End Set
        End Property

        ''' <summary>The DataRowView shown by a bound row, Nothing otherwise.</summary>
        Public ReadOnly Property DataSource() As Object
            Get
                If _row Is Nothing Then
                    Return Nothing
                End If
                Return _row.DataBoundItem
            End Get
        End Property

        ''' <summary>The cell of this row in the named column; on the header row, the column's caption.</summary>
        Default Public Property Item(ByVal colName As String) As Object
            Get
                Return _grid.Item(Index, colName)
            End Get
            Set(ByVal value As Object)
                _grid.Item(Index, colName) = value
            End Set
        End Property

    End Class

    Public Class ColumnCollection
        Implements IEnumerable

        Private _grid As C1FlexGridBase
        Private _list As New List(Of Column)

        Friend Sub New(ByVal grid As C1FlexGridBase)
            _grid = grid
            ' Column 0 is the fixed row-header column.
            _list.Add(New Column(Me, Nothing))
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return _list(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Column
            Get
                Dim i As Integer = IndexOf(name)
                If i < 0 Then
                    Throw New ArgumentException("Column '" & name & "' not found.")
                End If
                Return _list(i)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function

        Friend ReadOnly Property Grid() As C1FlexGridBase
            Get
                Return _grid
            End Get
        End Property

        ''' <summary>Index of the column with that Name (ignoring case), or -1.</summary>
        Friend Function IndexOf(ByVal name As String) As Integer
            For i As Integer = 0 To _list.Count - 1
                If String.Equals(_list(i).Name, name, StringComparison.OrdinalIgnoreCase) Then
                    Return i
                End If
            Next
            Return -1
        End Function

        Friend Function IndexOf(ByVal col As Column) As Integer
            Return _list.IndexOf(col)
        End Function

        ''' <summary>Grid index of the column shown by a DataGridView column, or -1.</summary>
        Friend Function IndexOfView(ByVal viewColumnIndex As Integer) As Integer
            For i As Integer = 1 To _list.Count - 1
                If _list(i).ViewColumn.Index = viewColumnIndex Then
                    Return i
                End If
            Next
            Return -1
        End Function

        Friend Function Add(ByVal name As String, ByVal caption As String, ByVal width As Integer, ByVal visible As Boolean) As Column
            Dim vc As New DataGridViewTextBoxColumn()
            vc.Name = name
            vc.HeaderText = caption
            vc.SortMode = DataGridViewColumnSortMode.Programmatic
            If width >= 0 Then
                vc.Width = Math.Max(width, vc.MinimumWidth)
            End If
            vc.Visible = visible
            _grid.View.Columns.Add(vc)
            Dim c As New Column(Me, vc)
            c.Name = name
            _list.Add(c)
            SyncDisplayOrder()
            Return c
        End Function

        ''' <summary>Shows the column's cells as check boxes, as FlexGrid shows a Boolean data column.</summary>
        Friend Sub UseCheckBoxes(ByVal col As Column)
            Dim old As DataGridViewColumn = col.ViewColumn
            If TypeOf old Is DataGridViewCheckBoxColumn Then
                Return
            End If
            Dim vc As New DataGridViewCheckBoxColumn()
            vc.Name = old.Name
            vc.HeaderText = old.HeaderText
            vc.SortMode = old.SortMode
            vc.Width = old.Width
            vc.Visible = old.Visible
            Dim at As Integer = old.Index
            _grid.View.Columns.Remove(old)
            _grid.View.Columns.Insert(at, vc)
            col.ViewColumn = vc
            SyncDisplayOrder()
        End Sub

        Friend Sub Remove(ByVal col As Column)
            _grid.View.Columns.Remove(col.ViewColumn)
            _list.Remove(col)
            col.Detach()
        End Sub

        ''' <summary>Moves a column to index 1 .. Count - 1; any other index leaves the columns as they were.</summary>
        Friend Sub MoveColumn(ByVal col As Column, ByVal index As Integer)
            If index < 1 OrElse index >= _list.Count Then
                Throw New ArgumentOutOfRangeException("index")
            End If
            _list.Remove(col)
            _list.Insert(index, col)
            SyncDisplayOrder()
        End Sub

        ''' <summary>
        ''' Shows the DataGridView columns in the order of this collection. Mono's DataGridView renumbers
        ''' DisplayIndex by sorting on it, with ties in no set order, so each column in turn is sent to the
        ''' end with a DisplayIndex no column holds (Columns.Count).
        ''' </summary>
        Private Sub SyncDisplayOrder()
            For Each c As Column In _list
                If c.ViewColumn IsNot Nothing Then
                    c.ViewColumn.DisplayIndex = _grid.View.Columns.Count
                End If
            Next
        End Sub

    End Class

    Public Class Column

        Private _cols As ColumnCollection
        Private _view As DataGridViewColumn  ' Nothing for the fixed column 0
        Private _name As String = ""
        Private _format As String = ""
        Private _allowEditing As Boolean = True

        ''' <summary>True for a column the grid added for a data column that ColumnInfo did not list.</summary>
        Friend Generated As Boolean

        Friend Sub New(ByVal cols As ColumnCollection, ByVal view As DataGridViewColumn)
            _cols = cols
            _view = view
        End Sub

        Friend Property ViewColumn() As DataGridViewColumn
            Get
                Return _view
            End Get
            Set(ByVal value As DataGridViewColumn)
                _view = value
            End Set
        End Property

        Friend Sub Detach()
            _cols = Nothing
        End Sub

        ''' <summary>Grid index of the column, -1 once it has been removed.</summary>
        Public ReadOnly Property Index() As Integer
            Get
                If _cols Is Nothing Then
                    Return -1
                End If
                Return _cols.IndexOf(Me)
            End Get
        End Property

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = If(value, "")
                If _view IsNot Nothing Then
                    _view.Name = _name
                End If
            End Set
        End Property

        ''' <summary>Header text (row 0).</summary>
        Public Property Caption() As String
            Get
                If _view Is Nothing Then
                    Return ""
                End If
                Return _view.HeaderText
            End Get
            Set(ByVal value As String)
                If _view IsNot Nothing Then
                    _view.HeaderText = value
                End If
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                If _view Is Nothing Then
                    Return _cols.Grid.View.RowHeadersVisible
                End If
                Return _view.Visible
            End Get
            Set(ByVal value As Boolean)
                If _view Is Nothing Then
                    _cols.Grid.View.RowHeadersVisible = value
                Else
                    _view.Visible = value
                End If
            End Set
        End Property

        ''' <summary>Whether the cells may be edited (the grid's AllowEditing must allow it too).</summary>
        Public Property AllowEditing() As Boolean
            Get
                Return _view IsNot Nothing AndAlso _allowEditing
            End Get
            Set(ByVal value As Boolean)
                _allowEditing = value
            End Set
        End Property

        ''' <summary>
        ''' Display format of the cells. Numbers are formatted with it ("###-####" shows 1234567 as 123-4567);
        ''' text of digits only, with as many digits as the format has places (# or 0), is laid into the
        ''' format place by place ("0601234" shows as 060-1234). Other values show unformatted.
        ''' </summary>
        Public Property Format() As String
            Get
                Return _format
            End Get
            Set(ByVal value As String)
                _format = If(value, "")
                If _view IsNot Nothing AndAlso _view.DataGridView IsNot Nothing Then
                    _view.DataGridView.InvalidateColumn(_view.Index)
                End If
            End Set
        End Property

        ''' <summary>Moves the column to grid index <paramref name="index"/>.</summary>
        Public Sub Move(ByVal index As Integer)
            _cols.MoveColumn(Me, index)
        End Sub

    End Class

    Public Class CellStyleCollection

        Private _normal As CellStyle
        Private _alternate As CellStyle
        Private _highlight As CellStyle
        Private _focus As CellStyle
        Private _editor As CellStyle

        Friend Sub New(ByVal grid As C1FlexGridBase)
            _normal = New CellStyle(grid, SystemColors.Window, SystemColors.WindowText)
            _alternate = New CellStyle(grid, Color.Empty, Color.Empty)
            _highlight = New CellStyle(grid, SystemColors.Highlight, SystemColors.HighlightText)
            _focus = New CellStyle(grid, Color.Empty, Color.Empty)
            _editor = New CellStyle(grid, Color.Empty, Color.Empty)
        End Sub

        ''' <summary>Cells of even data rows (2, 4, ...).</summary>
        Public ReadOnly Property Normal() As CellStyle
            Get
                Return _normal
            End Get
        End Property

        ''' <summary>Cells of odd data rows (1, 3, ...); empty colors fall back to Normal.</summary>
        Public ReadOnly Property Alternate() As CellStyle
            Get
                Return _alternate
            End Get
        End Property

        ''' <summary>Selected cells.</summary>
        Public ReadOnly Property Highlight() As CellStyle
            Get
                Return _highlight
            End Get
        End Property

        ''' <summary>The cursor cell (Row, Col); empty colors fall back to Highlight.</summary>
        Public ReadOnly Property Focus() As CellStyle
            Get
                Return _focus
            End Get
        End Property

        ''' <summary>The cell editor.</summary>
        Public ReadOnly Property Editor() As CellStyle
            Get
                Return _editor
            End Get
        End Property

    End Class

    Public Class CellStyle

        Private _grid As C1FlexGridBase
        Private _backColor As Color
        Private _foreColor As Color

        Friend Sub New(ByVal grid As C1FlexGridBase, ByVal backColor As Color, ByVal foreColor As Color)
            _grid = grid
            _backColor = backColor
            _foreColor = foreColor
        End Sub

        Public Property BackColor() As Color
            Get
                Return _backColor
            End Get
            Set(ByVal value As Color)
                _backColor = value
                _grid.ApplyStyles()
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return _foreColor
            End Get
            Set(ByVal value As Color)
                _foreColor = value
                _grid.ApplyStyles()
            End Set
        End Property

    End Class

End Namespace

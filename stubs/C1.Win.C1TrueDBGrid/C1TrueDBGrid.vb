' Stand-in for ComponentOne True DBGrid (C1.Win.C1TrueDBGrid: C1TrueDBGrid, C1DataColumn, ValueItems,
' Split, SelectedRowCollection, RowColChangeEventArgs, PresentationEnum), built on a WinForms DataGridView
' that fills the control. Only the members the project calls. The view and cell plumbing it shares with the
' FlexGrid stand-in is in stubs/Common/GridHost.vb.
'
' Rows and columns count from 0 (no fixed row or column). Binding a DataTable or DataView makes one column
' per data column. A column whose ValueItems.Presentation is CheckBox shows a check box, ticked when the
' value reads "True"; it is not edited by typing, its value is set through Text or Item.
' Data rows start CaptionHeight pixels from the top of the control and are RowHeight + 1 pixels apart
' (the row plus its grid line).
Imports System.Collections.Generic
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports Stubs.Common

Namespace C1.Win.C1TrueDBGrid

    Public Enum PresentationEnum
        Normal = 0
        CheckBox = 1
    End Enum

    Public Class RowColChangeEventArgs
        Inherits EventArgs
    End Class

    Public Class ValueItems

        Private _col As C1DataColumn
        Private _presentation As PresentationEnum = PresentationEnum.Normal

        Friend Sub New(ByVal col As C1DataColumn)
            _col = col
        End Sub

        Public Property Presentation() As PresentationEnum
            Get
                Return _presentation
            End Get
            Set(ByVal value As PresentationEnum)
                _presentation = value
                _col.ViewColumn.ReadOnly = (value = PresentationEnum.CheckBox)
                If _col.ViewColumn.DataGridView IsNot Nothing Then
                    _col.ViewColumn.DataGridView.InvalidateColumn(_col.ViewColumn.Index)
                End If
            End Set
        End Property

    End Class

    Public Class C1DataColumn

        Private _grid As C1TrueDBGrid
        Private _view As DataGridViewColumn
        Private _valueItems As ValueItems

        Friend Sub New(ByVal grid As C1TrueDBGrid, ByVal view As DataGridViewColumn)
            _grid = grid
            _view = view
            _valueItems = New ValueItems(Me)
        End Sub

        Friend ReadOnly Property ViewColumn() As DataGridViewColumn
            Get
                Return _view
            End Get
        End Property

        Public ReadOnly Property ValueItems() As ValueItems
            Get
                Return _valueItems
            End Get
        End Property

        Private ReadOnly Property Editing() As Boolean
            Get
                Dim v As DataGridView = _grid.View
                Return v.IsCurrentCellInEditMode AndAlso v.CurrentCellAddress.X = _view.Index
            End Get
        End Property

        ''' <summary>Value on the current row, the editor's text while the cell is being edited.</summary>
        Public ReadOnly Property Value() As Object
            Get
                If _grid.Row < 0 Then
                    Return Nothing
                End If
                If Editing Then
                    Return _grid.View.EditingControl.Text
                End If
                Return CellValue(_grid.Row)
            End Get
        End Property

        ''' <summary>Text on the current row; setting it writes the cell (or the open editor).</summary>
        Public Property Text() As String
            Get
                Dim v As Object = Value
                If v Is Nothing OrElse IsDBNull(v) Then
                    Return ""
                End If
                Return v.ToString()
            End Get
            Set(ByVal value As String)
                If _grid.Row < 0 Then
                    Return
                End If
                If Editing Then
                    _grid.View.EditingControl.Text = value
                Else
                    _grid.Item(_grid.Row, _grid.Columns.IndexOf(Me)) = value
                End If
            End Set
        End Property

        ''' <summary>Stored value of the column on a row.</summary>
        Public Function CellValue(ByVal row As Integer) As Object
            Return _grid.Item(row, _grid.Columns.IndexOf(Me))
        End Function

    End Class

    Public Class C1DataColumnCollection

        Private _list As New List(Of C1DataColumn)

        Default Public ReadOnly Property Item(ByVal index As Integer) As C1DataColumn
            Get
                Return _list(index)
            End Get
        End Property

        Friend ReadOnly Property Count() As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Friend Function IndexOf(ByVal col As C1DataColumn) As Integer
            Return _list.IndexOf(col)
        End Function

        Friend Function FromView(ByVal viewColumnIndex As Integer) As C1DataColumn
            For Each c As C1DataColumn In _list
                If c.ViewColumn.Index = viewColumnIndex Then
                    Return c
                End If
            Next
            Return Nothing
        End Function

        Friend Sub Add(ByVal col As C1DataColumn)
            _list.Add(col)
        End Sub

        Friend Sub Clear()
            _list.Clear()
        End Sub

    End Class

    Public Class SplitRows

        Private _grid As C1TrueDBGrid

        Friend Sub New(ByVal grid As C1TrueDBGrid)
            _grid = grid
        End Sub

        ''' <summary>Number of data rows.</summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return _grid.View.Rows.Count
            End Get
        End Property

    End Class

    Public Class Split

        Private _rows As SplitRows

        Friend Sub New(ByVal grid As C1TrueDBGrid)
            _rows = New SplitRows(grid)
        End Sub

        Public ReadOnly Property Rows() As SplitRows
            Get
                Return _rows
            End Get
        End Property

    End Class

    ''' <summary>The grid has one split, Splits(0), covering all rows.</summary>
    Public Class SplitCollection

        Private _split As Split

        Friend Sub New(ByVal grid As C1TrueDBGrid)
            _split = New Split(grid)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Split
            Get
                If index <> 0 Then
                    Throw New ArgumentOutOfRangeException("index")
                End If
                Return _split
            End Get
        End Property

    End Class

    ''' <summary>The highlighted rows.</summary>
    Public Class SelectedRowCollection

        Private _grid As C1TrueDBGrid

        Friend Sub New(ByVal grid As C1TrueDBGrid)
            _grid = grid
        End Sub

        Public Sub Clear()
            _grid.View.ClearSelection()
        End Sub

        ''' <summary>Highlights a row; returns its place among the selected rows.</summary>
        Public Function Add(ByVal row As Integer) As Integer
            _grid.View.Rows(row).Selected = True
            Return _grid.View.SelectedRows.Count - 1
        End Function

    End Class

    Public Class C1TrueDBGrid
        Inherits GridHost

        Private _view As TrueDBGridView
        Private _columns As New C1DataColumnCollection()
        Private _splits As SplitCollection
        Private _selectedRows As SelectedRowCollection
        Private _dataSource As Object
        Private _binding As Boolean

        Public Sub New()
            _view = New TrueDBGridView(Me)
            _splits = New SplitCollection(Me)
            _selectedRows = New SelectedRowCollection(Me)
            AddHandler _view.CellPainting, AddressOf View_CellPainting
            ShowView(_view)
        End Sub

        ''' <summary>A DataTable or DataView to show, or Nothing to unbind; the columns are made anew.</summary>
        Public Property DataSource() As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                Rebind(False)
            End Set
        End Property

        ''' <summary>Reads the data source again; holdFields keeps the columns (made anew if there are none).</summary>
        Public Sub Rebind(ByVal holdFields As Boolean)
            Dim dv As DataView = AsDataView(_dataSource)
            _binding = True
            Try
                _view.DataSource = Nothing
                If Not holdFields OrElse _columns.Count = 0 Then
                    _view.Columns.Clear()
                    _columns.Clear()
                    If dv IsNot Nothing Then
                        For Each dc As DataColumn In dv.Table.Columns
                            Dim vc As New DataGridViewTextBoxColumn()
                            vc.Name = dc.ColumnName
                            vc.HeaderText = dc.ColumnName
                            vc.DataPropertyName = dc.ColumnName
                            _view.Columns.Add(vc)
                            _columns.Add(New C1DataColumn(Me, vc))
                        Next
                    End If
                End If
                _view.DataSource = dv
                If _view.Rows.Count > 0 AndAlso _view.CurrentCell Is Nothing AndAlso _view.Columns.Count > 0 Then
                    _view.CurrentCell = _view.Rows(0).Cells(0)
                End If
            Finally
                _binding = False
            End Try
        End Sub

        Public ReadOnly Property Columns() As C1DataColumnCollection
            Get
                Return _columns
            End Get
        End Property

        Public ReadOnly Property Splits() As SplitCollection
            Get
                Return _splits
            End Get
        End Property

        Public ReadOnly Property SelectedRows() As SelectedRowCollection
            Get
                Return _selectedRows
            End Get
        End Property

        ''' <summary>Current row, -1 when there is none.</summary>
        Public ReadOnly Property Row() As Integer
            Get
                Return _view.CurrentCellAddress.Y
            End Get
        End Property

        ''' <summary>Stored cell value; writes go to the bound DataRow.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return ReadCell(_view.Rows(row), _columns(col).ViewColumn)
            End Get
            Set(ByVal value As Object)
                Dim vc As DataGridViewColumn = _columns(col).ViewColumn
                WriteCell(_view.Rows(row), vc, value)
                _view.InvalidateCell(vc.Index, row)
            End Set
        End Property

        ''' <summary>Index of the first visible data row.</summary>
        Public ReadOnly Property FirstRow() As Integer
            Get
                Return Math.Max(0, _view.FirstDisplayedScrollingRowIndex)
            End Get
        End Property

        ''' <summary>Height of the column header band above the first data row.</summary>
        Public Property CaptionHeight() As Integer
            Get
                Return _view.ColumnHeadersHeight
            End Get
            Set(ByVal value As Integer)
                _view.ColumnHeadersHeight = value
            End Set
        End Property

        ''' <summary>Height of a data row without its one-pixel grid line.</summary>
        Public Property RowHeight() As Integer
            Get
                Return _view.RowTemplate.Height - 1
            End Get
            Set(ByVal value As Integer)
                _view.SetRowHeight(value + 1)
            End Set
        End Property

        ''' <summary>After the current row or column changed.</summary>
        Protected Overridable Sub OnRowColChange(ByVal e As RowColChangeEventArgs)
        End Sub

        Friend Overrides Sub ViewCurrentCellChanged()
            If Not _binding Then
                OnRowColChange(New RowColChangeEventArgs())
            End If
        End Sub

        Private Sub View_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
                Return
            End If
            Dim c As C1DataColumn = _columns.FromView(e.ColumnIndex)
            If c Is Nothing OrElse c.ValueItems.Presentation <> PresentationEnum.CheckBox Then
                Return
            End If
            e.PaintBackground(e.CellBounds, True)
            Dim box As New Rectangle(e.CellBounds.X + (e.CellBounds.Width - 13) \ 2, e.CellBounds.Y + (e.CellBounds.Height - 13) \ 2, 13, 13)
            Dim ticked As Boolean = e.Value IsNot Nothing AndAlso Not IsDBNull(e.Value) _
                AndAlso String.Equals(e.Value.ToString(), "True", StringComparison.OrdinalIgnoreCase)
            ControlPaint.DrawCheckBox(e.Graphics, box, If(ticked, ButtonState.Checked, ButtonState.Normal))
            e.Handled = True
        End Sub

    End Class

    ''' <summary>The DataGridView inside the grid, without row headers.</summary>
    Friend Class TrueDBGridView
        Inherits HostedGridView

        Friend Sub New(ByVal owner As C1TrueDBGrid)
            BorderStyle = BorderStyle.None
            RowHeadersVisible = False
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ' Set last: the owner hears of nothing while the view is being made.
            Attach(owner)
        End Sub

    End Class

End Namespace

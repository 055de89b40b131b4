' Stand-in for ComponentOne FlexGrid (C1.Win.C1FlexGrid): the small types around the grid control
' (CellRange, HitTestInfo, event arguments and delegates, enums). The grid itself is in C1FlexGrid.vb.
Imports System.Windows.Forms

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None = 0
        Columns = 1
    End Enum

    Public Enum SelectionModeEnum
        [Default]
        Row
    End Enum

    <Flags()> _
    Public Enum ScrollFlags
        None = 0
        DelayedScroll = 1
        AlwaysVisible = 2
        ShowScrollBars = 4
    End Enum

    ''' <summary>A block of cells, from (r1, c1) to (r2, c2), in grid indices (row 0 and column 0 are fixed).</summary>
    Public Structure CellRange
        Public r1 As Integer
        Public c1 As Integer
        Public r2 As Integer
        Public c2 As Integer
    End Structure

    ''' <summary>What lies under a point: Row 0 is the header row, -1 is no row.</summary>
    Public Structure HitTestInfo
        Private _row As Integer

        Friend Sub New(ByVal row As Integer)
            _row = row
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return _row
            End Get
        End Property
    End Structure

    Public Class RangeEventArgs
        Inherits EventArgs

        Public Property Cancel As Boolean
    End Class

    Public Class SortColEventArgs
        Inherits EventArgs

        Private _col As Integer

        Friend Sub New(ByVal col As Integer)
            _col = col
        End Sub

        Public ReadOnly Property Col() As Integer
            Get
                Return _col
            End Get
        End Property

        Public Property Cancel As Boolean
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs

        Private _row As Integer
        Private _col As Integer

        Friend Sub New(ByVal row As Integer, ByVal col As Integer)
            _row = row
            _col = col
        End Sub

        Public ReadOnly Property Row() As Integer
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Col() As Integer
            Get
                Return _col
            End Get
        End Property
    End Class

    ''' <summary>A key pressed while a cell editor is open.</summary>
    Public Class KeyEditEventArgs
        Inherits KeyEventArgs

        Friend Sub New(ByVal keyData As Keys)
            MyBase.New(keyData)
        End Sub
    End Class

    Public Delegate Sub RangeEventHandler(ByVal sender As Object, ByVal e As RangeEventArgs)
    Public Delegate Sub KeyEditEventHandler(ByVal sender As Object, ByVal e As KeyEditEventArgs)

End Namespace

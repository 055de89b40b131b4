' Keeps a control over one grid cell. The constructor adds the control to the grid's Controls and
' keeps the Row and Column objects rather than indexes, so UpdatePosition reads their current
' indexes and moves the control to follow the cell.
Imports C1.Win.C1FlexGrid

Namespace Controls

Public Class HostedControlClass

    Public _flex As C1FlexGrid
    Public _ctl As Control
    Public _row As Row
    Public _col As Column

    Public Sub New()
    End Sub

    Public Sub New(ByVal flex As C1FlexGrid, ByVal hosted As Control, ByVal row As Integer, ByVal col As Integer)
        _flex = flex
        _ctl = hosted
        _row = flex.Rows(row)
        _col = flex.Cols(col)

        ' add the control to the grid's Controls collection
        _flex.Controls.Add(_ctl)
    End Sub

    Public Function UpdatePosition() As Boolean
        Dim r As Integer = _row.Index
        Dim c As Integer = _col.Index
        If r < 0 OrElse c < 0 Then
            Return False
        End If
        Dim rc As Rectangle = _flex.GetCellRect(r, c, False)
        ' A cell with no size, or one outside the client area, hides the control but still returns
        ' True.
        If rc.Width <= 0 OrElse rc.Height <= 0 OrElse Not rc.IntersectsWith(_flex.ClientRectangle) Then
            _ctl.Visible = False
            Return True
        End If

        _ctl.Bounds = rc
        _ctl.Visible = True
        Return True
    End Function
End Class

End Namespace

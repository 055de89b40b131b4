' Shared stand-in plumbing (no outside product): what the FlexGrid and True DBGrid stand-ins
' (C1.Win.C1FlexGrid, C1.Win.C1TrueDBGrid) have in common. Each grid is a control holding a WinForms
' DataGridView that fills it; the view hands its keys, mouse and cursor moves to the grid, and cells are
' read and written through the bound DataRow when there is one.
Imports System.Data
Imports System.Windows.Forms

Namespace Stubs.Common

    ''' <summary>Base of the grid controls: passes what the view hears on as the grid's own events.</summary>
    Public MustInherit Class GridHost
        Inherits Control

        Private _view As HostedGridView

        ''' <summary>Puts the grid's view in the control; called once the grid has made it.</summary>
        Friend Sub ShowView(ByVal view As HostedGridView)
            _view = view
            Controls.Add(view)
        End Sub

        Friend ReadOnly Property View() As HostedGridView
            Get
                Return _view
            End Get
        End Property

        ''' <summary>After the view's current cell changed.</summary>
        Friend MustOverride Sub ViewCurrentCellChanged()

        Friend Sub ViewKeyDown(ByVal e As KeyEventArgs)
            OnKeyDown(e)
        End Sub

        Friend Overridable Sub ViewMouseDown(ByVal e As MouseEventArgs)
            OnMouseDown(e)
        End Sub

        Friend Sub ViewMouseUp(ByVal e As MouseEventArgs)
            OnMouseUp(e)
        End Sub

        Friend Sub ViewClick(ByVal e As EventArgs)
            OnClick(e)
        End Sub

        Friend Sub ViewDoubleClick(ByVal e As EventArgs)
            OnDoubleClick(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            View.Focus()
        End Sub

        ''' <summary>The DataView of a DataTable or DataView data source, Nothing for anything else.</summary>
        Friend Shared Function AsDataView(ByVal source As Object) As DataView
            Dim dv As DataView = TryCast(source, DataView)
            If TypeOf source Is DataTable Then
                dv = DirectCast(source, DataTable).DefaultView
            End If
            Return dv
        End Function

        ''' <summary>Stored value of a cell: the bound DataRow's field when the column is bound, else the cell's.</summary>
        Friend Shared Function ReadCell(ByVal vr As DataGridViewRow, ByVal vc As DataGridViewColumn) As Object
            Dim drv As DataRowView = TryCast(vr.DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso vc.DataPropertyName <> "" Then
                Return drv(vc.DataPropertyName)
            End If
            Return vr.Cells(vc.Index).Value
        End Function

        ''' <summary>Writes a cell: to the bound DataRow (Nothing as DBNull) when the column is bound, else the cell.</summary>
        Friend Shared Sub WriteCell(ByVal vr As DataGridViewRow, ByVal vc As DataGridViewColumn, ByVal value As Object)
            Dim drv As DataRowView = TryCast(vr.DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso vc.DataPropertyName <> "" Then
                drv.Row(vc.DataPropertyName) = If(value, DBNull.Value)
            Else
                vr.Cells(vc.Index).Value = value
            End If
        End Sub

    End Class

    ''' <summary>The DataGridView inside a grid: hands cursor moves, keys and mouse to its owner.</summary>
    Friend Class HostedGridView
        Inherits DataGridView

        Private _owner As GridHost

        Friend Sub New()
            Dock = DockStyle.Fill
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AutoGenerateColumns = False
            ' Binding works before the grid is placed on a form.
            BindingContext = New BindingContext()
        End Sub

        ''' <summary>Called last by the grid's view: the owner hears of nothing while the view is being made.</summary>
        Protected Sub Attach(ByVal owner As GridHost)
            _owner = owner
        End Sub

        ''' <summary>Row height in pixels, set on the template and on every row.</summary>
        Friend Sub SetRowHeight(ByVal height As Integer)
            RowTemplate.Height = height
            For Each r As DataGridViewRow In Rows
                r.Height = height
            Next
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If _owner IsNot Nothing Then
                _owner.ViewCurrentCellChanged()
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            _owner.ViewKeyDown(e)
            If Not e.Handled Then
                MyBase.OnKeyDown(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _owner.ViewMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _owner.ViewMouseUp(e)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            _owner.ViewClick(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            _owner.ViewDoubleClick(e)
        End Sub

    End Class

End Namespace

' A grid in which column 0, when shown as checkboxes, records which rows are selected. Moving the
' current cell toggles the current row's box, a mouse drag checks every row between the press and
' release rows, and each mouse release rebuilds SelectedRows from the rows whose column 0 reads
' "True". OnMouseDown must record the start row before OnMouseUp uses it. Through IControlEx the
' grid takes focus only when visible and enabled, and Value serves only to clear the data source.
Option Explicit On

#Region "Imports"

Imports C1.Win.C1TrueDBGrid
Imports C1.Util
Imports System.ComponentModel

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

#End Region

Namespace Controls

    <DesignerCategory("code")> _
    Public Class TrueDbGridEx
        Inherits C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Implements IControlEx

#Region "Window コード "

        Public Sub New()
            MyBase.New()

            '            <コンポーネント デザイナー のサポートに必要です>
            InitializeComponent()
            '            <コンポーネント デザイナー のサポートに必要です>
            '            InitializeComponent() 呼び出しの後で初期化処理を追加します。

            Me.Rebind(True)
        End Sub
        'コンポーネントは、コンポーネント デザイナーで必要です。
        Private components As System.ComponentModel.IContainer

        'Windows フォー コントロール デザイナーで必要です。
        'Windows フォー コントロール デザイナーを使用して変更できます。  
        'コード エディターを使って変更しないでください。
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub
        'コントロールは、元の状態に戻ります。
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region "フィールド"

        Private m_Group As GroupKey = GroupKey.None

#End Region

#Region " IControlEx の実装 "

        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return (Me.Name)
            End Get
        End Property


        ''' <summary>
        ''' The getter always returns Nothing. Setting Nothing or an empty string unbinds DataSource.
        ''' </summary>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return Nothing
            End Get
            Set(ByVal Value As Object)
                If Value Is Nothing OrElse Value.Equals(String.Empty) Then
                    Me.DataSource = Nothing
                End If
            End Set
        End Property

        Public Property [Group]() As GroupKey Implements IControlEx.Group
            Get
                Return (m_Group)
            End Get

            Set(ByVal Value As GroupKey)
                m_Group = Value
            End Set
        End Property

        Private m_GuideText As String
        Public Property GuideText() As String Implements IControlEx.GuideText
            Get
                Return (m_GuideText)
            End Get

            Set(ByVal Value As String)
                m_GuideText = Value
            End Set
        End Property
        ''' <summary>
        ''' Focus is requested only when CanGotFocus allows it; the result tells whether it was
        ''' requested, not whether the grid actually got focus.
        ''' </summary>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            If CanGotFocus Then
                Focus()
                Return (True)
            Else
                Return (False)
            End If
        End Function
        Public ReadOnly Property CanGotFocus() As Boolean Implements IControlEx.CanGotFocus
            Get
                If Me.Visible And Me.Enabled Then
                    Return (True)
                End If
                Return (False)
            End Get
        End Property

        ''' <summary>
        ''' F2 is marked handled before the base handler receives the event.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
            If e.KeyCode = Keys.F2 Then
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' Row indexes under the pointer at press and release, as computed by HitTestRow.
        ''' </summary>
        Private m_StartIndex As Integer = 0
        Private m_EndIndex As Integer = 0

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseDown(e)
            m_StartIndex = Me.HitTestRow(e.X, e.Y)
        End Sub
        ''' <summary>
        ''' After the base processing, the checkbox in column 0 of the new current row is inverted:
        ''' "True" becomes False, and anything else, including an empty or DBNull cell, becomes
        ''' True. This runs on every row or column change, so moving between columns of the same row
        ''' also flips it.
        ''' </summary>
        Protected Overrides Sub OnRowColChange(ByVal e As RowColChangeEventArgs)
            MyBase.OnRowColChange(e)
            If Columns(0).ValueItems.Presentation = PresentationEnum.CheckBox Then
                If GetGridCellText(Me, 0, Row) = "True" Then
                    SetGridCellText(Me, 0, Row, False.ToString)
                Else
                    SetGridCellText(Me, 0, Row, True.ToString)
                End If
            End If
        End Sub
        ''' <summary>
        ''' For the current row, unless it is the last row of split 0, the column's Value, which
        ''' belongs to the current row, is read; every other case reads the stored CellValue. DBNull
        ''' gives an empty string in both paths.
        ''' </summary>
        Private Function GetGridCellText(ByVal argTdGrid As TrueDbGridEx, ByVal argCol As Integer, ByVal argRow As Integer) As String
            If argTdGrid.Row = argRow And Me.Row <> (Me.Splits(0).Rows.Count - 1) Then
                If argTdGrid.Columns(argCol).Value Is DBNull.Value Then
                    Return String.Empty
                End If
                Return (CType(argTdGrid.Columns(argCol).Value, String))
            Else
                If argTdGrid.Columns(argCol).CellValue(argRow) Is DBNull.Value Then
                    Return String.Empty
                End If
                Return CType(argTdGrid.Columns(argCol).CellValue(argRow), String)
            End If
        End Function
        ''' <summary>
        ''' Writes to the current row through Columns(col).Text, which edits the current cell, and
        ''' to any other row through the grid's row and column indexer.
        ''' </summary>
        Private Sub SetGridCellText(ByRef argTdGrid As TrueDbGridEx, ByVal argCol As Integer, ByVal argRow As Integer, ByVal argContext As String)
            If Row = argRow Then
                Me.Columns(argCol).Text = argContext
            Else
                Me(argRow, argCol) = argContext
            End If
        End Sub

        ''' <summary>
        ''' Converts the pointer's y into a row index. Example: with CaptionHeight 20, RowHeight
        ''' 17 and no scrolling, y 75 gives (75-20)/18 = 3.05, truncated to 3. Truncation is toward
        ''' zero, so y 10 also gives 0. The first visible row is added, and the result is kept
        ''' within the existing rows.
        ''' </summary>
        Private Function HitTestRow(ByVal x As Integer, ByVal y As Integer) As Integer
            Dim r As Integer = Math.Max(0, CInt(Math.Truncate((y - Me.CaptionHeight) / (Me.RowHeight + 1)))) + Me.FirstRow
            Return Math.Max(0, Math.Min(r, Me.Splits(0).Rows.Count - 1))
        End Function

        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' Example: press on row 5 and release on row 2 give iStart 2 and iEnd 5, so rows 2 to
            ' 5 get checked. Press and release on the same row change no boxes here; that click's
            ' toggle comes from OnRowColChange.
            m_EndIndex = Me.HitTestRow(e.X, e.Y)
            Dim i As Integer
            Dim iStart As Integer = CType(IIf(m_StartIndex < m_EndIndex, m_StartIndex, m_EndIndex), Integer)
            Dim iEnd As Integer = CType(IIf(m_StartIndex < m_EndIndex, m_EndIndex, m_StartIndex), Integer)

            If iStart <> iEnd Then
                ' Without Ctrl or Shift, a drag replaces the previous choice by clearing every box
                ' first; holding either one adds the range to the boxes already checked.
                If (Control.ModifierKeys And Keys.Control) <> Keys.Control _
                    AndAlso (Control.ModifierKeys And Keys.Shift) <> Keys.Shift Then
                    Dim k As Integer
                    For k = 0 To Me.Splits(0).Rows.Count - 1
                        If Columns(0).ValueItems.Presentation = PresentationEnum.CheckBox Then
                            SetGridCellText(Me, 0, k, False.ToString)
                        End If
                    Next
                End If
                For i = iStart To iEnd
                    If Columns(0).ValueItems.Presentation = PresentationEnum.CheckBox Then
                        SetGridCellText(Me, 0, i, True.ToString)
                    End If
                Next
            End If
            ' SelectedRows is rebuilt from column 0 after every release, whether or not a drag
            ' happened, so after each release it matches the checked rows.
            Me.SelectedRows.Clear()
            Dim j As Integer
            For j = 0 To Me.Splits(0).Rows.Count - 1
                If (GetGridCellText(Me, 0, j) = "True") Then
                    Me.SelectedRows.Add(j)
                End If
            Next
            ' Refresh repaints so the new checks and selection show at once.
            Me.Refresh()
        End Sub

#End Region

    End Class

End Namespace

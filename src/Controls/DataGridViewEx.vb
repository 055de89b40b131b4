' Keeps row selection and a per-row check-box column in step, and keeps checked rows checked
' across a re-sort. The grid is bound to its own BindingSource over a DataTable. OnRowStateChanged
' copies each row's selected state into the check column. SetSelectRows, the header-click sort and
' the Home/End handling set mblnUpdate first, so their own bulk changes are not copied back. A
' header click collects the checked keys, re-sorts the BindingSource with a tie-breaking key
' column chosen by ViewMode, and then restores checks and selection from those keys. Hovering a
' check-box cell injects a Ctrl key press, so a click there adds the row to the selection instead
' of replacing it.
Imports System.ComponentModel

Namespace Controls

    Public Class DataGridViewEx
        Inherits DataGridView

        ''' <summary>
        ''' Win32 call that injects a keyboard event into the system input stream. OnCellMouseEnter
        ''' and OnCellMouseLeave use it to press and release Ctrl while the pointer is over a
        ''' check-box cell.
        ''' </summary>
        Private Declare Sub keybd_event Lib "user32.dll" (ByVal bVk As Byte, _
                                                          ByVal bScan As Byte, _
                                                          ByVal dwFlags As Integer, _
                                                          ByVal dwExtraInfo As IntPtr)
        ''' <summary>
        ''' Virtual-key code for Ctrl and the keybd_event flags. The release call in
        ''' OnCellMouseLeave combines EXTENDEDKEY with KEYUP so it matches the press sent on entry.
        ''' </summary>
        Private Const VK_CONTROL As Byte = &H11
        Private Const KEYEVENTF_EXTENDEDKEY As Integer = &H1
        Private Const KEYEVENTF_KEYUP As Integer = &H2

        '------------------------------------------
        '2010/01/26追加
        '------------------------------------------
        Private Const COL_CHECK_NM As String = "chkbox"
        ''' <summary>
        ''' Default column names, copied into _colCheckNm and _colKeyNm. The CheckBoxName and
        ''' KeyName properties can replace them for each grid, and every lookup of the check or key
        ''' column goes through those fields.
        ''' </summary>
        Private Const COL_KEY_NM As String = "KEYNUM"

        '------------------------------------------
        Private lsvchk As ArrayList                     '選択リスト

        ''' <summary>
        ''' Optional output labels. GetDispCount and SetSelectCount do nothing while these are
        ''' Nothing.
        ''' </summary>
        Private _txtDispCount As Label                  '表示件数
        Private _txtSelCount As Label                   '選択件数
        ''' <summary>
        ''' Shows whether every row is selected. OnMouseDown and the Home/End key handling write its
        ''' Checked value directly.
        ''' </summary>
        Private mchkAll As CheckBox = Nothing           'ALLチェックボックス

        Private mblnAll As Boolean
        ''' <summary>
        ''' True while the grid itself is changing selection or check values in bulk.
        ''' OnRowStateChanged skips its check sync and OnKeyDown ignores keys while it is set. The
        ''' Updated property exposes it.
        ''' </summary>
        Private mblnUpdate As Boolean
        ''' <summary>
        ''' Set while the pointer is over a check-box cell and an injected Ctrl is down.
        ''' OnCellMouseLeave sends the release only when this is set, and OnKeyDown swallows keys
        ''' during that time.
        ''' </summary>
        Private mblnCtrl As Boolean

        Private _inGetPostErr As Integer = 0
        '2010/05/12追加
        Private _mode As TYPE_VIEW_MODE
        Private _colCheckNm As String = COL_CHECK_NM
        Private _colKeyNm As String = COL_KEY_NM

        ''' <summary>
        ''' Data source of the grid. GetCheckedList, GetCheckLog and SortRows cast its DataSource to
        ''' DataTable, so callers must assign a DataTable here. SortRows orders rows through its
        ''' Sort string.
        ''' </summary>
        Public bsData As BindingSource

#Region " プロパティ "
        ''' <summary>
        ''' 表示件数
        ''' </summary>
        Public Property DispCount() As Label
            Get
                Return _txtDispCount
            End Get
            Set(ByVal value As Label)
                _txtDispCount = value
            End Set
        End Property

        ''' <summary>
        ''' 選択件数
        ''' </summary>
        Public Property SelectCount() As Label
            Get
                Return _txtSelCount
            End Get
            Set(ByVal value As Label)
                _txtSelCount = value
            End Set
        End Property

        ''' <summary>
        ''' 全選択チェックボックス
        ''' </summary>
        Public Property AllCheckBox() As CheckBox
            Get
                Return Me.mchkAll
            End Get
            Set(ByVal value As CheckBox)
                Me.mchkAll = value
            End Set
        End Property

        ''' <summary>
        ''' 照会モード
        ''' </summary>
        Public Property ViewMode() As TYPE_VIEW_MODE
            Get
                Return _mode
            End Get
            Set(ByVal value As TYPE_VIEW_MODE)
                _mode = value
            End Set
        End Property

        ''' <summary>
        ''' チェックボックスカラム名
        ''' </summary>
        Public Property CheckBoxName() As String
            Get
                Return Me._colCheckNm
            End Get
            Set(ByVal value As String)
                Me._colCheckNm = value
            End Set
        End Property

        ''' <summary>
        ''' キーカラム名
        ''' </summary>
        Public Property KeyName() As String
            Get
                Return Me._colKeyNm
            End Get
            Set(ByVal value As String)
                Me._colKeyNm = value
            End Set
        End Property

        ''' <summary>
        ''' チェックフラグ
        ''' </summary>
        Public Property Updated() As Boolean
            Get
                Return Me.mblnUpdate
            End Get
            Set(ByVal value As Boolean)
                ' Setting this from outside also stops OnRowStateChanged from writing check values
                ' until it is cleared again.
                Me.mblnUpdate = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            ' ダブルバッファを設定
            Me.DoubleBuffered = True
            ' データバインドプロパティにBindingSourceを設定
            Me.bsData = New BindingSource
            ' Binding to the grid's own BindingSource means callers supply data through
            ' bsData.DataSource, and sorting goes through bsData.Sort instead of the grid's
            ' built-in sort.
            Me.DataSource = Me.bsData

            ' グリッド線の色を設定
            Me.GridColor = System.Drawing.SystemColors.ButtonFace

        End Sub

        ''' <summary>
        ''' チェックされた行のkeyを返す
        ''' </summary>
        Public Function GetCheckedList() As ArrayList
            ' Commits every bound row first, which also ends any edit still open on it. A check
            ' value toggled in the grid is then part of the rows that Select reads below.
            Me.CommitData()
            Dim lst As New ArrayList
            ' CType throws InvalidCastException if the BindingSource holds anything other than a
            ' DataTable.
            Dim dt As DataTable = CType(bsData.DataSource, DataTable)
            ' Rows come back in the current view order, so the key list follows the displayed
            ' order.
            Dim selectRows() As DataRow = dt.Select(_colCheckNm & " = True", dt.DefaultView.Sort)

            For Each row As DataRow In selectRows
                ' Keys are stored as strings, so SetSelectRows can compare them with the string
                ' form of each row's key cell. The list is empty when no row is checked.
                lst.Add(row(_colKeyNm).ToString())
            Next

            Return lst
        End Function

        ''' <summary>
        ''' 指定されたkeyリストから行を選択する
        ''' </summary>
        Public Sub SetSelectRows(ByVal lst As ArrayList)

            Dim lngRow As Integer
            ' Accepts the current row first, ending any edit pending there before the loop
            ' overwrites check values.
            If Not IsNothing(Me.CurrentRow) Then
                lngRow = Me.CurrentRow.Index
                Dim itemView As DataRowView = CType(Rows(lngRow).DataBoundItem, DataRowView)
                itemView.Row.AcceptChanges()
            End If

            ' With the flag set, the row selection changes below do not make OnRowStateChanged
            ' rewrite the check column.
            mblnUpdate = True
            Dim key As String
            For Each row As DataGridViewRow In Me.Rows
                ' A null key cell becomes an empty string, so it matches only an empty-string
                ' entry in the list.
                key = Utility.Core.ReplaceNullValueAsString(row.Cells(_colKeyNm).Value, String.Empty)
                If lst.Contains(key) Then
                    row.Selected = True
                    row.Cells(_colCheckNm).Value = True     'チェックボックスをON
                    ' Removing the matched key changes the caller's list. If two rows share a key,
                    ' only the first in display order is checked. After the loop, lst holds only
                    ' the keys that no row matched.
                    lst.Remove(key)
                Else
                    row.Selected = False
                    row.Cells(_colCheckNm).Value = False    'チェックボックスをOFF
                End If
                Dim itemView As DataRowView = CType(row.DataBoundItem, DataRowView)
                ' Accepting each row keeps the check value just written from staying as a pending
                ' modification in the DataTable.
                itemView.Row.AcceptChanges()
            Next
            mblnUpdate = False

        End Sub

        ''' <summary>
        ''' 指定されたカラムをソートする
        ''' </summary>
        Public Sub SortRows(ByVal sortColumn As DataGridViewColumn, ByVal orderToggle As Boolean)
            'ソート対象カラムチェック
            If sortColumn Is Nothing Then
                Return
            End If

            Dim order As String
            Dim glyphOrder As SortOrder
            Dim Dir As ListSortDirection
            ' DataPropertyName names the DataTable column, which is what the BindingSource Sort
            ' string must refer to.
            Dim sortKey As String = sortColumn.DataPropertyName

            With Me
                '昇順、降順切り替えの場合
                If orderToggle Then
                    ' With toggle on, the direction flips from the grid's current SortOrder.
                    ' Descending gives Ascending, and Ascending or None gives Descending, so the
                    ' first click on an unsorted grid sorts descending.
                    Dir = CType(IIf(.SortOrder = SortOrder.Descending, _
                                ListSortDirection.Ascending, _
                                ListSortDirection.Descending), ListSortDirection)
                Else
                    ' Without toggle, the current direction is kept and None counts as Ascending.
                    Dir = CType(IIf(.SortOrder = SortOrder.Descending, _
                                ListSortDirection.Descending, _
                                ListSortDirection.Ascending), ListSortDirection)

                End If

                'ソート対象カラムが変更された場合、現在のソート対象カラムのソート状態をクリアする
                If .SortedColumn IsNot Nothing AndAlso _
                   Not .SortedColumn.Equals(sortColumn) Then
                    ' Clears the arrow on the previously sorted header, so only the newly sorted
                    ' column shows a glyph.
                    .SortedColumn.HeaderCell.SortGlyphDirection = SortOrder.None
                End If

                'ソートオーダー反映
                glyphOrder = CType(IIf(Dir = ListSortDirection.Ascending, _
                                       SortOrder.Ascending, SortOrder.Descending), SortOrder)

                'ソートキック
                order = sortKey
                If Dir = ListSortDirection.Descending Then
                    order = order & " DESC"
                End If

                ' Adds a second sort key in the same direction so rows with equal values keep a
                ' repeatable order. For example, sorting NAME descending in Goods mode gives "NAME
                ' DESC,GOODS_CODE DESC". Order and Result use the KeyName column.
                Select Case _mode
                    Case TYPE_VIEW_MODE.Order, TYPE_VIEW_MODE.Result

                        'キーカラムでソートしない場合を考慮
                        If sortKey <> _colKeyNm Then
                            ' Skipped when the clicked column already is the key, so the key never
                            ' appears twice. Example with KeyName KEYNUM: ascending on DATE gives
                            ' "DATE,KEYNUM".
                            order = order & "," & _colKeyNm
                            If Dir = ListSortDirection.Descending Then
                                order = order & " DESC"
                            End If
                        End If

                    Case TYPE_VIEW_MODE.Goods

                        ' Goods and Cust modes use fixed column names rather than KeyName, so
                        ' those columns must exist in the DataTable.
                        If sortKey <> "GOODS_CODE" Then
                            order = order & ",GOODS_CODE"
                            If Dir = ListSortDirection.Descending Then
                                order = order & " DESC"
                            End If
                        End If

                    Case TYPE_VIEW_MODE.Cust

                        If sortKey <> "CUST_LONG_CODE" Then
                            order = order & ",CUST_LONG_CODE"
                            If Dir = ListSortDirection.Descending Then
                                order = order & " DESC"
                            End If
                        End If

                End Select

                ' Assigning Sort reorders the bound view and resets the grid's rows. This is why
                ' OnColumnHeaderMouseClick saves the checked keys before calling here and restores
                ' them afterwards.
                bsData.Sort = order

                '２重ソート防止のためデータバインド後に再度ソート情報を付加する
                If sortColumn.SortMode = DataGridViewColumnSortMode.Programmatic Then
                    ' The glyph is set after the rebind, because the rebind resets the header
                    ' state.
                    sortColumn.HeaderCell.SortGlyphDirection = glyphOrder
                End If

            End With

        End Sub

        ''' <summary>
        ''' 表示されている行の件数を表示する
        ''' </summary>
        Public Sub GetDispCount()
            If Not (IsNothing(Me._txtDispCount)) Then
                Me._txtDispCount.Text = String.Format("表示件数：{0}", _
                                                      Me.RowCount)
            End If
        End Sub

        ''' <summary>
        ''' 選択されている行の件数を表示する
        ''' </summary>
        Public Sub SetSelectCount()
            If Not (IsNothing(Me._txtSelCount)) Then
                ' Counts rows whose own Selected state is set. Cells selected inside a row that is
                ' not itself selected are not counted.
                Dim Cnt As Integer = Me.Rows.GetRowCount(DataGridViewElementStates.Selected)
                Me._txtSelCount.Text = String.Format("選択件数：{0}", _
                                                     Cnt)
            End If
        End Sub

        ''' <summary>
        ''' 選択されている行の件数を返す
        ''' </summary>
        Public Function GetSelectCount() As Integer
            Return Me.Rows.GetRowCount(DataGridViewElementStates.Selected)
        End Function

        ''' <summary>
        ''' dataGrid上でチェックされた行を出力する
        ''' </summary>
        Public Sub GetCheckLog()

            Dim dt As DataTable = CType(bsData.DataSource, DataTable)
            Dim selectRows() As DataRow = dt.Select(_colCheckNm & " = True", dt.DefaultView.Sort)

            For Each row As DataRow In selectRows

            Next

        End Sub

        ''' <summary>
        ''' Row単位でのデータのCommit
        ''' </summary>
        Public Sub CommitData()

            Dim itemView As DataRowView = Nothing

            ' Each row's DataBoundItem is cast to DataRowView, so the grid must be bound to a
            ' DataTable view. AcceptChanges clears each row's modified state.
            For Each row As DataGridViewRow In Me.Rows
                itemView = CType(row.DataBoundItem, DataRowView)
                itemView.Row.AcceptChanges()
            Next

        End Sub

        ''' <summary>
        ''' チェック欄クリック時即反映
        ''' ref:https://support.microsoft.com/en-us/kb/919155/ja
        ''' </summary>
        Protected Overrides Sub OnCurrentCellDirtyStateChanged(ByVal e As System.EventArgs)
            ' Committing at once pushes a check-box toggle into the bound row immediately instead
            ' of when the cell loses focus. GetCheckedList and later sorts then see the new value.
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If Me.IsCurrentCellDirty AndAlso Not (Me.CurrentCell Is Nothing) Then
                If TypeOf Me.Columns(Me.CurrentCell.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                    Me.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            End If
        End Sub

        ''' <summary>
        ''' 列ヘッダークリック イベント
        ''' </summary>
        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
            MyBase.OnColumnHeaderMouseClick(e)

            Try
                Cursor.Current = Cursors.WaitCursor
                'データグリッドのソートに関する処理を実行する
                Dim sortColumn As DataGridViewColumn = Me.Columns(e.ColumnIndex)

                ' Clicking the check-column header does not sort.
                If TypeOf sortColumn Is DataGridViewCheckBoxColumn Then
                    Return
                End If

                ' Saves the checked keys before sorting, because the re-sort resets the rows.
                ' SetSelectRows then restores both checks and selection from this list.
                Me.lsvchk = Me.GetCheckedList()
                ' The flag keeps OnRowStateChanged from rewriting check values while the rows are
                ' reset by the sort.
                mblnUpdate = True
                Me.SortRows(sortColumn, True)
                mblnUpdate = False

                Me.SetSelectRows(Me.lsvchk)

                Me.SetSelectCount()

            Catch ex As Exception
                Throw ex
            Finally
                ' Runs whether or not the sort throws, so the wait cursor is never left showing.
                Cursor.Current = Cursors.Default
            End Try

        End Sub

        ''' <summary>
        ''' マウスクリック時イベント。一部状態に応じて行選択状態を制御
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseDown(e)

            ' Only left clicks change selection here; other buttons get just the base handling.
            If e.Button <> MouseButtons.Left Then
                Exit Sub
            End If

            Dim hti As HitTestInfo = Me.HitTest(e.X, e.Y)
            Try
                Select Case hti.Type
                    ' A click on empty grid area clears all selection and the all-check box.
                    Case DataGridViewHitTestType.None
                        Me.ClearSelection()
                        Me.mchkAll.Checked = False
                        Me.SetSelectCount()
                        Exit Select
                    Case DataGridViewHitTestType.Cell
                        Dim ctn As DataGridViewCell = Me.Item(hti.ColumnIndex, hti.RowIndex)
                        ' Check-box cells are left to the default handling. The Ctrl injected on
                        ' hover makes that click toggle this row without dropping the others.
                        If TypeOf ctn Is DataGridViewCheckBoxCell Then
                            'チェックボックス
                        Else
                            'ctnがチェックボックス以外の場合
                            'コントロールキー押下判定
                            If (Control.ModifierKeys And Keys.Control) <> Keys.Control AndAlso _
                               (Control.ModifierKeys And Keys.Shift) <> Keys.Shift Then
                                ' On a plain click, only this cell stays selected. ClearSelection
                                ' fires row-state changes, which uncheck the rows through
                                ' OnRowStateChanged when the grid has focus.
                                Me.ClearSelection()
                                Me.mchkAll.Checked = False
                                ctn.Selected = True
                            End If
                        End If
                        Me.SetSelectCount()
                        Exit Select
                    Case Else

                        Exit Select

                End Select
            Catch ex As Exception
                Throw ex
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

        ''' <summary>
        ''' ctrlキー押下と判定
        ''' </summary>
        Protected Overrides Sub OnCellMouseEnter(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellMouseEnter(e)
            ' Header cells report index -1 and are skipped.
            If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
                Dim cel As DataGridViewCell = Me.Item(e.ColumnIndex, e.RowIndex)
                If TypeOf cel Is DataGridViewCheckBoxCell Then
                    mblnCtrl = True
                    ' Injects Ctrl key-down, so the next click on the check box acts as a
                    ' Ctrl+click.
                    keybd_event(VK_CONTROL, 0, KEYEVENTF_EXTENDEDKEY, 0)
                End If
            End If

        End Sub

        ''' <summary>
        ''' ctrlキー押上と判定
        ''' </summary>
        Protected Overrides Sub OnCellMouseLeave(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellMouseLeave(e)
            ' Sends the release only when this control pressed Ctrl on entry and Ctrl still reads
            ' as down.
            If (Control.ModifierKeys And Keys.Control) = Keys.Control AndAlso mblnCtrl = True Then
                keybd_event(VK_CONTROL, 0, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
            End If
            mblnCtrl = False
        End Sub

        ''' <summary>
        ''' 行描画時イベント。
        ''' </summary>
        Protected Overrides Sub OnRowPrePaint(ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs)

            MyBase.OnRowPrePaint(e)

        End Sub


        ''' <summary>
        ''' キー押下時イベント
        ''' </summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)

            ' While a bulk update is running, every key is ignored, including the base handling.
            If Not (mblnUpdate) Then
                'キー押下時行選択抑止
                If Me.mblnCtrl = True Then
                    ' Swallows keys while the injected Ctrl is held, so its own key-down does not
                    ' move the selection.
                    Exit Sub
                ElseIf e.KeyCode = Keys.Enter Then
                    ' Enter does not reach the base handler, so it does not move the current cell
                    ' to the next row.
                    Exit Sub
                ElseIf e.KeyCode <> Keys.End AndAlso _
                       e.KeyCode <> Keys.Home AndAlso _
                       ((e.KeyCode <> Keys.A OrElse (e.KeyData And Keys.Control) <> Keys.Control)) Then
                    ' Every key except Home, End and Ctrl+A gets normal grid handling. Ctrl+A
                    ' falls through to the code below, which handles only Home and End, so Ctrl+A
                    ' does nothing and the base select-all never runs.
                    MyBase.OnKeyDown(e)
                    Exit Sub
                ElseIf Me.RowCount = 0 Then
                    ' On an empty grid, Home, End and Ctrl+A do nothing.
                    Exit Sub
                End If

                Dim rowID As Integer
                Try

                    Cursor.Current = Cursors.WaitCursor

                    If e.KeyCode = Keys.Home Then
                        ' The flag keeps the current-cell move and the loop below from triggering
                        ' the check sync in OnRowStateChanged.
                        Me.mblnUpdate = True
                        'カレントカーソルの位置情報を取得
                        If Not (IsNothing(Me.CurrentCell)) Then
                            rowID = Me.CurrentCell.RowIndex
                        Else
                            ' With no current cell, the first displayed row serves as the anchor.
                            rowID = Me.FirstDisplayedCell.RowIndex
                        End If
                        '【Shift+Home】 編集モードでなくShiftが押下されている場合
                        If (e.KeyData And Keys.Shift) = Keys.Shift Then

                            Me.CurrentCell = Me(0, 0)
                            Me.ClearSelection()
                            ' Rows from 0 up to the anchor become checked and selected, and the
                            ' rest are cleared. Example: anchor row 3 of 10 selects rows 0 to 3.
                            ' Home without Shift changes no selection; it only updates the all box
                            ' and scrolls to the top.
                            For Each row As DataGridViewRow In Me.Rows
                                'Me.Rowsから行を取得
                                'チェックボックスチェックON、行選択
                                If row.Index > rowID Then
                                    row.Cells(_colCheckNm).Value = False    'チェックボックスをOFF
                                    row.Selected = False
                                Else
                                    row.Cells(_colCheckNm).Value = True     'チェックボックスをON
                                    row.Selected = True
                                End If
                            Next
                        End If
                        ' The all box is checked only when every row is selected.
                        If Me.RowCount > 0 AndAlso Me.SelectedRows.Count = Me.RowCount Then
                            Me.mchkAll.Checked = True
                        Else
                            Me.mchkAll.Checked = False
                        End If
                        '表示位置の更新
                        Me.FirstDisplayedCell = Me(0, 0)
                        Me.mblnUpdate = False
                        Me.SetSelectCount()
                        '上記のキー以外のキーで、ユーザーが入力を処理したことを示す場合はtrue。
                        e.Handled = True
                    ElseIf e.KeyCode = Keys.End Then
                        '【SHift+End】
                        If Not (IsNothing(Me.CurrentCell)) Then
                            rowID = Me.CurrentCell.RowIndex
                        Else
                            rowID = Me.FirstDisplayedCell.RowIndex
                        End If

                        ' Shift+End selects the anchor row and every row after it. Example: anchor
                        ' 3 in 10 rows selects rows 3 to 9. End without Shift only scrolls to the
                        ' last row.
                        If (e.KeyData And Keys.Shift) = Keys.Shift Then
                            Me.mblnUpdate = True
                            ' Moves the current cell to column index 1 of the last row.
                            Me.CurrentCell = Me(1, Me.RowCount - 1)
                            For Each row As DataGridViewRow In Me.Rows
                                If row.Index < rowID Then
                                    row.Cells(_colCheckNm).Value = False  'チェックボックスをOFF
                                    row.Selected = False
                                Else
                                    row.Cells(_colCheckNm).Value = True   'チェックボックスをON
                                    row.Selected = True
                                End If
                            Next
                            Dim itemView As DataRowView = CType(Me.Rows.Item(Me.RowCount - 1).DataBoundItem, DataRowView)
                            ' Accepts the last row, where the current cell now sits, so its check
                            ' value is not left as a pending edit.
                            itemView.Row.AcceptChanges()
                            Me.mblnUpdate = False
                        End If
                        If Me.RowCount > 0 AndAlso Me.SelectedRows.Count = Me.RowCount Then
                            Me.mchkAll.Checked = True
                        Else
                            Me.mchkAll.Checked = False
                        End If
                        ' Scrolls so the last row is the first one displayed.
                        Me.FirstDisplayedCell = Me(0, Me.RowCount - 1)
                        Me.SetSelectCount()
                        '上記のキー以外のキーで、ユーザーが入力を処理したことを示す場合はtrue。
                        e.Handled = True
                    End If

                Catch ex As Exception
                    Throw ex
                Finally
                    ' Clears the flag even when an exception escapes, so later row-state changes
                    ' sync check values again.
                    If Me.mblnUpdate = True Then
                        Me.mblnUpdate = False
                    End If
                    Cursor.Current = Cursors.Default
                End Try

            End If

        End Sub

        ''' <summary>
        ''' キーup時イベント（リリース時）。
        ''' </summary>
        Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
            MyBase.OnKeyUp(e)

        End Sub

        ''' <summary>
        ''' 行選択状態に応じてチェックボックス値の反映
        ''' </summary>
        Protected Overrides Sub OnRowStateChanged(ByVal rowIndex As Integer, _
                                                  ByVal e As DataGridViewRowStateChangedEventArgs)
            MyBase.OnRowStateChanged(rowIndex, e)

            ' Bulk operations write check values themselves, so this handler stays out of the way.
            If Me.mblnUpdate Then
                Exit Sub
            End If

            'フォーカスが無い場合、行選択に伴うチェックボックスのチェック処理を行わない
            If Me.Focused = False Then
                ' Selection changes made while the grid has no focus, such as during data binding,
                ' leave check values alone.
                Exit Sub
            End If

            Try
                If rowIndex < 0 Then
                    Exit Sub
                End If

                Dim row As DataGridViewRow = Me.Rows(rowIndex)

                ' Fires for any state change of the row, not only selection. Each time, the check
                ' column is rewritten from the row's current Selected flag.
                If row.Selected Then
                    row.Cells(_colCheckNm).Value = True     'チェックボックスをON
                Else
                    row.Cells(_colCheckNm).Value = False    'チェックボックスをOFF
                End If
            Catch ex As Exception
                Throw ex
            End Try

        End Sub

        Protected Overrides Sub OnRowValidated(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnRowValidated(e)

        End Sub

#Region " Enumerations "
        ''' <summary>
        ''' ViewMode values. SortRows uses them to pick the secondary sort column.
        ''' </summary>
        Public Enum TYPE_VIEW_MODE As Integer
            ''' <summary>
            ''' 補正指示情報一覧モード
            ''' </summary>
            Order = 0
            ''' <summary>
            ''' 補正実績情報一覧モード
            ''' </summary>
            Result = 1
            ''' <summary>
            ''' 商品名一覧モード
            ''' </summary>
            Goods = 2
            ''' <summary>
            ''' 顧客名一覧モード
            ''' </summary>
            Cust = 3
        End Enum
#End Region

    End Class

End Namespace

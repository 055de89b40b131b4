' Extends a C1FlexGrid whose column 1, when named "選択", is a tick column kept in step with row
' selection. OnAfterSelChange writes the ticks from the selection, OnAfterEdit changes selection
' when a tick is edited, using the rows OnBeforeEdit recorded, and OnAfterSort rebuilds selection
' from the ticks. The flags m_callself, m_sort and m_doCheck stop each of these from undoing the
' others while it runs. An optional CheckBox selects or clears every row and shows whether all
' rows are ticked, and an optional Label can show the selection count. SortByTable reorders and
' hides columns from saved settings.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Collections
Imports Byd.Connection

Imports C1.Win.C1FlexGrid
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity


Namespace Controls

    ''' <summary>
    ''' 親機能を拡張する
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerCategory("code")> _
    Partial Public Class FlexGridEx
        Implements IControlEx

        Dim m_Group As GroupKey = GroupKey.None
        Dim m_selections As New ArrayList()
        Private _txtSelCount As Label
        Private mchkAll As CheckBox = Nothing
        ''' <summary>
        ''' True while OnAfterSelChange sets the all-rows CheckBox, so chkAll_CheckStateChanged
        ''' ignores that change.
        ''' </summary>
        Private m_doCheck As Boolean = False
        ''' <summary>
        ''' True while the grid itself changes ticks or selection, so OnAfterSelChange, OnBeforeEdit
        ''' and OnAfterEdit skip their syncing.
        ''' </summary>
        Private m_callself As Boolean = False
        ''' <summary>
        ''' True from OnBeforeSort until OnAfterSort, and OnAfterSelChange leaves the ticks alone
        ''' while it is set.
        ''' </summary>
        Private m_sort As Boolean = False


        Public Sub New()
            MyBase.New()
            '初期化
            InitializeComponent()
            Me.Refresh()
            Me.Styles.Alternate.BackColor = Color.LightYellow
            Me.Styles.Editor.BackColor = Color.LightBlue

            ' アクティブの行の背景色は非アクティブと同様に
            Me.Styles.Highlight.BackColor = Color.FromArgb(10, 36, 106)
            Me.AllowDragging = AllowDraggingEnum.None

        End Sub

#Region " プロパティ宣言 "
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Me.Name
            End Get
        End Property

#Region "値の設定"
        ''' <summary>
        ''' 値プロパティを設定する
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Shadows Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return Nothing
            End Get
            Set(ByVal Value As Object)
                ' Only Nothing or an empty string has any effect, clearing DataSource; Get always
                ' returns Nothing.
                If Value Is Nothing OrElse Value.Equals(String.Empty) Then

                    Me.DataSource = Nothing
                End If
            End Set
        End Property

#End Region

#Region "データグループ"
        ''' <summary>
        ''' データグループ
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property [Group]() As GroupKey Implements IControlEx.Group
            Get
                Return m_Group
            End Get
            Set(ByVal Value As GroupKey)
                m_Group = Value

            End Set
        End Property
#End Region

#Region "ガイド"
        Dim m_GuideText As String
        'パラメータ設定デザイン画面でのコンボボックスのテキストを設定
        Public Property [GuideText]() As String Implements IControlEx.GuideText
            Get
                Return m_GuideText
            End Get
            Set(ByVal value As String)
                m_GuideText = value
            End Set
        End Property
#End Region

#Region "フォーカス設定"
        ''' <summary>
        ''' フォーカスコントロールを設定する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            ' Focus is requested only when the grid is Visible and Enabled, and the result says
            ' whether it was.
            If CanGotFocus Then
                Me.Focus()
                Return True
            Else
                Return False
            End If
        End Function

#End Region
#End Region

#Region " ビヘイビア "
        ''' <summary>
        ''' アクティブの行の背景色は非アクティブと同様に
        ''' </summary>
        ''' <remarks></remarks>
        Public Overrides Sub EndInit()
            MyBase.EndInit()
            ' The highlight colour is set again after the base EndInit, so it holds once
            ' initialization is over; OnAfterSelChange uses the same colour for read-only focus
            ' cells.
            Me.Styles.Highlight.BackColor = Color.FromArgb(10, 36, 106)
        End Sub

#End Region

#Region " 選択件数"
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
#End Region

#Region " 全選択"
        ''' <summary>
        ''' 全選択用チェックボックス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property AllCheckBox() As CheckBox
            Get
                Return mchkAll
            End Get
            Set(ByVal value As CheckBox)
                mchkAll = value
                If Not mchkAll Is Nothing Then
                    ' Each assignment of a box subscribes its CheckStateChanged to
                    ' chkAll_CheckStateChanged.
                    AddHandler mchkAll.CheckStateChanged, AddressOf chkAll_CheckStateChanged
                End If
            End Set
        End Property
        ''' <summary>
        ''' 全チェックイベント
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub chkAll_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' Rows.Count 1 means only the fixed header row exists, so there is nothing to
                ' select; m_doCheck means the change came from OnAfterSelChange.
                If Rows.Count = 1 OrElse m_doCheck Then
                    Exit Sub
                End If
                Cursor.Current = Cursors.WaitCursor
                If Not mchkAll.Checked Then
                    ' Unchecking clears the selection, and Finally still restores the cursor after
                    ' this Exit Sub.
                    Me.Select(-1, -1, -1, -1)
                    Exit Sub
                End If
                ' Checking selects rows 1 to the last and columns 1 to the last, leaving out the
                ' fixed row and column 0.
                Dim r As New CellRange()
                r.r1 = 1
                r.c1 = 1
                r.r2 = Rows.Count - 1
                r.c2 = Cols.Count - 1
                Me.Select(r, False)
            Catch ex As Exception
                Throw ex
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End Sub

#End Region

#Region " CanGotFocus "

        ''' <summary>
        ''' フォーカスを得ることができるか
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CanGotFocus() As Boolean Implements IControlEx.CanGotFocus
            Get
                If Me.Visible And Me.Enabled Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

#End Region

#Region " キー操作 "
        ''' <summary>
        ''' キー入力処理
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' F2 is marked handled before the base grid receives it.
            If e.KeyCode() = Windows.Forms.Keys.F2 Then
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub
#End Region

#Region "選択数量取得しセット"
        ''' <summary>
        ''' 選択数量設定する
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub SetSelectCount()
            If Not IsNothing(_txtSelCount) Then
                Dim _count As Integer
                '選択件数取得する
                _count = Me.Rows.Selected.Count

                ' Example: three selected rows show 選択件数：3; nothing is written when no label is
                ' assigned.
                _txtSelCount.Text = String.Format("選択件数：{0}", _count)
            End If

        End Sub


#End Region

#Region "選択数量取得しセット"
        ''' <summary>
        ''' 選択数量設定する
        ''' </summary>
        ''' <remarks></remarks>
        Public Function GetSelectCount() As Integer
            ' With a tick column, the count is of ticked rows from row 1, leaving out the header
            ' row; otherwise it is the number of selected rows.
            If Me.Cols(1).Name.Equals("選択") Then
                Dim count As Integer = 0
                For i As Integer = 1 To Me.Rows.Count - 1
                    If Me.Item(i, "選択") = True Then
                        count += 1
                    End If
                Next
                Return count
            End If

            Return Me.Rows.Selected.Count

        End Function


#End Region

#Region "ソード・列移動する"
        Protected Overrides Sub OnBeforeSort(ByVal e As SortColEventArgs)
            m_sort = True
            MyBase.OnBeforeSort(e)
            ' Sorting on the tick column is cancelled, and m_sort is cleared here because the sort
            ' does not go ahead.
            If e.Col = 1 And Me.Cols(1).Name.Equals("選択") Then
                e.Cancel = True
                m_sort = False
            End If
        End Sub
        Protected Overrides Sub OnAfterSort(ByVal e As SortColEventArgs)
            MyBase.OnAfterSort(e)

            ' Rows have moved, so selection is rebuilt from the ticks, and without a tick column
            ' every row ends unselected; m_sort stays True until the end of this method.
            For i As Integer = 1 To Me.Rows.Count - 1

                If Me.Cols(1).Name.Equals("選択") AndAlso Me.Item(i, "選択") = True Then
                    Me.Rows(i).Selected = True
                Else
                    Me.Rows(i).Selected = False
                End If
            Next
            Me.Redraw = True
            m_sort = False
        End Sub

#End Region

#Region "カーソルを移動"
        Protected Overrides Sub OnAfterSelChange(ByVal e As RangeEventArgs)
            Dim _all As Boolean = True
            Try
                ' 行の選択状態の変更に伴って実行されるeventの場合

                ' FocusCell 設定
                If Me.CursorCell.c1 > 0 Then
                    If Not Me.Cols(Me.CursorCell.c1).AllowEditing Then
                        Me.Styles.Focus.BackColor = Color.FromArgb(10, 36, 106)
                        Me.Styles.Focus.ForeColor = Color.White
                    Else
                        If Me.CursorCell.r1 Mod 2 = 0 Then
                            Me.Styles.Focus.BackColor = Me.Styles.Normal.BackColor
                        Else
                            Me.Styles.Focus.BackColor = Me.Styles.Alternate.BackColor
                        End If
                        Me.Styles.Focus.ForeColor = Color.Black
                    End If
                End If
                ' AllCheckBoxの設定
                If Me.AllCheckBox Is Nothing Then
                    ' Each Exit Sub still runs Finally, so the base handler is called on every
                    ' path.
                    Exit Sub
                End If
                If m_callself Then
                    Exit Sub
                End If
                ' m_sort = True の時は、行を移動する時
                If m_sort Then
                    Exit Sub
                End If

                m_callself = True
                ' 行の選択状態の変更に伴って実行されるeventの場合
                For i As Integer = 1 To Me.Rows.Count - 1
                    If Me.Rows(i).Selected Then
                        Me(i, "選択") = True


                    Else
                        Me(i, "選択") = False


                    End If
                    If Me(i, "選択") = False Then
                        _all = False
                    End If
                Next
                m_callself = False

                ' Changed eventを無視する
                m_doCheck = True

                ' 全てチェックしている場合はAllCheckBoxにチェックする
                If _all AndAlso Me.Rows.Count > 1 Then
                    mchkAll.Checked = True
                Else
                    mchkAll.Checked = False
                End If

                m_doCheck = False

            Catch ex As Exception
            Finally
                MyBase.OnAfterSelChange(e)
            End Try
        End Sub
#End Region

#Region "範囲では複数選択・削除する"
        Protected Overrides Sub OnAfterEdit(ByVal e As RowColEventArgs)
            MyBase.OnAfterEdit(e)

            ' Only a tick-column edit that the grid did not make itself changes selection; the
            ' edited row follows its new value, read as True when it is True, "True" or "1".
            If e.Col = 1 AndAlso Me.Cols(1).Name.Equals("選択") AndAlso Not m_callself Then

                If Me.Selection.c1 = -1 Then
                    m_callself = True

                    If Me(e.Row, e.Col) = True OrElse _
                        CStr(Me(e.Row, e.Col)) = "True" OrElse _
                        CStr(Me(e.Row, e.Col)) = "1" Then

                        Me.Rows(e.Row).Selected = True
                    Else
                        Me.Rows(e.Row).Selected = False
                    End If

                    If m_list.Count > 0 AndAlso e.Row = m_list(0) Then
                        m_callself = False
                    End If

                    If m_list.Contains(e.Row) Then
                        Me.Rows(e.Row).Selected = True
                    End If
                    m_callself = False
                Else


                    ' The selection is cleared and the rows that OnBeforeEdit recorded are
                    ' reselected before the edited row is applied. Example: with rows 2 and 5
                    ' selected, ticking row 7 gives m_list {2, 5}, and rows 2, 5 and 7 end
                    ' selected.
                    m_callself = True
                    Me.Select(-1, -1, -1, -1)
                    For Each i As Integer In m_list
                        If i = e.Row Then
                            m_callself = False
                        End If
                        Me.Rows(i).Selected = True
                    Next

                    m_callself = False

                    m_callself = True
                    If Me(e.Row, e.Col) = True OrElse _
                       CStr(Me(e.Row, e.Col)) = "True" OrElse _
                       CStr(Me(e.Row, e.Col)) = "1" Then

                        Me.Rows(e.Row).Selected = True
                    Else
                        Me.Rows(e.Row).Selected = False
                    End If
                    m_callself = False

                End If

            End If


        End Sub
        ''' <summary>
        ''' Rows other than the edited one that were selected when a tick edit began; OnBeforeEdit
        ''' fills it and OnAfterEdit reads it.
        ''' </summary>
        Private m_list As New ArrayList()
        Protected Overrides Sub OnBeforeEdit(ByVal e As Global.C1.Win.C1FlexGrid.RowColEventArgs)
            MyBase.OnBeforeEdit(e)
            ' The list is replaced only when the edit does not come from the grid itself.
            If Not m_callself Then
                m_list = New ArrayList()
            End If
            If e.Col = 1 AndAlso Me.Cols(1).Name.Equals("選択") AndAlso Not m_callself Then

                For i As Integer = 1 To Me.Rows.Count - 1
                    ' The edited row is left out, so unticking a selected row is not undone by the
                    ' reselect.
                    If Me.Rows(i).Selected And Not i = e.Row Then
                        m_list.Add(i)
                    End If
                Next


            End If

        End Sub

#End Region

#Region "テーブル定義の行順序をCTRT"
        ''' <summary>
        ''' テーブル定義の行順序をCTRタン
        ''' </summary>
        ''' <param name="pgID"></param>
        ''' <param name="gridNM"></param>
        ''' <remarks></remarks>
        Public Sub SortByTable(ByVal pgID As String, ByVal gridNM As String)
            ' Settings give, per column caption rather than Name, an order "sort" and visibility
            ' "display", "1" meaning visible. An empty result leaves the grid as it is.
            Dim dt As DataTable = Entity.T070DispColumnChange.GetColumns(pgID, gridNM)
            If dt.Rows.Count = 0 Then
                Return
            End If
            Dim columnnm, display As String
            ' Any exception ends the loop and is swallowed, leaving the columns moved up to that
            ' point.
            Try

                ' Settings row i places its column at i plus the offset below. A caption with no
                ' matching column is skipped, and only the first column with that caption is
                ' moved.
                For i As Integer = 0 To dt.Rows.Count - 1
                    columnnm = DBHelper.GetString(dt.Rows(i).Item("columnnm")).Trim

                    display = DBHelper.GetString(dt.Rows(i).Item("display")).Trim

                    For Each c As C1.Win.C1FlexGrid.Column In Me.Cols
                        If c.Caption.Equals(columnnm) Then

                            ' Column 0 is fixed and column 1 is kept for the tick column, so the
                            ' first saved column lands at 2 with a "選択" column and at 1 without,
                            ' the rest after it in saved order.
                            If Me.Cols(1).Name.Equals("選択") Then
                                c.Move(i + 2)
                            Else
                                c.Move(i + 1)
                            End If

                            If display.Equals("1") Then
                                c.Visible = True
                            Else
                                c.Visible = False
                            End If
                            Exit For
                        End If
                    Next
                Next

            Catch ex As Exception

            End Try

        End Sub
#End Region

#Region "グリッド編集禁止"
        Dim m_ReadOnlyCols As New ArrayList
        ''' <summary>
        ''' Turns off editing on every column from 1 except 選択 and records the names it changed, so
        ''' UnSetGridReadOnly restores just those. A second call before UnSetGridReadOnly records
        ''' nothing, because those columns are already locked.
        ''' </summary>
        Public Sub SetGridReadOnly()

            m_ReadOnlyCols = New ArrayList
            For i As Integer = 1 To Me.Cols.Count - 1


                If Not Me.Cols(i).Name.Equals("選択") Then

                    If Me.Cols(i).AllowEditing Then
                        Me.Cols(i).AllowEditing = False
                        m_ReadOnlyCols.Add(Me.Cols(i).Name)
                    End If
                End If

            Next
        End Sub
        ''' <summary>
        ''' Columns are matched by name against the last recorded list, which is kept, so repeating
        ''' this call has the same effect.
        ''' </summary>
        Public Sub UnSetGridReadOnly()

            For i As Integer = 1 To Me.Cols.Count - 1
                If m_ReadOnlyCols.Contains(Me.Cols(i).Name) Then
                    Me.Cols(i).AllowEditing = True
                End If
            Next
        End Sub
#End Region

    End Class


End Namespace

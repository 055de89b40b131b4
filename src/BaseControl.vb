' A base Windows Forms form for data-entry screens that adds keyboard navigation, input checks and
' state hooks over the ordered list m_Controls, whose order sets the focus sequence. Enter or Down
' on a control runs CheckItem and then moves focus forward to the next usable control, wrapping at
' the end, while Up moves backward without a check. Grid events go through GateWay wrappers that
' log exceptions, and an Enter key on a grid arms a flag that BeforeRowColChange uses once to
' check the cell being left. CheckGroup walks every listed control and sends grids down the
' CheckGrid, CheckGridRow and CheckGridItem chain. Load restores toggle status and FormClosing
' saves it.
Imports C1.Win.C1FlexGrid
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' 基本コントロールを実現するクラス
''' </summary>
Partial Public Class BaseControl
    Inherits System.Windows.Forms.Form

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' データベースアクセスオブジェクト
    ''' </summary>
    Private m_DataAccess As Byd.Connection.DataAccess

    ''' <summary>
    ''' 最終値を変更されたコントロール名
    ''' </summary>
    Private m_TextControlName As String
    ''' <summary>
    ''' コントロールの最終値
    ''' </summary>
    Private m_TextControlValue As String

    ''' <summary>
    ''' このフォームにすべてコントロール
    ''' </summary>
    Protected m_Controls As New ArrayList

    ''' <summary>
    ''' DataGridViewでのチェックが必要かを示す
    ''' </summary>
    Protected m_IsCheckGirdItem As Boolean = False

    ''' <summary>
    ''' 現在のフォームがグループチェック時であるかを示す
    ''' </summary>
    Protected m_IsCheckGroup As Boolean = False

    ''' <summary>
    ''' 現在のフォームがグループチェック時フォーカスのあるコントロールを示す
    ''' </summary>
    Protected m_activeControl As Control

    ''' <summary>
    ''' 画面の終了値を設定する
    ''' </summary>
    Private _retResult As String = ""
  ''' <summary>
  ''' Backed by _retResult with no extra logic; no other member of this class reads or writes it.
  ''' </summary>
  Property retResult() As String
    Get
      Return _retResult
    End Get
    Set(ByVal value As String)
      _retResult = value
    End Set
  End Property

  ''' <summary>
  ''' 画面の初期化
  ''' </summary>
  ''' <param name="sender">イベントを発生したオブジェクト</param>
  ''' <param name="e">パラメータ</param>
  Private Sub BaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    ' SetToggleStatus is empty here, so derived forms restore their state by overriding it; it
    ' pairs with SaveToggleStatus, which runs on FormClosing.
    SetToggleStatus()
  End Sub

  ''' <summary>
  ''' 画面の初期化
  ''' </summary>
  Protected Overridable Sub Initialize()

  End Sub
    Protected Overridable Sub InitializeForm()

    End Sub
    ''' <summary>
    ''' 精細の単位入力チェックを行う
    ''' </summary>
    ''' <param name="argControl">チェックするコントロール</param>
    ''' <returns>チェック成功かどうか</returns>
    Protected Overridable Function CheckItem(ByVal argControl As IControlEx) As Boolean
        ' The default accepts every control; derived forms override this. It is called from
        ' CheckGroup and from Control_KeyDown, where a False result stops focus from moving on.
        Return True
    End Function

    ''' <summary>
    ''' 精細のグループ入力チェックを行う
    ''' </summary>
    ''' <returns>チェック成功かどうか</returns>
    Protected Overridable Function CheckGroup() As Boolean
        ' This stays True only while the group check runs, so overrides of CheckItem or CheckGrid
        ' can tell a full check from a single key check; every exit path below resets it.
        m_IsCheckGroup = True
        For Each ctl As IControlEx In m_Controls
            ' This is an exact type comparison, so a subclass of FlexGridEx falls into the Else
            ' branch and is passed to CheckItem.
            If CType(ctl, Control).GetType Is GetType(FlexGridEx) Then
                '明細項目のチェック
                If Not CheckGrid(ctl) Then
                    ctl.SetFocus()
                    m_IsCheckGroup = False
                    Return False
                End If
            Else
                ' コントロールにフォーカスがある場合
                ' チェックでフォーカスが移動される場合、移動されなければ、チェック失敗のため
                ' フォーカスがコントロールにセットされる。(SetAutoValidate()の動作と同じのため)
                m_activeControl = Me.ActiveControl
                If Not CheckItem(ctl) Then
                    If m_activeControl.Equals(Me.ActiveControl) Then
                        ctl.SetFocus()
                    End If
                    m_IsCheckGroup = False
                    Return False
                End If
            End If
        Next
        ' Every control passed, and the first failure ends the loop.
        m_IsCheckGroup = False
        Return True
    End Function

    ''' <summary>
    ''' 明細のグループ入力チェックを行う
    ''' </summary>
    ''' <returns>チェック成功かどうか</returns>
    Protected Overridable Function CheckGrid(ByVal argGrid As Object) As Boolean
        Dim grid As C1FlexGrid = CType(argGrid, C1FlexGrid)
        ' Rows are visited from index 0 up, and the first row that fails stops the scan.
        For row As Integer = 0 To grid.Rows.Count - 1
            If Not CheckGridRow(argGrid, row) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 明細の行単位入力チェックを行う
    ''' </summary>
    ''' <returns>チェック成功かどうか</returns>
    Protected Overridable Function CheckGridRow(ByVal argGrid As Object, ByVal argRow As Integer) As Boolean
        ' The flag means "row is blank": a row counts as blank only if every cell is Nothing or an
        ' empty string, and it passes without any item checks. For example, cells Nothing, "", ""
        ' return True here, while Nothing, "A", "" go on to CheckGridItem from column 0.
        Dim row As Boolean = True
        Dim grid As C1FlexGrid = CType(argGrid, C1FlexGrid)
        Dim col As Integer

        For col = 0 To grid.Cols.Count - 1
            If Utility.Core.ReplaceNullValueAsString(grid(argRow, col), "") <> "" Then
                row = False
                Exit For
            End If
        Next
        If row Then
            Return True
        End If
        For col = 0 To grid.Cols.Count - 1
            If Not CheckGridItem(argGrid, argRow, col) Then
                ' Moving the grid cursor to the failing cell lets the caller's SetFocus put the
                ' user on the cell to fix.
                grid.Row = argRow
                grid.Col = col
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 明細表項目の入力チェックを行う
    ''' </summary>
    ''' <param name="e">CurrentCellの行列</param>
    Protected Overridable Sub C1FlexGrid_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)
        Dim grid As FlexGridEx = CType(sender, FlexGridEx)
        Dim iRow As Integer
        Dim iCol As Integer
        ' grid.Row and grid.Col still hold the cell being left, because the event fires before the
        ' move. The target cell is in e, so the check applies to the old cell.
        iRow = grid.Row
        iCol = grid.Col
        ' Only an Enter press in KeyDown or KeyDownEdit sets this flag, so mouse or arrow-key
        ' moves skip the check. It is cleared after one use, so each Enter arms only one check.
        If m_IsCheckGirdItem Then
            If Not CheckGridItem(sender, iRow, iCol) Then
                ' Cancelling the change keeps the cursor on the cell that failed.
                e.Cancel = True
            End If
            m_IsCheckGirdItem = False
        End If
    End Sub

    ''' <summary>
    ''' 明細表項目の単位入力チェックを行う
    ''' </summary>
    ''' <param name="argGrid">チェックする明細表</param>
    ''' <param name="argRow">行</param>
    ''' <param name="argCol">列</param>
    ''' <returns>チェック成功かどうか</returns>
    Protected Overridable Function CheckGridItem(ByVal argGrid As Object, ByVal argRow As Integer, ByVal argCol As Integer) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' 明細表項目の入力ゲートウェイ
    ''' </summary>
    ''' <param name="e">CurrentCellの行列</param>
    Protected Overridable Sub C1FlexGrid_GateWay_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)
        Try
            ' The wrapper calls the overridable handler and logs any exception through
            ' WriteErrLog.i instead of letting it leave the event. The other GateWay methods
            ' follow the same pattern.
            C1FlexGrid_BeforeRowColChange(sender, e)
        Catch ex As Exception
            WriteErrLog.i(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 明細表項目のRowColChange処理
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_RowColChange(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' 明細表項目のRowColChangeゲートウェイ
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_GateWay_RowColChange(ByVal sender As Object, ByVal e As EventArgs)
        Try
            C1FlexGrid_RowColChange(sender, e)
        Catch ex As Exception
            WriteErrLog.i(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 明細表項目のキー押処理
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim grid As FlexGridEx = CType(sender, FlexGridEx)
        Dim iRow As Integer
        Dim iCol As Integer
        iRow = grid.Row
        iCol = grid.Col
        ' The flag is reset on every key, so any key other than Enter disarms a pending check.
        m_IsCheckGirdItem = False
        If e.KeyCode = Keys.Enter Then
            m_IsCheckGirdItem = True
        End If
    End Sub

    ''' <summary>
    ''' 明細表項目のKeyDownゲートウェイ
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_GateWay_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            C1FlexGrid_KeyDown(sender, e)
        Catch ex As Exception
            WriteErrLog.i(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 明細表項目のKeyDownEdit処理
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_KeyDownEdit(ByVal sender As Object, ByVal e As KeyEditEventArgs)
        Dim grid As FlexGridEx = CType(sender, FlexGridEx)
        Dim iRow As Integer
        Dim iCol As Integer
        iRow = grid.Row
        iCol = grid.Col
        ' This mirrors C1FlexGrid_KeyDown for keys pressed while a cell editor is open, so Enter
        ' during editing also arms the check.
        m_IsCheckGirdItem = False
        If e.KeyCode = Keys.Enter Then
            m_IsCheckGirdItem = True
        End If
    End Sub

    ''' <summary>
    ''' 明細表項目のKeyDownEditゲートウェイ
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_GateWay_KeyDownEdit(ByVal sender As Object, ByVal e As KeyEditEventArgs)
        Try
            C1FlexGrid_KeyDownEdit(sender, e)
        Catch ex As Exception
            WriteErrLog.i(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 明細表項目のEnterイベント処理
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_Enter(ByVal sender As Object, ByVal e As EventArgs)
        Dim ef As C1.Win.C1FlexGrid.C1FlexGrid
        ef = DirectCast(sender, C1.Win.C1FlexGrid.C1FlexGrid)
        If ef.Enabled = True Then
        End If
    End Sub

    ''' <summary>
    ''' 明細表項目のEnterゲートウェイ
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub C1FlexGrid_GateWay_Enter(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Call C1FlexGrid_Enter(sender, e)
        Catch ex As Exception
            Utility.WriteErrLog.i(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Editコントロール項目の入力チェックを行う
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub Edit_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The handler acts only when the box has focus, so text set while another control holds
        ' focus does not trigger the auto-advance.
        If CType(sender, TextBox).Focused Then
            ' m_TextControlName and m_TextControlValue are shared with the DropDown handler. A
            ' repeat notification for the same control and the same text exits here and does not
            ' advance twice.
            If m_TextControlName = CType(sender, TextBox).Name And _
            m_TextControlValue = CType(sender, TextBox).Text Then
                Exit Sub
            End If

            m_TextControlName = CType(sender, TextBox).Name
            m_TextControlValue = CType(sender, TextBox).Text

            '入力文字がMaxLengthより足りないとき押下チェックが動かない対策
            '工夫の余地ありだけど、いろいろ使えそうなのでコレで
            If Utility.Core.Encoding.GetBytes(CType(sender, TextBox).Text).Length > 0 And _
               Utility.Core.Encoding.GetBytes(CType(sender, TextBox).Text).Length = CType(sender, TextBox).MaxLength Then
                Dim nextkey As New KeyEventArgs(Keys.Enter)
                Control_KeyDown(sender, nextkey)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Editコントロール項目の入力ゲートウェイ
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub Edit_GateWay_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Edit_TextChanged(sender, e)
        Catch ex As Exception
            WriteErrLog.i(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Editコントロール項目の入力チェックを行う
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub Edit_DropDownChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' This is the DropDown version of Edit_TextChanged, with the same focus test, repeat
        ' suppression and byte-length auto-advance.
        If CType(sender, DropDown).Focused Then
            If m_TextControlName = CType(sender, DropDown).Name And _
            m_TextControlValue = CType(sender, DropDown).Text Then
                Exit Sub
            End If

            m_TextControlName = CType(sender, DropDown).Name
            m_TextControlValue = CType(sender, DropDown).Text

            '入力文字がMaxLengthより足りないとき押下チェックが動かない対策
            '工夫の余地ありだけど、いろいろ使えそうなのでコレで
            If Utility.Core.Encoding.GetBytes(CType(sender, DropDown).Text).Length > 0 And _
               Utility.Core.Encoding.GetBytes(CType(sender, DropDown).Text).Length = CType(sender, DropDown).MaxLength Then
                Dim nextkey As New KeyEventArgs(Keys.Enter)
                Control_KeyDown(sender, nextkey)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Editコントロール項目の入力ゲートウェイ
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub Edit_GateWay_DropDownChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Edit_DropDownChanged(sender, e)
        Catch ex As Exception
            WriteErrLog.i(ex)
        End Try
    End Sub
    ''' <summary>
    ''' コントロールのGotFocus処理
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub Control_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' コントロールのキー押処理
    ''' </summary>
    ''' <param name="sender">イベントを発生したオブジェクト</param>
    ''' <param name="e">パラメータ</param>
    Protected Overridable Sub Control_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim ctl As IControlEx
        ' The sender must implement IControlEx, or CType throws. This applies to the TextBox and
        ' DropDown senders passed in by the TextChanged handlers.
        ctl = CType(sender, IControlEx)

        Select Case e.KeyCode
            ' Enter and Down move forward only after CheckItem passes, while Up moves back with no
            ' check.
            Case Keys.Enter, Keys.Down
                If CheckItem(ctl) Then
                    ' HasFouceControl is checked first because GetNextControl and GetLastControl
                    ' recurse past disabled or collapsed entries. Without this test, a list where
                    ' every control is disabled or collapsed would give the search no entry to
                    ' stop on.
                    If HasFouceControl() Then
                        GetNextControl(ctl).SetFocus()
                    End If
                End If
            Case Keys.Up
                If HasFouceControl() Then
                    GetLastControl(ctl).SetFocus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' 次のフォーカスがコントロールであるかを検査する
    ''' </summary>
    ''' <returns>次のフォーカスがあるか</returns>
    Private Function HasFouceControl() As Boolean
        Dim result As Boolean = False
        Dim ctl As IControlEx = Nothing
        ' A control counts if it is enabled and not inside a CollapseGroupBox whose
        ' collapseBox.IsPlus is True. The first such control returns True.
        For i As Integer = 0 To m_Controls.Count - 1
            ctl = CType(m_Controls(i), IControlEx)
            If Not GetParentByType(ctl, GetType(Controls.CollapseGroupBox)) Is Nothing Then
                If CType(GetParentByType(ctl, GetType(Controls.CollapseGroupBox)), Controls.CollapseGroupBox).collapseBox.IsPlus Then
                    Continue For
                End If
            End If
            If CType(ctl, Control).Enabled Then
                Return True
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' 指定されたタイプである親コントロールを取得する
    ''' </summary>
    ''' <param name="argCtl">検査する親コントロール</param>
    ''' <param name="type">指定された親コントロールのタイプ</param>
    ''' <returns>指定されたタイプ属性８~９を取得したコントロール</returns>
    Private Function GetParentByType(ByVal argCtl As Control, ByVal type As System.Type) As Control
        ' The method walks up the Parent chain recursively and returns the nearest ancestor whose
        ' type, or whose direct base type, equals the given type, so only one level of inheritance
        ' is matched. It returns Nothing once it reaches a control with no parent.
        If argCtl Is Nothing Then
            Return Nothing
        End If
        If argCtl.Parent Is Nothing Then
            Return Nothing
        End If
        If argCtl.Parent.GetType.BaseType.Equals(type) OrElse _
           argCtl.Parent.GetType.Equals(type) Then
            Return argCtl.Parent
        End If
        Return GetParentByType(argCtl.Parent, type)
    End Function

    ''' <summary>
    ''' 次のコントロールを取得。
    ''' </summary>
    ''' <param name="argCtl">IControlEx</param>
    Private Function GetNextControl(ByVal argCtl As IControlEx) As IControlEx
        Dim ctl As IControlEx = Nothing
        Dim lastCtl As IControlEx
        ' The current control is found by Id, so with duplicate Ids the first occurrence is used.
        ' The candidate is the next index, and the last index wraps to 0; for example, with 3
        ' controls, index 2 goes to index 0.
        For i As Integer = 0 To m_Controls.Count - 1
            lastCtl = CType(m_Controls(i), IControlEx)
            If lastCtl.Id.Equals(argCtl.Id) Then
                If i = m_Controls.Count - 1 Then
                    ctl = CType(m_Controls(0), IControlEx)
                Else
                    ctl = CType(m_Controls(i + 1), IControlEx)
                End If
                ' A candidate is skipped by recursing from it when it sits in a CollapseGroupBox
                ' with IsPlus True, is disabled or hidden, or is an unchecked RadioButtonEx (exact
                ' type). The recursion continues until a candidate passes every test.
                If Not GetParentByType(ctl, GetType(Controls.CollapseGroupBox)) Is Nothing Then
                    If CType(GetParentByType(ctl, GetType(Controls.CollapseGroupBox)), Controls.CollapseGroupBox).collapseBox.IsPlus Then
                        Return GetNextControl(ctl)
                    End If
                End If

                If Not CType(ctl, Control).Enabled Or Not CType(ctl, Control).Visible Then
                    Return GetNextControl(ctl)
                End If

                ' 現在選択されている以外のラジオボタンへのフォーカス移動は禁止()
                If ctl.GetType.Equals(GetType(Controls.RadioButtonEx)) Then
                    If Not CType(ctl, Controls.RadioButtonEx).Checked Then
                        Return GetNextControl(ctl)
                    End If
                End If

                Return ctl
            End If
        Next
        ' This is reached with Nothing only when argCtl's Id is not in m_Controls.
        Return ctl
    End Function
    ''' <summary>
    ''' １つ前のコントロールを取得。
    ''' </summary>
    ''' <param name="argCtl">IControlEx</param>
    Private Function GetLastControl(ByVal argCtl As IControlEx) As IControlEx
        Dim ctl As IControlEx = Nothing
        Dim lastCtl As IControlEx
        ' This mirrors GetNextControl but scans from the end, so with duplicate Ids the last
        ' occurrence matches. Index 0 wraps to Count - 1, and the same skip rules apply.
        For i As Integer = m_Controls.Count - 1 To 0 Step -1
            lastCtl = CType(m_Controls(i), IControlEx)
            If lastCtl.Id.Equals(argCtl.Id) Then
                If i = 0 Then
                    ctl = CType(m_Controls(m_Controls.Count - 1), IControlEx)
                Else
                    ctl = CType(m_Controls(i - 1), IControlEx)
                End If

                If Not GetParentByType(ctl, GetType(Controls.CollapseGroupBox)) Is Nothing Then
                    If CType(GetParentByType(ctl, GetType(Controls.CollapseGroupBox)), Controls.CollapseGroupBox).collapseBox.IsPlus Then
                        Return GetLastControl(ctl)
                    End If
                End If

                If Not CType(ctl, Control).Enabled Or Not CType(ctl, Control).Visible Then
                    Return GetLastControl(ctl)
                End If

                ' 現在選択されている以外のラジオボタンへのフォーカス移動は禁止()
                If ctl.GetType.Equals(GetType(Controls.RadioButtonEx)) Then
                    If Not CType(ctl, Controls.RadioButtonEx).Checked Then
                        Return GetLastControl(ctl)
                    End If
                End If

                Return ctl
            End If
        Next
        Return ctl
    End Function

#Region "DataBase"
    ''' <summary>
    ''' データベースを接続
    ''' </summary>
    Protected Overridable Sub InitializeDatabase()
        Try
            ' The instance is obtained before Connect. If Connect throws, the object is disposed,
            ' the message is shown, and the form disposes itself.
            m_DataAccess = Byd.Connection.DataAccess.GetInstance
            m_DataAccess.Connect()
        Catch ex As Exception
            ' m_DataAccess is still Nothing here if GetInstance itself threw.
            If Not m_DataAccess Is Nothing Then
                m_DataAccess.Dispose()
            End If
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "データベースに接続できません。")
            Me.Dispose()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' コントロールの値をクリアする
    ''' </summary>
    ''' <param name="argGroup">グループキー</param>
    Protected Overridable Sub ClearControlsValue(ByVal argGroup As GroupKey)
        For Each ctl As IControlEx In m_Controls

            ' GetType returns the runtime type, and the match is exact. Grids and radio buttons
            ' are never cleared here, but their subclasses are.
            If ctl.GetType.Equals(GetType(FlexGridEx)) Then
                Continue For
            End If

            If ctl.GetType.Equals(GetType(RadioButtonEx)) Then
                Continue For
            End If

            ' A control is cleared if it belongs to the requested group or to GroupKey.None. For
            ' example, argGroup Detail clears Detail and None controls and leaves Key controls
            ' alone.
            If ctl.Group = argGroup Or ctl.Group = GroupKey.None Then
                ctl.Value = ""
            End If

        Next
    End Sub

    ''' <summary>
    ''' コントロールの値をクリアする
    ''' </summary>
    Protected Overridable Sub ClearControlsValue()
        ' Key controls are cleared first, then Detail; GroupKey.None controls are cleared in both
        ' passes.
        Me.ClearControlsValue(GroupKey.Key)
        Me.ClearControlsValue(GroupKey.Detail)
    End Sub

    ''' <summary>
    ''' The default does no work with argWaitingForm and reports success, so derived forms override
    ''' it to do real processing.
    ''' </summary>
    Public Overridable Function ProcessWithWaitingForm(ByVal argWaitingForm As WaitingForm) As Boolean
        Return True
    End Function

    Public Overridable Function ProcessWithWaitingForm(ByVal argWaitingForm As WaitingForm, ByVal dummy As String) As Boolean
        '第二パラメータは呼び出し元オーバーロード引数の型を一致させるためのダミーなので処理は行わず常にTrueを返却する
        Return True
    End Function

    ''' <summary>
    ''' The default does nothing; derived forms override it to react to a cancel.
    ''' </summary>
    Public Overridable Sub CancelWaitingForm(ByVal argWaitingForm As WaitingForm)
    End Sub

    Public Overridable Sub SaveToggleStatus()
        '派生先で定義
    End Sub
    Public Overridable Sub SetToggleStatus()
        '派生先で定義
    End Sub
    ''' <summary>
    ''' FormClosing fires before the close completes, even if another handler later sets e.Cancel,
    ''' so state can be saved for a close that does not happen.
    ''' </summary>
    Private Sub BaseControl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '画面が閉じるときに状態を保存
        SaveToggleStatus()
    End Sub
End Class

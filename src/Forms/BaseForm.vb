' Builds a base form whose function-button bar and menus come from per-form settings rows, and
' whose clicks are routed by reflection to public parameterless methods of the concrete form. On
' Load it calls InitializeDatabase and Initialize, attaches grid, edit and key handlers to the
' controls in m_Controls, hooks focus handlers across the whole control tree, then runs
' InitializeButtons before InitializeForm. InitializeButtons fills m_GroupHash and m_ButtonHash,
' which SetButtonEnable, SetButtonVisible, GetButton, GetMenuButton and ChangeGomiButton later
' read to find buttons and menu items by their display text. Rows whose panel id is "print"
' instead produce an OkurijyoPrintGroup, whose list-refresh method is queued in updateCommandList
' so that UpdateOkurijyoGroupList can push one DataTable to every such group.
Imports System.ComponentModel
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

Namespace Forms
    ''' <summary>
    ''' Derived forms must set FormID and ProgramName before the form loads, because
    ''' InitializeButtons queries the settings with FormID and InitializeForm shows ProgramName as
    ''' the title.
    ''' </summary>
    Public Class BaseForm
        Inherits BaseControl

#Region "[定数]"

        ''' <summary>
        ''' Layout in pixels: buttons are 100 by 47 inside groups 63 high, and each layer sits 66
        ''' (63 + 3) below the previous one, starting at Y 34.
        ''' </summary>
        Private Shared BUTTON_TOP_PADDING As Integer = 13
        Private Shared BUTTON_PADDING As Integer = 3
        Private Shared BUTTON_WIDTH As Integer = 100
        Private Shared BUTTON_HEIGHT As Integer = 47
        Private Shared GROUP_HEIGHT As Integer = 63
        Private Shared GROUP_TOP As Integer = 34

        ''' <summary>
        ''' Compared with the button_alliment column: 0 lays a group out from the left edge, and any
        ''' other value lays it out from the right edge.
        ''' </summary>
        Private Shared ALLIMENT_LEFT As Integer = 0
        Private Shared ALLIMENT_RIGHT As Integer = 1
#End Region

#Region "コンストラクタ"

        Private m_DataAccess As DataAccess
        Private m_TextControlName As String
        Private m_TextControlValue As String

        ''' <summary>
        ''' Maps a button's raw button_nm to its button_nm2 text, so lookups can find a button by
        ''' either text and ChangeGomiButton can swap between them.
        ''' </summary>
        Protected m_ButtonHash As New Hashtable
        ''' <summary>
        ''' One GroupBox per button_panel_id, created by the first settings row that names that id
        ''' and reused by later rows with the same id.
        ''' </summary>
        Protected m_GroupHash As New Dictionary(Of String, GroupBox)

        ''' <summary>
        ''' Holds the SetOkurijyoList delegate of each print group that InitializeButtons creates,
        ''' in creation order.
        ''' </summary>
        Private updateCommandList As System.Collections.Generic.List(Of UpdateOkurijyoPrintList)

        ''' <summary>
        ''' Stored in each GroupBox.Tag so that GetGroupLocation can compare the layer and side of
        ''' groups; the values come from the first row of that panel id.
        ''' </summary>
        Private Structure GROUP_PROPERTY
            Dim ALLIMENT As Integer
            Dim LAYER As Integer
        End Structure

        ''' <summary>
        ''' Matches the signature of OkurijyoPrintGroup.SetOkurijyoList, so each print group's
        ''' instance method can be queued and later invoked with the same table.
        ''' </summary>
        Private Delegate Sub UpdateOkurijyoPrintList(ByVal data As DataTable, ByVal valueName As String, ByVal textName As String)

        Public Sub New()
            ' この呼び出しは Windows フォーム デザイナで必要です。
            InitializeComponent()
            ' The list must exist before Load, because InitializeButtons adds to it while the Load
            ' handler runs.
            Me.updateCommandList = New System.Collections.Generic.List(Of UpdateOkurijyoPrintList)
        End Sub

#End Region

#Region "Loadイベント"

        ''' <summary>
        ''' MyBase.OnLoad is what raises the Load event, so in the designer neither BaseForm_Load
        ''' nor any derived Load handler runs.
        ''' </summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            If Not DesignMode Then
                MyBase.OnLoad(e)
            End If
        End Sub
#End Region

#Region "プロパティ定義"

        Private m_Member As String
        Private m_UserID As String
        Private m_GroupID As String
        Private m_ProgramName As String
        Private m_FormID As String
        Private m_FncCount As Integer


        Public Property Member() As String
            Get
                Return Me.m_Member
            End Get
            Set(ByVal value As String)
                Me.m_Member = value
            End Set
        End Property

        Public Property UserID() As String
            Get
                Return Me.m_UserID
            End Get
            Set(ByVal value As String)
                Me.m_UserID = value
            End Set
        End Property

        Public Property GroupID() As String
            Get
                Return Me.m_GroupID
            End Get
            Set(ByVal value As String)
                Me.m_GroupID = value
            End Set
        End Property

        ''' <summary>
        ''' Copied into lblPGNM by InitializeForm, so it is only shown if it is set before Load.
        ''' </summary>
        Public Property ProgramName() As String
            Get
                Return Me.m_ProgramName
            End Get
            Set(ByVal value As String)
                Me.m_ProgramName = value
            End Set
        End Property

        ''' <summary>
        ''' Passed to T070FormSetting.GetMenuButtonData during Load to select which buttons and menu
        ''' items this form receives.
        ''' </summary>
        Public Property FormID() As String
            Get
                Return Me.m_FormID
            End Get
            Set(ByVal value As String)
                Me.m_FormID = value
            End Set
        End Property

        Public Property FncCount() As Integer
            Get
                Return Me.m_FncCount
            End Get
            Set(ByVal value As Integer)
                Me.m_FncCount = value
            End Set
        End Property

        Private m_OkurijyoPrintGroup As OkurijyoPrintGroup

        ''' <summary>
        ''' The getter searches only the direct children of pnlFnc for the first control whose exact
        ''' type is OkurijyoPrintGroup, and caches it; subclasses do not match, and it returns
        ''' Nothing until such a group exists.
        ''' </summary>
        Public Property OkurijyoPrint() As OkurijyoPrintGroup
            Get
                If m_OkurijyoPrintGroup Is Nothing Then
                    For Each items As Control In Me.pnlFnc.Controls
                        If items.GetType.Equals(GetType(OkurijyoPrintGroup)) Then
                            m_OkurijyoPrintGroup = items
                            Exit For
                        End If
                    Next
                Else
                    Return m_OkurijyoPrintGroup
                End If
                Return m_OkurijyoPrintGroup
            End Get
            Set(ByVal value As OkurijyoPrintGroup)

            End Set
        End Property
#End Region

#Region "データベースへのアクセス処理"

        ''' <summary>
        ''' 初期表示処理
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Private Sub BaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

            ' Repeats the OnLoad guard, for the case where the Load event is raised while in
            ' design mode.
            If Me.DesignMode Then
                Return
            End If

            '共通初期化
            Me.InitializeDatabase()

            '各種初期化
            Me.Initialize()

            'プロジェクト毎の初期化
            For Each ctrl As Control In Me.m_Controls
                ' Exact type match, so a subclass of FlexGridEx falls through to the Else branch
                ' and gets the general handlers instead of the grid ones.
                If ctrl.GetType Is GetType(Controls.FlexGridEx) Then
                    AddHandler CType(ctrl, Controls.FlexGridEx).KeyDown, AddressOf C1FlexGrid_GateWay_KeyDown
                    AddHandler CType(ctrl, C1.Win.C1FlexGrid.C1FlexGridBase).KeyDownEdit, New C1.Win.C1FlexGrid.KeyEditEventHandler(AddressOf C1FlexGrid_GateWay_KeyDownEdit)
                    AddHandler CType(ctrl, C1.Win.C1FlexGrid.C1FlexGridBase).BeforeRowColChange, New C1.Win.C1FlexGrid.RangeEventHandler(AddressOf C1FlexGrid_GateWay_BeforeRowColChange)
                    AddHandler CType(ctrl, C1.Win.C1FlexGrid.C1FlexGridBase).RowColChange, AddressOf C1FlexGrid_GateWay_RowColChange
                    AddHandler CType(ctrl, Controls.FlexGridEx).Enter, AddressOf C1FlexGrid_GateWay_Enter
                Else
                    ' Only controls whose immediate base type is EditBase get the TextChanged
                    ' hook; deeper subclasses do not, and the cast requires EditBase to derive
                    ' from TextBox.
                    If ctrl.GetType.BaseType Is GetType(Controls.EditBase) Then
                        AddHandler CType(ctrl, TextBox).TextChanged, AddressOf Edit_GateWay_TextChanged
                    End If
                    ' Every non-grid control in m_Controls gets Control_KeyDown; DropDown,
                    ' CheckBoxEx and RadioButtonEx also route their KeyDownDown and KeyDownUp
                    ' events to that same handler.
                    AddHandler CType(ctrl, Control).KeyDown, AddressOf Control_KeyDown
                    If ctrl.GetType Is GetType(Controls.DropDown) Then
                        AddHandler CType(ctrl, Controls.DropDown).KeyDownDown, AddressOf Control_KeyDown
                        AddHandler CType(ctrl, Controls.DropDown).KeyDownUp, AddressOf Control_KeyDown
                        AddHandler CType(ctrl, Controls.DropDown).TextChanged, AddressOf Edit_GateWay_DropDownChanged
                    End If
                    If ctrl.GetType Is GetType(Controls.CheckBoxEx) Then
                        AddHandler CType(ctrl, Controls.CheckBoxEx).KeyDownDown, AddressOf Control_KeyDown
                        AddHandler CType(ctrl, Controls.CheckBoxEx).KeyDownUp, AddressOf Control_KeyDown
                    End If
                    If ctrl.GetType Is GetType(Controls.RadioButtonEx) Then
                        AddHandler CType(ctrl, Controls.RadioButtonEx).KeyDownDown, AddressOf Control_KeyDown
                        AddHandler CType(ctrl, Controls.RadioButtonEx).KeyDownUp, AddressOf Control_KeyDown
                    End If
                End If
            Next
            ' Walks all of Me.Controls recursively, not only m_Controls, so that focus handlers
            ' also reach controls nested in containers.
            BindingControlGotFocusMethod(Me.Controls)

            'フォーム毎の初期化
            Me.InitializeButtons()
            ' Runs after InitializeButtons, so an override can already adjust the generated
            ' buttons and menu items.
            Me.InitializeForm()
        End Sub

        Protected Overrides Sub InitializeForm()
            ' Without a logged-in member, it asks the application to exit, and the Return skips
            ' the header labels.
            If SystemContext.ComMemberID Is Nothing Then
                MessageBox.Show("ログイン画面から起動してください。", "情報", MessageBoxButtons.OK)
                Application.Exit()
                Return
            End If
            Me.lblPGNM.Text = Me.m_ProgramName
            Me.lblMemberID.Text = "会員ID：" + SystemContext.ComMemberID
            ' When there is no login group, the group label is blanked and the user label moves up
            ' 25 pixels into the freed space.
            If String.IsNullOrEmpty(SystemContext.LoginGroupID.Trim()) Then
                Me.lblGroup.Text = ""
                Me.lblUserNM.Location = New System.Drawing.Point(Me.lblUserNM.Location.X, Me.lblUserNM.Location.Y - 25)
            Else
                Me.lblGroup.Text = "グループ：" + SystemContext.LoginGroupNM
            End If
            Me.lblUserNM.Text = "ユーザー：" + SystemContext.LoginUserNM
        End Sub

        ''' <summary>
        ''' Recursion rules: a TrueDbGridEx gets Enter and is not descended into; a TabControlEx
        ''' gets Enter and is descended into; any other control with children is only descended
        ''' into; a leaf control gets Enter. Plain containers such as panels are therefore never
        ''' hooked themselves.
        ''' </summary>
        Private Sub BindingControlGotFocusMethod(ByVal controls As Control.ControlCollection)

            For Each ctrl As Control In controls
                If ctrl.GetType Is GetType(TrueDbGridEx) Then
                    AddHandler ctrl.Enter, AddressOf Control_GotFocus
                ElseIf ctrl.GetType Is GetType(TabControlEx) Then
                    AddHandler ctrl.Enter, AddressOf Control_GotFocus
                    Me.BindingControlGotFocusMethod(ctrl.Controls)
                ElseIf ctrl.Controls.Count > 0 Then
                    Me.BindingControlGotFocusMethod(ctrl.Controls)
                Else
                    AddHandler ctrl.Enter, AddressOf Control_GotFocus
                End If
            Next
        End Sub

        ''' <summary>
        ''' ファンクションボタンアクティブ指定
        ''' </summary>
        ''' <param name="argButtonNM">ファンクションボタンテキスト</param>
        ''' <param name="isEnable">アクティブモード</param>
        ''' <remarks></remarks>
        Public Sub SetButtonEnable(ByVal argButtonNM As String, ByVal isEnable As Boolean)
            ' Applies the change to at most one button in each group and to the first matching
            ' menu item. argButtonNM may be either the primary text or its mapped alternative.
            For Each group As GroupBox In m_GroupHash.Values
                SetButtonEnable(argButtonNM, isEnable, group)
            Next

            Dim menu As Controls.ToolStripMenuItemEx = GetMenuButton(argButtonNM)
            If menu IsNot Nothing Then
                menu.Enabled = isEnable
            End If
        End Sub

        ''' <summary>
        ''' ファンクションボタン表示指定
        ''' </summary>
        ''' <param name="argButtonNM">ファンクションボタンテキスト</param>
        ''' <param name="isVisible">表示モード</param>
        ''' <remarks></remarks>
        Public Sub SetButtonVisible(ByVal argButtonNM As String, ByVal isVisible As Boolean)
            ' Same search as SetButtonEnable, but sets visibility of the matching button in each
            ' group and of the matching menu item.
            For Each group As GroupBox In m_GroupHash.Values
                SetButtonVisible(argButtonNM, isVisible, group)
            Next

            Dim menu As Controls.ToolStripMenuItemEx = GetMenuButton(argButtonNM)
            If menu IsNot Nothing Then
                menu.Visible = isVisible
            End If
        End Sub

        ''' <summary>
        ''' タイトル背景色指定
        ''' </summary>
        ''' <param name="argColor">背景色</param>
        ''' <remarks></remarks>
        Public Sub SetTitleColor(ByVal argColor As Color)
            Me.lblPGNM.BackColor = argColor
        End Sub

        ''' <summary>
        ''' For Each casts every child of the group to FunctionButton, so a group must hold only
        ''' FunctionButton controls.
        ''' </summary>
        Private Sub SetButtonEnable(ByVal argButtonNM As String, ByVal isEnable As Boolean, _
                                    ByVal argGroup As GroupBox)
            For Each button As Controls.FunctionButton In argGroup.Controls
                ' Texts are compared with line breaks and "@1" removed on both sides: a call with
                ' "Save@1F1" matches a button showing "Save", a line break, then "F1", since both
                ' reduce to "SaveF1".
                If button.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) Then
                    button.Enabled = isEnable
                    Return
                End If
                ' Second chance: if the requested name is a key of m_ButtonHash, the button may
                ' currently be showing the mapped alternative text, for example after
                ' ChangeGomiButton switched it.
                If m_ButtonHash.Contains(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) AndAlso _
                  button.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(m_ButtonHash.Item(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty))) Then
                    button.Enabled = isEnable
                    Return
                End If
            Next
        End Sub

        Private Sub SetButtonVisible(ByVal argButtonNM As String, ByVal isVisible As Boolean, _
                                    ByVal argGroup As GroupBox)
            ' Same two-step match as the enable overload, stopping at the first match in the
            ' group.
            For Each button As Controls.FunctionButton In argGroup.Controls
                If button.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) Then
                    button.Visible = isVisible
                    Return
                End If
                If m_ButtonHash.Contains(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) AndAlso _
                  button.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(m_ButtonHash.Item(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty))) Then
                    button.Visible = isVisible
                    Return
                End If
            Next
        End Sub

        ''' <summary>
        ''' ファンクションボタン取得
        ''' </summary>
        ''' <param name="argButtonNM">ファンクションボタンテキスト</param>
        ''' <returns>FinctionButtonクラス</returns>
        ''' <remarks></remarks>
        Private Function GetButton(ByVal argButtonNM As String) As Controls.FunctionButton
            ' Matches on direct text only, ignoring m_ButtonHash, and returns the first match
            ' across all groups or Nothing if no button matches.
            For Each group As GroupBox In m_GroupHash.Values
                For Each button As Controls.FunctionButton In group.Controls
                    If button.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) Then
                        Return button
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Searches the File, View, Edit and Tool menus in that order and returns the first item
        ''' whose text matches the name or its mapped alternative. A missing Hashtable key yields
        ''' Nothing, and String.Equals(Nothing) is False, so names without an alternative just fail
        ''' the second test.
        ''' </summary>
        Private Function GetMenuButton(ByVal argButtonNM As String) As Controls.ToolStripMenuItemEx
            For Each item As Controls.ToolStripMenuItemEx In ファイルToolStripMenuItem.DropDownItems
                If item.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) Then
                    Return item
                End If
                If item.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(m_ButtonHash.Item(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty))) Then
                    Return item
                End If
            Next
            For Each item As Controls.ToolStripMenuItemEx In 表示ToolStripMenuItem.DropDownItems
                If item.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) Then
                    Return item
                End If
                If item.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(m_ButtonHash.Item(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty))) Then
                    Return item
                End If
            Next
            For Each item As Controls.ToolStripMenuItemEx In 編集ToolStripMenuItem.DropDownItems
                If item.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) Then
                    Return item
                End If
                If item.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(m_ButtonHash.Item(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty))) Then
                    Return item
                End If
            Next
            For Each item As Controls.ToolStripMenuItemEx In ツールToolStripMenuItem.DropDownItems
                If item.Text.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty).Equals(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty)) Then
                    Return item
                End If
                If item.Text.Equals(m_ButtonHash.Item(argButtonNM.Replace(vbCrLf, String.Empty).Replace("@1", String.Empty))) Then
                    Return item
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Shared click handler for buttons and menu items: it reads the control's Method name and
        ''' invokes the public method of that name on the actual form type with no arguments. If no
        ''' method has that name, a settings error is shown. Exceptions raised inside the invoked
        ''' method arrive here wrapped in a TargetInvocationException.
        ''' </summary>
        Private Sub DoAction(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim method As String
                Dim refrect As MethodInfo
                ' Exact type checks, so a sender of any other type, including a subclass of these
                ' two, is ignored silently.
                If sender.GetType.Equals(GetType(Controls.FunctionButton)) Then
                    method = CType(sender, Controls.FunctionButton).Method
                    refrect = Me.GetType.GetMethod(method)
                    If refrect Is Nothing Then
                        MessageBox.Show("例外が発生しました。起動用設定値を確認してください。", "エラー")
                    Else
                        refrect.Invoke(Me, Nothing)
                    End If
                ElseIf sender.GetType.Equals(GetType(Controls.ToolStripMenuItemEx)) Then
                    method = CType(sender, Controls.ToolStripMenuItemEx).Method
                    refrect = Me.GetType.GetMethod(method)
                    If refrect Is Nothing Then
                        MessageBox.Show("例外が発生しました。起動用設定値を確認してください。", "エラー")
                    Else
                        refrect.Invoke(Me, Nothing)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, "エラー")
            End Try
        End Sub

        ''' <summary>
        ''' T070FormSettingから得た情報をインスタンス生成する
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub InitializeButtons()
            ' Rows are processed in the order they are returned. A row with object_kbn "0" becomes
            ' a button-bar element, and any other value becomes a menu item, so buttons in one
            ' group appear left to right in row order.
            Dim dt As DataTable = T070FormSetting.GetMenuButtonData(m_FormID)
            Dim menuGroup As ToolStripMenuItem = Nothing
            Dim group As GroupBox = Nothing

            ''メニュー追加
            For Each row As DataRow In dt.Rows
                If Utility.Core.ReplaceNullValueAsString(row.Item("object_kbn"), String.Empty) = "0" Then
                    ' The panel id "print" creates a print group instead of an ordinary button
                    ' group.
                    If Utility.Core.ReplaceNullValueAsString(row.Item("button_panel_id"), String.Empty).Equals("print") Then
                        '発送リスト選択グループ
                        Dim spList As New OkurijyoPrintGroup

                        ' The print group sits at the left edge of its layer: layer 1 gives Y = 34
                        ' + 1 * 66 = 100.
                        Dim layer As Integer = DBHelper.GetInt(row.Item("button_panel_layer"))
                        spList.Location = New Point(
                           BUTTON_PADDING,
                           GROUP_TOP + (layer * (GROUP_HEIGHT + BUTTON_PADDING)))

                        spList.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
                        ' The group's command button dispatches through DoAction like every other
                        ' function button, using this row's method_nm.
                        spList.cmdOkurijyo.Method = Utility.Core.ReplaceNullValueAsString(row.Item("method_nm"), String.Empty)

                        'イベント登録とバインディングを追加
                        AddHandler spList.cmdOkurijyo.Click, AddressOf DoAction

                        ' Selection changes go to the overridable hook, so each derived form
                        ' decides what a new selection means.
                        AddHandler spList.cmbOkurijyo.SelectedIndexChanged, AddressOf OkurijyoGroupSelectChanged

                        ' The delegate is bound to this particular group instance, so
                        ' UpdateOkurijyoGroupList refreshes every print group created here.
                        Dim UpdateMethod As New UpdateOkurijyoPrintList(AddressOf spList.SetOkurijyoList)

                        Me.updateCommandList.Add(UpdateMethod)

                        ' The print group is never put into m_GroupHash, so button lookups and
                        ' GetGroupLocation do not take it into account.
                        pnlFnc.Controls.Add(spList)
                    Else

                        ' Later rows reuse the existing group, whose Tag keeps the side and layer
                        ' of its first row, while lines further down place it using the current
                        ' row's values.
                        If m_GroupHash.ContainsKey(Utility.Core.ReplaceNullValueAsString(row.Item("button_panel_id"), String.Empty)) Then
                            group = m_GroupHash.Item(Utility.Core.ReplaceNullValueAsString(row.Item("button_panel_id"), String.Empty))
                        Else
                            group = New GroupBox
                            group.Name = Utility.Core.ReplaceNullValueAsString(row.Item("button_panel_id"), String.Empty)
                            Dim propery As New GROUP_PROPERTY
                            propery.ALLIMENT = DBHelper.GetInt(row.Item("button_alliment"))
                            propery.LAYER = DBHelper.GetInt(row.Item("button_panel_layer"))
                            group.Tag = propery
                            m_GroupHash.Add(group.Name, group)
                            pnlFnc.Controls.Add(group)
                            ' Recomputed each time a new group is created. Layer 0 gives 34 + (0 +
                            ' 1) * 66 = 100.
                            pnlFnc.Height = GROUP_TOP + (DBHelper.GetInt(row.Item("button_panel_layer")) + 1) * (GROUP_HEIGHT + BUTTON_PADDING)
                        End If
                        ' Overwritten for every row of the panel, so the last row's
                        ' button_panel_nm becomes the group caption.
                        group.Text = Utility.Core.ReplaceNullValueAsString(row.Item("button_panel_nm"), String.Empty)

                        Dim button As New Controls.FunctionButton
                        button.Size = New Size(BUTTON_WIDTH, BUTTON_HEIGHT)
                        ' Name keeps the raw button_nm, while Text turns each "@1" into a line
                        ' break, so "@1" in the settings marks where the caption wraps.
                        button.Name = Utility.Core.ReplaceNullValueAsString(row.Item("button_nm"), String.Empty)
                        button.Text = Utility.Core.ReplaceNullValueAsString(row.Item("button_nm"), String.Empty).Replace("@1", vbCrLf)
                        ' X comes from the child count before the add, at 3 + n * 106, so the
                        ' third button (n = 2) lands at X 215.
                        button.Location = New Point(BUTTON_PADDING + (group.Controls.Count * ((BUTTON_PADDING * 2) + BUTTON_WIDTH)), BUTTON_TOP_PADDING)
                        ' Relies on VB's implicit String-to-Boolean conversion, so button_enable
                        ' must hold text such as "True", "False" or a number.
                        button.Enabled = Utility.Core.ReplaceNullValueAsString(row.Item("button_enable"), String.Empty)
                        button.Method = Utility.Core.ReplaceNullValueAsString(row.Item("method_nm"), String.Empty)
                        ' ResourceManager.GetObject returns Nothing for an unknown name, so a
                        ' missing icon leaves the button without an image.
                        Dim resObj As Object = ResourceManager.GetObject(Utility.Core.ReplaceNullValueAsString(row.Item("icon_nm"), String.Empty), resourceCulture)
                        If resObj IsNot Nothing Then
                            button.Image = CType(resObj, Bitmap)
                        End If
                        button.TextImageRelation = TextImageRelation.ImageBeforeText

                        AddHandler button.Click, AddressOf DoAction

                        group.Controls.Add(button)

                        ' Hashtable.Add throws on a duplicate key, so each button_nm with a
                        ' button_nm2 may appear only once across the rows.
                        If Utility.Core.ReplaceNullValueAsString(row.Item("button_nm2"), String.Empty) <> String.Empty Then
                            m_ButtonHash.Add(Utility.Core.ReplaceNullValueAsString(row.Item("button_nm"), String.Empty), Utility.Core.ReplaceNullValueAsString(row.Item("button_nm2"), String.Empty))
                        End If

                        Dim layer As Integer = DBHelper.GetInt(row.Item("button_panel_layer"))
                        Dim alliment As Integer = DBHelper.GetInt(row.Item("button_alliment"))
                        Dim location As Point
                        ' Width grows with each added button, at n * 106, so a group with three
                        ' buttons is 318 wide.
                        group.Size = New Size(group.Controls.Count * ((BUTTON_PADDING * 2) + BUTTON_WIDTH), GROUP_HEIGHT)
                        ' Recomputed after every button, so a right-aligned group moves left as it
                        ' widens.
                        location = GetGroupLocation(group.Name, group.Tag)
                        ' On the right side, location.X is a right-edge reference: with a form 800
                        ' wide, a first right group of two buttons gets 800 - 9 = 791, so its X is
                        ' 791 - (212 + 3) = 576.
                        If alliment = ALLIMENT_LEFT Then 'データーの場所がLEFTなら
                            group.Location = New Point(location.X, GROUP_TOP + (layer * (GROUP_HEIGHT + BUTTON_PADDING)))
                            group.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left
                        Else
                            group.Location = New Point(location.X - (group.Size.Width + BUTTON_PADDING), GROUP_TOP + (layer * (GROUP_HEIGHT + BUTTON_PADDING)))
                            group.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
                        End If
                    End If

                Else
                    ' Only F, E, V and T select a menu. Any other value keeps the menu chosen by
                    ' the previous menu row, so the first menu row must hold one of these four
                    ' codes.
                    Dim kbn As String = Utility.Core.ReplaceNullValueAsString(row.Item("menu_kbn"), String.Empty)
                    If kbn = "F" Then
                        menuGroup = ファイルToolStripMenuItem
                    ElseIf kbn = "E" Then
                        menuGroup = 編集ToolStripMenuItem
                    ElseIf kbn = "V" Then
                        menuGroup = 表示ToolStripMenuItem
                    ElseIf kbn = "T" Then
                        menuGroup = ツールToolStripMenuItem
                    End If

                    ' Shows the parent menu as soon as it receives an item.
                    menuGroup.Visible = True
                    Dim item As New Controls.ToolStripMenuItemEx
                    item.Text = Utility.Core.ReplaceNullValueAsString(row.Item("button_nm"), String.Empty)

                    '20110801 ショートカットキー不正の為修正
                    Dim kobetu() As String = Utility.Core.ReplaceNullValueAsString(row.Item("button_nm2"), String.Empty).Split("+")
                    ' For menu rows, button_nm2 holds a shortcut split on "+": one part gives a
                    ' single key code, two parts are combined with Or as a modifier plus a key,
                    ' and any other count leaves no shortcut. Menu rows never add to m_ButtonHash.
                    If kobetu.Length = 1 Then
                        item.ShortcutKeys = KeyMap.GetKeyCode(kobetu(0))
                    ElseIf kobetu.Length = 2 Then
                        item.ShortcutKeys = KeyMap.GetKeyCode(kobetu(0)) Or KeyMap.GetKeyCode(kobetu(1))
                    End If
                    Dim resObj As Object = ResourceManager.GetObject(Utility.Core.ReplaceNullValueAsString(row.Item("icon_nm"), String.Empty), resourceCulture)

                    If resObj IsNot Nothing Then
                        item.Image = CType(resObj, Bitmap)
                    End If
                    ' Uses the same String-to-Boolean conversion as the buttons, so the same
                    ' values are allowed.
                    item.Enabled = Utility.Core.ReplaceNullValueAsString(row.Item("button_enable"), String.Empty)
                    item.Method = Utility.Core.ReplaceNullValueAsString(row.Item("method_nm"), String.Empty)

                    AddHandler item.Click, AddressOf DoAction

                    menuGroup.DropDownItems.Add(item)
                End If
            Next
        End Sub

        ''' <summary>
        ''' 描画位置を取り出す
        ''' </summary>
        ''' <param name="argName"></param>
        ''' <param name="properties"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetGroupLocation(ByVal argName As String, ByVal properties As GROUP_PROPERTY) As Point
            ' Walks m_GroupHash. For each group whose name sorts before argName and has the same
            ' layer and side, it records the point just right of that group (left side) or that
            ' group's own location (right side); the last such group seen wins. On reaching
            ' argName, it returns the recorded point, or the edge start when nothing was recorded.
            ' Example: group "A" at X 3, width 212, then "B" on the same layer and left side gives
            ' 3 + 212 + 3 = 218.
            Dim location As New Point
            For Each group As GroupBox In m_GroupHash.Values
                If group.Name < argName Then
                    If CType(group.Tag, GROUP_PROPERTY).LAYER.Equals(properties.LAYER) AndAlso CType(group.Tag, GROUP_PROPERTY).ALLIMENT.Equals(properties.ALLIMENT) Then
                        If properties.ALLIMENT = ALLIMENT_LEFT Then
                            location = New Point(group.Location.X + group.Width + BUTTON_PADDING, group.Location.Y)
                        Else
                            location = group.Location
                        End If
                    End If
                End If
                If group.Name.Equals(argName) Then
                    ' Comparing a Point with Nothing tests for (0, 0), so a recorded location at
                    ' the origin counts as none.
                    If location = Nothing Then
                        If properties.ALLIMENT = ALLIMENT_LEFT Then
                            Return New Point(BUTTON_PADDING, GROUP_TOP + properties.LAYER * (GROUP_HEIGHT + BUTTON_PADDING))
                        Else
                            ' The right-side start is the form width minus 9, which the caller
                            ' then reduces by the group width plus padding.
                            Return New Point(Me.Width - BUTTON_PADDING * 3, GROUP_TOP + properties.LAYER * (GROUP_HEIGHT + BUTTON_PADDING))
                        End If
                    Else
                        Exit For
                    End If
                End If
            Next
            Return location
        End Function

        ''' <summary>
        ''' While this is Nothing, ResourceManager.GetObject resolves names against the current UI
        ''' culture.
        ''' </summary>
        Private resourceCulture As Global.System.Globalization.CultureInfo
        Private resourceMan As Global.System.Resources.ResourceManager

        <EditorBrowsable(EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Created once on first use, over the named resource set in the assembly that
                ' holds My.Resources.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.pelrora.LabelPrintClient.Z01I01V01.Resources", GetType(My.Resources.Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' True replaces each mapped button's primary text with its alternative, on both the button
        ''' and its menu item; False finds them by the alternative and restores the primary text.
        ''' Every mapped button is expected to exist in the state being switched from, since
        ''' GetButton returns Nothing otherwise.
        ''' </summary>
        Public Sub ChangeGomiButton(ByVal isGomi As Boolean)
            Dim button As Controls.FunctionButton = Nothing
            Dim menu As Controls.ToolStripMenuItemEx = Nothing

            For Each str As String In m_ButtonHash.Keys
                Dim replace As String = m_ButtonHash.Item(str)
                If isGomi Then
                    button = GetButton(str)
                    button.Text = replace
                    menu = GetMenuButton(str)
                    If menu IsNot Nothing Then menu.Text = replace
                Else
                    button = GetButton(replace)
                    button.Text = str
                    menu = GetMenuButton(replace)
                    If menu IsNot Nothing Then menu.Text = str
                End If
            Next
        End Sub

        ''' <summary>
        ''' 画像を追加する
        ''' </summary>
        ''' <param name="imgName">画像の名称</param>
        ''' <param name="location">初期表示時の座標</param>
        ''' <remarks></remarks>
        Public Sub AddImage(ByVal imgName As String, ByVal location As Point)
            ' The PictureBox is added to pnlFnc even when the resource name is unknown, in which
            ' case it has no image and auto-sizes to nothing visible.
            Dim pic As New PictureBox
            Dim resObj As Object = ResourceManager.GetObject(imgName, resourceCulture)
            If resObj IsNot Nothing Then
                pic.Image = CType(resObj, Bitmap)
            End If

            pic.Location = location
            pic.SizeMode = PictureBoxSizeMode.AutoSize
            Me.pnlFnc.Controls.Add(pic)
        End Sub

#Region "発送物選択イベント"

        ''' <summary>
        ''' メニューボタン押下時の処理
        ''' </summary>
        ''' <param name="sender">呼出元Object</param>
        ''' <param name="e">イベントクラス</param>
        ''' <remarks>実装先で任意実装</remarks>
        Protected Overridable Sub ExecutePrintCommand(sender As Object, e As EventArgs)

        End Sub

        ''' <summary>
        ''' 発送物選択変更時の処理
        ''' </summary>
        ''' <param name="sender">呼出元Object</param>
        ''' <param name="e">イベントクラス</param>
        ''' <remarks>実装先で任意実装</remarks>
        Protected Overridable Sub OkurijyoGroupSelectChanged(sender As Object, e As EventArgs)

        End Sub

        ''' <summary>
        ''' 発送物選択グループを更新する
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub UpdateOkurijyoGroupList(ByVal data As System.Data.DataTable, ByVal valueName As String, ByVal textName As String)
            ' Passes the same table and column names to every queued print group, in creation
            ' order, and does nothing when no print group was created.
            For Each updateMethod As UpdateOkurijyoPrintList In Me.updateCommandList
                updateMethod.Invoke(data, valueName, textName)
            Next
        End Sub
#End Region

#End Region

    End Class
End Namespace

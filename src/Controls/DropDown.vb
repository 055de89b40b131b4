' Extends the combo box with the IControlEx contract and two value modes. In free-text mode Value
' reads and writes Text. After a SetItems overload binds a list of Value/Text pairs, it uses
' SelectedValue instead. Lists come from a DropDownItems collection or from rows of the
' code-master table for the category in KBN_NAME. While the list is closed, Up and Down are
' intercepted and re-raised as KeyDownUp/KeyDownDown events for the form to handle. IsRequired
' sets the resting background, and the focus handlers switch between it and FocusColor.
Namespace Controls

    <System.ComponentModel.DesignerCategory("code")> _
    Public Class DropDown
        Inherits ComboBox
        Implements IControlEx

        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Windows key-down message id, matched in PreProcessMessage.
        ''' </summary>
        Private Const WM_KEYDOWN As Integer = &H100

        Public Sub New()
            Me.InitializeComponent()
        End Sub

        ''' <summary>
        ''' リソースをクリーンアップ
        ''' </summary>
        ''' <param name="disposing"></param>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (Me.components Is Nothing) Then
                    Me.components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

        Public Event KeyDownDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        '―― 下矢印キー押下時発生
        Public Event KeyDownUp(ByVal sender As Object, ByVal e As KeyEventArgs)
        '―― 上矢印キー押下時発生

        ''' <summary>コントロールID</summary>
        Public ReadOnly Property Id As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property

        ''' <summary>
        ''' False until a binding SetItems call succeeds; nothing in this class sets it back to
        ''' False.
        ''' </summary>
        Private m_DataBindMode As Boolean = False
        ''' <summary>コントロール値</summary>
        Public Overridable Shadows Property Value As Object Implements IControlEx.Value
            Get
                If m_DataBindMode Then
                    Return Me.SelectedValue
                    '―― バインドモードの場合、SelectedValue が戻り値
                Else
                    Return Me.Text
                End If
            End Get
            Set(ByVal Value As Object)
                If m_DataBindMode Then
                    ' In bind mode the value is matched against the ValueMember column, so it must
                    ' be one of the item values.
                    Me.SelectedValue = Value
                Else
                    Me.Text = Value
                    ' Setting Text alone can leave an earlier item selected. An empty value also
                    ' sets SelectedIndex to -1, so no item stays selected.
                    If (Value = String.Empty) Then Me.SelectedIndex = -1
                End If
            End Set
        End Property

        Private m_Group As GroupKey = GroupKey.None
        ''' <summary>コントロール種類</summary>
        Public Property Group As GroupKey Implements IControlEx.Group
            Get
                Return m_Group
            End Get
            Set(ByVal value As GroupKey)
                m_Group = value
            End Set
        End Property

        Private m_GuideText As String
        ''' <summary>ガイドテキスト</summary>
        Public Property GuideText As String Implements IControlEx.GuideText
            Get
                Return m_GuideText
            End Get
            Set(ByVal value As String)
                m_GuideText = value
            End Set
        End Property

        Private m_CanCustomilze As Boolean = True
        ''' <summary>ユーザー独自のカスタマイズ可能か</summary>
        Public Overridable Property CanCustomilze As Boolean
            Get
                Return m_CanCustomilze
            End Get
            Set(ByVal value As Boolean)
                m_CanCustomilze = value
            End Set
        End Property

        ''' <summary>カーソルキー使用の処理</summary>
        Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
            ' Returning True marks the key as handled, so the closed combo box does not step to
            ' the next item. With the list dropped down, arrows fall through to the base and move
            ' within the list.
            If msg.Msg = WM_KEYDOWN Then
                '―― WM_KEYDOWN メッセージを検出した場合
                Select Case msg.WParam.ToInt32
                    Case Convert.ToInt32(Keys.Up) '（上矢印キー）
                        If Not Me.DroppedDown Then
                            '―― ドロップダウンリストが表示されていない場合
                            If Me.KeyDownUpEvent IsNot Nothing Then
                                RaiseEvent KeyDownUp(Me, New KeyEventArgs(Keys.Up))
                            End If
                            ' The arrow is swallowed even when no handler is attached.
                            Return True
                        End If
                    Case Convert.ToInt32(Keys.Down) '（下矢印キー）
                        If Not Me.DroppedDown Then
                            '―― ドロップダウンリストが表示されていない場合
                            If Me.KeyDownDownEvent IsNot Nothing Then
                                RaiseEvent KeyDownDown(Me, New KeyEventArgs(Keys.Down))
                            End If
                            Return True
                        End If
                End Select
            End If
            Return MyBase.PreProcessMessage(msg)
        End Function

        ''' <summary>
        ''' Focus設定
        ''' </summary>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            If Me.CanGotFocus = True Then
                Me.Focus()
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Focus可能状態であるか
        ''' </summary>
        Public ReadOnly Property CanGotFocus As Boolean Implements IControlEx.CanGotFocus
            Get
                If Visible = True And Enabled = True Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Private m_FocusColor As Color = BackColor
        ''' <summary>Focus色</summary>
        Public Property FocusColor As Color '（フォーカス背景色）
            Get
                ' The designer shows LightBlue. At run time the color is read by name from the
                ' system settings on every call.
                If Me.DesignMode Then
                    Return Color.LightBlue
                Else
                    Return Color.FromName(Configuration.SystemContext.SysInfo.FocusColor)
                End If
            End Get
            Set(value As Color)
                m_FocusColor = value
            End Set
        End Property

        Private m_BgColor As Color = BackColor
        ''' <summary>背景色</summary>
        Public Property BgColor As Color
            Get
                Return m_BgColor
            End Get
            Set(ByVal value As Color)
                m_BgColor = value
                ' Applies the color immediately; OnLostFocus also restores this value when focus
                ' leaves.
                Me.BackColor = m_BgColor
            End Set
        End Property

        Private m_IsRequired As Boolean = False
        ''' <summary>必須項目か</summary>
        Public Property IsRequired As Boolean
            Get
                Return m_IsRequired
            End Get
            Set(ByVal value As Boolean)
                m_IsRequired = value

                If m_IsRequired Then
                    '―― 必須項目の場合
                    Me.BgColor = REQUIRED_BGCOLOR
                    Me.FocusColor = REQUIRED_BGCOLOR
                Else
                    '―― 必須項目でない場合
                    Me.BgColor = NORMAL_BGCOLOR
                    Me.FocusColor = NORMAL_BGCOLOR
                End If
            End Set
        End Property
        '―― 必須項目であるか

        ''' <summary>GotFocus時にFocus色に変更</summary>
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            ' The color is applied before the base handler runs, so GotFocus subscribers already
            ' see the focus color.
            Me.BackColor = FocusColor
            MyBase.OnGotFocus(e)
        End Sub

        ''' <summary>LostFocus時に背景色に戻す</summary>
        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            Me.BackColor = BgColor
            MyBase.OnLostFocus(e)
        End Sub

        ''' <summary>
        ''' Item設定
        ''' </summary>
        ''' <param name="argItems"></param>
        Public Sub SetItems(argItems As DropDownItems)
            If Not Me.DesignMode Then
                If Not (argItems Is Nothing) Then
                    ' An empty collection only clears the list and leaves bind mode unchanged.
                    If argItems.GetCollection.Count = 0 Then
                        Me.DataSource = Nothing
                        Exit Sub
                    End If

                    ' Clearing DataSource first forces a full rebind, even when the same
                    ' collection is passed again.
                    Me.DataSource = Nothing
                    Me.DataSource = argItems.GetCollection
                    ' The items must expose Text and Value properties, as DropDownItem does.
                    Me.DisplayMember = "Text"
                    Me.ValueMember = "Value"

                    m_DataBindMode = True
                Else
                    Me.DataSource = Nothing
                End If
            End If
        End Sub

        ''' <summary>
        ''' Item設定
        ''' </summary>
        ''' <param name="sqlWhere"></param>
        Public Sub SetItems(sqlWhere As String)
            ' Loads without a blank row, filtered by the given extra condition.
            SetItems(False, sqlWhere)
        End Sub

        ''' <summary>
        ''' Item設定
        ''' </summary>
        ''' <param name="hasEmptyRow"></param>
        ''' <param name="sqlWhere"></param>
        Public Sub SetItems(hasEmptyRow As Boolean, sqlWhere As String)

            If Not Me.DesignMode Then
                '―― デザインモードでない場合

                Me.DataSource = Nothing

                ' The query aliases the columns VALUE and TEXT, which is what DisplayMember and
                ' ValueMember refer to.
                Dim dt As DataTable = Me.GetItems(sqlWhere)
                If hasEmptyRow Then
                    ' The blank row at index 0 holds DBNull in both columns, so it shows as an
                    ' empty first entry.
                    dt.Rows.InsertAt(dt.NewRow(), 0)
                End If

                Me.DataSource = dt
                Me.DisplayMember = "Text"
                Me.ValueMember = "Value"

                m_DataBindMode = True
            End If
        End Sub

        ''' <summary>
        ''' Item設定
        ''' </summary>
        ''' <param name="hasEmptyRow"></param>
        ''' <param name="sqlWhere"></param>
        Public Sub SetItems_SysCodSort(hasEmptyRow As Boolean, sqlWhere As String)

            If Not Me.DesignMode Then
                '―― デザインモードでない場合

                Me.DataSource = Nothing

                Dim dt As New DataTable
                dt = Me.GetItems_SysCodSort(sqlWhere)

                If hasEmptyRow Then
                    dt.Rows.InsertAt(dt.NewRow(), 0)
                End If

                Me.DataSource = dt
                Me.DisplayMember = "Text"
                Me.ValueMember = "Value"

                m_DataBindMode = True
            End If
        End Sub

        ''' <summary>
        ''' Item設定
        ''' </summary>
        Public Sub SetItems()
            ' Loads every code of the KBN_NAME category, with no blank row and no extra filter.
            SetItems(False)
        End Sub

        ''' <summary>
        ''' Item設定
        ''' </summary>
        ''' <param name="hasEmptyRow"></param>
        Public Sub SetItems(hasEmptyRow As Boolean)
            SetItems(hasEmptyRow, String.Empty)
        End Sub

        ''' <summary>
        ''' KeyDown時のイベント
        ''' </summary>
        ''' <param name="e"></param>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)

            ' F4 would open the list; marking it handled suppresses that.
            If e.KeyCode = Keys.F4 Then
                e.Handled = True
            End If

            If e.KeyCode = Keys.Left Or _
                e.KeyCode = Keys.Right Then
                '--
                '--右・前キー押下時イベント抑止
                '--
                e.Handled = True
            End If

            MyBase.OnKeyDown(e)

        End Sub

        ''' <summary>
        ''' Item取得
        ''' </summary>
        ''' <param name="selectWhere"></param>
        Private Function GetItems(selectWhere As String) As DataTable
            Dim dt As New DataTable

            Dim cmd As Byd.Connection.PreparedQuery = Nothing
            Dim sqlStr As New System.Text.StringBuilder
            sqlStr.Append(" SELECT                  ")
            sqlStr.Append(" code_no as [VALUE]      ")
            sqlStr.Append(",code_nm as [TEXT]       ")
            sqlStr.Append(" FROM T070CodMst         ")
            ' Single quotes in KBN_NAME are doubled inside the literal. Example: O'X becomes
            ' 'O''X'.
            sqlStr.Append(" WHERE syscode1 = '" + Replace(KBN_NAME, "'", "''") + "' ")
            If selectWhere <> String.Empty Then
                ' selectWhere is appended verbatim after the category condition, so it has to
                ' start with a connector such as AND.
                sqlStr.Append(" " + selectWhere + " ")
            End If
            sqlStr.Append(" ORDER BY code_no     ")

            Try
                ' The command is disposed in Finally whether or not Fill succeeds.
                cmd = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sqlStr.ToString)
                cmd.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If cmd IsNot Nothing Then
                    cmd.Dispose()
                End If
            End Try

            Return dt
        End Function

        ''' <summary>
        ''' Item取得
        ''' </summary>
        ''' <param name="selectWhere"></param>
        Private Function GetItems_SysCodSort(selectWhere As String) As DataTable
            Dim dt As New DataTable

            Dim cmd As Byd.Connection.PreparedQuery = Nothing
            Dim sqlStr As New System.Text.StringBuilder
            sqlStr.Append(" SELECT                  ")
            sqlStr.Append(" code_no as [VALUE]      ")
            sqlStr.Append(",code_nm as [TEXT]       ")
            sqlStr.Append(" FROM T070CodMst         ")
            sqlStr.Append(" WHERE syscode1 = '" + Replace(KBN_NAME, "'", "''") + "' ")

            If selectWhere <> String.Empty Then
                sqlStr.Append(" " + selectWhere + " ")
            End If
            ' Differs from GetItems only in ordering: by the three syscode columns before code_no.
            sqlStr.Append(" ORDER BY syscode1, syscode2, syscode3, code_no     ")

            Try
                cmd = Byd.Connection.DataAccess.GetInstance().CreatePreparedQuery(sqlStr.ToString)
                cmd.Fill(dt)
            Catch ex As Exception
                Throw ex
            Finally
                If cmd IsNot Nothing Then
                    cmd.Dispose()
                End If
            End Try

            Return dt
        End Function

        ''' <summary>
        ''' Category code that every item query filters on. Set it before calling any SetItems
        ''' overload that queries the database.
        ''' </summary>
        Private m_KBN_NAME As String
        Public Property KBN_NAME() As String
            Get
                Return m_KBN_NAME
            End Get
            Set(value As String)
                m_KBN_NAME = value
            End Set
        End Property

        ''' <summary>
        ''' Shared colors that IsRequired applies to both BgColor and FocusColor.
        ''' </summary>
        Private Shared REQUIRED_BGCOLOR As Color = Color.Yellow
        '―― 必須項目の背景色
        Private Shared NORMAL_BGCOLOR As Color = Color.White
        '―― 必須項目でない場合の背景色

    End Class

End Namespace

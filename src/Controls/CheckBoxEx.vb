Imports System.ComponentModel
Namespace Controls
    ''' <summary>
    ''' 上下キーをイベントで通知するチェックボックス（RadioButtonEx と同じ扱い）
    ''' </summary>
    <DesignerCategory("code")> _
    Public Class CheckBoxEx
        Inherits CheckBox
        Implements IControlEx

        ''' <summary>
        ''' These events replace the default Up and Down arrow handling. PreProcessMessage raises
        ''' them and consumes the key.
        ''' </summary>
        Public Event KeyDownDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Public Event KeyDownUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ''' <summary>
        ''' This is the Win32 key-down message number that PreProcessMessage compares with msg.Msg.
        ''' </summary>
        Private Const WM_KEYDOWN As Integer = &H100

        ''' <summary>カスタマイズ禁止ならFalse</summary>
        Public Overridable Property CanCustomilze As Boolean = True

        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Me.Name
            End Get
        End Property

        Public Property Group() As GroupKey = GroupKey.None Implements IControlEx.Group

        Public Property GuideText() As String Implements IControlEx.GuideText

        ''' <summary>
        ''' True means only that Focus was called. The result of Focus itself is not checked.
        ''' </summary>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            If CanGotFocus Then
                Me.Focus()
                Return True
            Else
                Return False
            End If
        End Function

        Public ReadOnly Property CanGotFocus As Boolean Implements IControlEx.CanGotFocus
            Get
                ' This is True only when the control is both Visible and Enabled. And evaluates
                ' both sides.
                Return Me.Visible And Me.Enabled
            End Get
        End Property

        ''' <summary>チェック状態（空文字はFalse）</summary>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return Me.Checked
            End Get
            Set(ByVal Value As Object)
                ' Nothing and "" both become False. Any other value goes through CType, so "True"
                ' or a nonzero number gives True and 0 gives False, while text such as "abc"
                ' throws InvalidCastException.
                If Value Is Nothing OrElse Value.ToString = "" Then
                    Value = False
                End If
                Me.Checked = CType(Value, Boolean)
            End Set
        End Property

        ''' <summary>
        ''' 上下キーは KeyDownUp / KeyDownDown に渡す
        ''' </summary>
        Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
            If msg.Msg = WM_KEYDOWN Then
                ' WParam carries the virtual-key code of the pressed key. Only Up and Down are
                ' intercepted.
                Select Case msg.WParam.ToInt32
                    Case Convert.ToInt32(Keys.Up)
                        RaiseEvent KeyDownUp(Me, New KeyEventArgs(Keys.Up))
                        ' Returning True marks the message as handled, so the base CheckBox never
                        ' receives the arrow key.
                        Return True
                    Case Convert.ToInt32(Keys.Down)
                        RaiseEvent KeyDownDown(Me, New KeyEventArgs(Keys.Down))
                        Return True
                End Select
            End If
            ' Every other key and message keeps the default processing.
            Return MyBase.PreProcessMessage(msg)
        End Function

    End Class
End Namespace

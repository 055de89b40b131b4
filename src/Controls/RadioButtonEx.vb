' Radio button that implements IControlEx and turns the Up and Down arrow keys into its own
' KeyDownUp and KeyDownDown events. Its Value is the Checked state, and an empty or missing value
' clears the check.
Imports System.ComponentModel
Namespace Controls
    <DesignerCategory("code")> _
    Partial Public Class RadioButtonEx
        Inherits RadioButton
        Implements IControlEx

#Region "イベント"
#Region "ファンクション用"
        ''' <summary>
        ''' Raised from PreProcessMessage in place of the normal arrow navigation; the event args
        ''' carry only the key.
        ''' </summary>
        Public Event KeyDownDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Public Event KeyDownUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
#End Region
#End Region

#Region "変数定義"
#Region "献立管理用"
        Private m_Group As GroupKey = GroupKey.None
        Private m_GuideText As String
#End Region

#Region "独自ファンクション用定数定義"
        ''' <summary>
        ''' Windows key-down message number checked in PreProcessMessage.
        ''' </summary>
        Private Const WM_KEYDOWN As Integer = &H100
#End Region

        Private m_CanCustomilze As Boolean = True
#End Region

#Region "コンストラクタ"
        Public Sub New()
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            Me.InitializeComponent()
        End Sub
#End Region

#Region "ファンクション"
        Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
            ' Only key-down messages are examined; all other messages, and any other keys, fall
            ' through to the base method.
            If msg.Msg = WM_KEYDOWN Then
                Select Case msg.WParam.ToInt32
                    Case Convert.ToInt32(Keys.Up)
                        ' KeyDownUpEvent is the event's backing delegate and is Nothing when no
                        ' handler is attached. True is returned either way, so the arrow is
                        ' consumed even with no listener and the default radio-button arrow
                        ' handling does not run.
                        If Not KeyDownUpEvent Is Nothing Then
                            RaiseEvent KeyDownUp(Me, New KeyEventArgs(Keys.Up))
                            Return True
                        Else : Return True
                        End If
                    Case Convert.ToInt32(Keys.Down)
                        ' Same as the Up case: the Down arrow is consumed whether or not anyone
                        ' handles KeyDownDown.
                        If Not KeyDownDownEvent Is Nothing Then
                            RaiseEvent KeyDownDown(Me, New KeyEventArgs(Keys.Down))
                            Return True
                        Else : Return True
                        End If
                End Select
            End If
            Return MyBase.PreProcessMessage(msg)
        End Function
#End Region

#Region "ID取得"
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Me.Name
            End Get
        End Property
#End Region

#Region "献立管理項目"
#Region "クラス情報取得処理"
        Public Property Group() As GroupKey Implements IControlEx.Group
            Get
                Return Me.m_Group
            End Get
            Set(ByVal Value As GroupKey)
                Me.m_Group = Value
            End Set
        End Property

        Public Property GuideText() As String Implements IControlEx.GuideText
            Get
                Return Me.m_GuideText
            End Get
            Set(ByVal Value As String)
                Me.m_GuideText = Value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' フォーカス設定
        ''' </summary>
        ''' <returns>
        ''' Boolean:フォーカス成功したかによって返されます
        ''' </returns>
        ''' <remarks>フォーカス設定する必要のあるコントロールは実装されます</remarks>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            ' Requires Visible and Enabled; returns True once Focus() is called, whether or not
            ' focus actually moves.
            If CanGotFocus Then
                Me.Focus()
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' フォーカス取得
        ''' </summary>
        ''' <returns>ture:可能　false:不可</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CanGotFocus As Boolean Implements IControlEx.CanGotFocus
            Get
                If Me.Visible And Me.Enabled Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>カスタマイズ禁止ならFalse</summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property CanCustomilze() As Boolean
            Get
                Return Me.m_CanCustomilze
            End Get

            Set(ByVal value As Boolean)
                Me.m_CanCustomilze = value
            End Set
        End Property

        ''' <summary>値の取得</summary>
        ''' <returns>Object:値が返されます</returns>
        ''' <remarks></remarks>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            'テキストべつに返さないよ チェック状態を返すよ！！
            Get
                ' Returns the Boolean Checked state boxed as Object, not the caption.
                Return Me.Checked
            End Get
            Set(ByVal Value As Object)
                'CLEARされない不具合対応
                If Value Is Nothing OrElse Value.ToString = "" Then
                    Value = False
                End If
                ' Other values go through CType to Boolean, so True, False and the strings "True"
                ' and "False" are accepted.
                Me.Checked = CType(Value, Boolean)
            End Set
        End Property
#End Region
    End Class

End Namespace

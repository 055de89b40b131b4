' Tab control adapted to IControlEx: it carries a group key and guide text, exposes its Name as
' Id, and offers focus helpers. It holds no value of its own, so Value always reads as an empty
' string and ignores writes.
Imports System.ComponentModel

Namespace Controls
    <DesignerCategory("code")> Partial Public Class TabControlEx
        Inherits TabControl
        Implements IControlEx

#Region " コンストラクタ "
        Public Sub New()
            MyBase.New()

            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            'InitializeComponent() 呼び出しの後で初期化を追加します。
        End Sub
#End Region

#Region "クラス情報取得処理"

        ''' <summary>Group変数</summary>
        Private m_Group As GroupKey = GroupKey.None


        ''' <summary>Group取得</summary>
        ''' <value></value>
        ''' <returns>KeyGroup:要素を返す</returns>
        Public Property [Group]() As GroupKey Implements IControlEx.Group
            Get
                Return Me.m_Group
            End Get
            Set(ByVal Value As GroupKey)
                Me.m_Group = Value
            End Set
        End Property

        ''' <summary>ガイド用テキスト変数</summary>
        Private m_GuideText As String

        ''' <summary>ガイド用テキスト取得</summary>
        ''' <value></value>
        ''' <returns>String:GuideText返す</returns>
        Public Property GuideText() As String Implements IControlEx.GuideText
            Get
                Return Me.m_GuideText
            End Get
            Set(ByVal Value As String)
                Me.m_GuideText = Value
            End Set
        End Property
#End Region

#Region " フォーカス処理 "

        ''' <summary>IDを取得</summary>
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Me.Name
            End Get
        End Property

        ''' <summary>フォーカス設定</summary>
        ''' <returns>Boolen:成功したらは返された</returns>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            ' Only visible, enabled controls are focused; True means Focus() was called, not that
            ' focus was gained.
            If CanGotFocus Then
                Me.Focus()
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' フォーカス取得
        ''' </summary>
        ''' <returns>ture:可能　false:不可</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property CanGotFocus As Boolean Implements IControlEx.CanGotFocus
            Get
                ' And evaluates both operands, and both must be True for the control to count as
                ' focusable.
                If Me.Visible And Me.Enabled Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

#End Region

        ''' <summary>値の取得</summary>
        ''' <value></value>
        ''' <returns>Object:空文字が返されます</returns>
        ''' <remarks></remarks>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                'なにも返さないよ
                Return ""
            End Get
            Set(ByVal Value As Object)
                'なにもしないよ！
            End Set
        End Property

    End Class
End Namespace

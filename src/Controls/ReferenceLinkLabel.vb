' Link label that satisfies IControlEx without holding data: Value always reads as Nothing and
' ignores writes, while Id, group, guide text and the focus helpers behave as in the other
' controls. Through ISupportInitialize it records the designer's initialization window in
' m_Initing and, at the end, calls an OnEndedInitialize hook with an empty body. TabStop is forced
' off, and PerformClick lets code trigger the link handling directly.
Imports System.ComponentModel

Namespace Controls
    ''' <summary>照会のためのリンクラベル</summary>
    ''' <remarks>機能のテンプレートが同じ機能に渡した。キーをダウンした時に、照会処理を実行する</remarks>
    <System.ComponentModel.DesignerCategory("code")> Partial Public Class ReferenceLinkLabel
        Inherits Windows.Forms.LinkLabel
        Implements IControlEx
        Implements ISupportInitialize
        ''' <summary>
        ''' True only between BeginInit and EndInit.
        ''' </summary>
        Protected m_Initing As Boolean = False

#Region " コンストラクタ "
        Public Sub New()
            MyBase.New()

            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            'InitializeComponent() 呼び出しの後で初期化を追加します。

        End Sub
#End Region

#Region " プロパティ "
        ''' <summary>ID取得</summary>
        ''' <returns>IDを返す</returns>
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Me.Name
            End Get
        End Property

        ''' <summary>値の取得</summary>
        ''' <returns>Object:null固定</returns>
        ''' <remarks>値として必ず空を返します</remarks>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                'なにも返さないよ
                Return Nothing
            End Get
            Set(ByVal Value As Object)
                'なにもしないよ！
            End Set
        End Property

#Region "献立管理項目"
#Region "クラス情報取得処理"
        Private m_Group As GroupKey = GroupKey.None
        ''' <summary>グループ転送</summary>
        ''' <value>KeyGroup:グループは渡される</value>
        ''' <returns>KeyGroup:グループは返された</returns>
        ''' <remarks></remarks>
        Public Property [Group]() As GroupKey Implements IControlEx.Group
            Get
                Return Me.m_Group
            End Get
            Set(ByVal Value As GroupKey)
                Me.m_Group = Value
            End Set
        End Property

        Private m_GuideText As String
        ''' <summary>ガイド用テキスト設定</summary>
        ''' <returns>String:ガイド用テキストは返されます</returns>
        ''' <remarks>KeyDownイベント内で利用する</remarks>
        Public Property GuideText() As String Implements IControlEx.GuideText
            Get
                Return m_GuideText
            End Get
            Set(ByVal Value As String)
                m_GuideText = Value
            End Set
        End Property
#End Region
#End Region

#Region "SetFocus"
        ''' <summary>フォーカス設定</summary>
        ''' <returns>Boolean:フォーカス成功したかによって返されます</returns>
        ''' <remarks>フォーカス設定する必要のあるコントロールは実装されます</remarks>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            ' Focus is requested only when the control is visible and enabled; True is returned
            ' once Focus() has been called.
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
                If Me.Visible And Me.Enabled Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
#End Region
#End Region

#Region " その他 "
        ''' <summary>Click用関数</summary>
        ''' <remarks>ClickイベントがvirtualじゃないのでClickイベントで定義できない</remarks>
        Public Sub PerformClick()
            ' Passes Nothing as the event argument, so LinkClicked handlers receive Nothing for e
            ' when triggered this way.
            Me.OnLinkClicked(Nothing)
        End Sub
#End Region

#Region " イベント処理 "
        ''' <summary>初期化開始</summary>
        ''' <remarks></remarks>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            Me.m_Initing = True
        End Sub

        ''' <summary>初期化の終了</summary>
        ''' <remarks></remarks>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ' The flag is cleared before the hook runs, so OnEndedInitialize sees the control as
            ' initialized.
            Me.m_Initing = False

            '明示的に呼ぶ
            Me.OnEndedInitialize()
        End Sub

        ''' <summary>初期化が終了したことを知らせます</summary>
        ''' <remarks></remarks>
        Public Sub OnEndedInitialize()
        End Sub

        ''' <summary>タブストップ変更時</summary>
        ''' <param name="e">イベントクラス</param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnTabStopChanged(ByVal e As System.EventArgs)
            ' Any change to TabStop is turned back to False, and the base method is not called, so
            ' the TabStopChanged event is not raised from here.
            MyBase.TabStop = False
        End Sub
#End Region

    End Class
End Namespace

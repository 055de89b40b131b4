' A button that carries settings: the assembly, method name and parameter of a method to run when
' it is pressed, plus a value, a group that defaults to GroupKey.None, guide text and a
' customization switch that starts True.
Namespace Controls


    Partial Public Class FunctionButton
        Implements System.ComponentModel.ISupportInitialize

        ''' カスタマイズ機能有無
        Dim m_CanCustomilze As Boolean = True

        Public Sub New()

            MyBase.New()

            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            '初期化を InitializeComponent() 呼び出しの後で追加します。

        End Sub

        ''' <summary>
        ''' 機能カスタマイズ提供するか
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Property CanCustomilze() As Boolean
            Get
                Return m_CanCustomilze
            End Get
            Set(ByVal value As Boolean)
                m_CanCustomilze = value
            End Set
        End Property

        ''' <summary>
        ''' 押下時に実行するメソッドのアセンブリ
        ''' </summary>
        Public Property Assembly As String

        ''' <summary>
        ''' 押下時に実行するメソッド名
        ''' </summary>
        Public Property Method As String

        ''' <summary>
        ''' 押下時に実行するメソッドへのパラメータ
        ''' </summary>
        Public Property Parameter As String

        ''' <summary>
        ''' ボタンに持たせる値
        ''' </summary>
        Public Property Value As Object

        ''' <summary>
        ''' 献立管理用グループ
        ''' </summary>
        Public Property Group As GroupKey = GroupKey.None

        ''' <summary>
        ''' ガイド文字列
        ''' </summary>
        Public Property GuideText As String

        ''' <summary>
        ''' BeginInit and EndInit are both empty, so designer initialization keeps no state in this
        ''' class.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace

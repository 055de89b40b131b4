Namespace Controls


    Partial Public Class FunctionButton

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
                ' Defaults to True; nothing in this class reads it, so its effect lies with
                ' whoever checks CanCustomilze.
                Return m_CanCustomilze
            End Get
            Set(ByVal value As Boolean)
                m_CanCustomilze = value
            End Set
        End Property

    End Class

End Namespace

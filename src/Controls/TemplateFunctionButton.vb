' Button that flips a keep or don't-keep choice on each click and shows the caption that matches
' the current state.
Namespace Controls
    Partial Public Class TemplateFunctionButton
        Inherits ButtonBase

#Region " 宣言部 "
        ''' <summary>
        ''' Captions for the two states; changing them does not update Text until UserKeep is next
        ''' set.
        ''' </summary>
        Private m_KeepText As String = "■保持する"
        Private m_NotKeepText As String = "□保持しない"
        Private m_UserKeep As Boolean = True

        Public Sub New()
            '必ずやらなきゃいけないコール
            InitializeComponent()
        End Sub

        Public Property KeepText() As String
            Get
                Return Me.m_KeepText
            End Get
            Set(ByVal value As String)
                Me.m_KeepText = value
            End Set
        End Property

        Public Property NotKeepText() As String
            Get
                Return Me.m_NotKeepText
            End Get
            Set(ByVal value As String)
                Me.m_NotKeepText = value
            End Set
        End Property

        Public Property UserKeep() As Boolean
            Get
                Return Me.m_UserKeep
            End Get
            Set(ByVal value As Boolean)
                Me.m_UserKeep = value

                ' Text is rewritten only here, so the caption reflects the state only after
                ' UserKeep has been assigned at least once.
                If value Then
                    Me.Text = Me.m_KeepText
                Else
                    Me.Text = Me.m_NotKeepText
                End If
            End Set
        End Property

#End Region

        Private Sub TemplateFunctionButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            ' Each click flips the state through the property, which also swaps the caption.
            Me.UserKeep = Not Me.UserKeep
        End Sub

    End Class
End Namespace

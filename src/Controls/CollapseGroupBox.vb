Imports System.ComponentModel
Namespace Controls
    ''' <summary>
    ''' 折りたたみできるグループボックス（collapseBox の＋/－で開閉）
    ''' </summary>
    ''' <remarks>折りたたみ中（collapseBox.IsPlus）の子コントロールにはフォーカスを移さない（BaseControl）</remarks>
    <DesignerCategory("code")> _
    Public Class CollapseGroupBox
        Inherits GroupBox

        ''' <summary>
        ''' This is the height in pixels while collapsed, which leaves room for the collapseBox at
        ''' the top left.
        ''' </summary>
        Private Const COLLAPSED_HEIGHT As Integer = 20

        Public WithEvents collapseBox As New CollapseBox
        ''' <summary>
        ''' The value stays zero until the first collapse. Expanding before any collapse therefore
        ''' leaves the height unchanged.
        ''' </summary>
        Private m_ExpandedHeight As Integer

        Public Sub New()
            Me.collapseBox.Location = New Point(0, 0)
            Me.Controls.Add(Me.collapseBox)
        End Sub

        Private Sub collapseBox_IsPlusChanged(ByVal sender As Object, ByVal e As EventArgs) Handles collapseBox.IsPlusChanged
            If Me.collapseBox.IsPlus Then
                ' The current height is saved so that expanding restores it. For example, a height
                ' of 120 collapses to 20 and then returns to 120.
                m_ExpandedHeight = Me.Height
                Me.Height = COLLAPSED_HEIGHT
            ElseIf m_ExpandedHeight > 0 Then
                Me.Height = m_ExpandedHeight
            End If
        End Sub

    End Class

    ''' <summary>
    ''' 開閉ボタン（IsPlus：折りたたみ中）
    ''' </summary>
    <DesignerCategory("code")> _
    Public Class CollapseBox
        Inherits Label

        Public Event IsPlusChanged As EventHandler
        Private m_IsPlus As Boolean

        ''' <summary>
        ''' The box starts expanded, with m_IsPlus False and the text "－".
        ''' </summary>
        Public Sub New()
            Me.AutoSize = True
            Me.Text = "－"
        End Sub

        Public Property IsPlus As Boolean
            Get
                Return m_IsPlus
            End Get
            Set(ByVal value As Boolean)
                ' Setting the same value returns early. No event is raised, and the saved height
                ' is not overwritten.
                If m_IsPlus = value Then Return
                m_IsPlus = value
                Me.Text = If(value, "＋", "－")
                RaiseEvent IsPlusChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' The state is toggled before the base OnClick, so Click handlers already see the new
        ''' IsPlus.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            Me.IsPlus = Not Me.IsPlus
            MyBase.OnClick(e)
        End Sub

    End Class
End Namespace

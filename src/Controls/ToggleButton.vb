' A button that alternates between two states on each click and shows a caption chosen by the
' state. The caption is written only when ToggleState is assigned, so changing ToggledOffText or
' ToggledOnText does not update the visible text until the state is set again.
Option Explicit On
Option Strict On

#Region " Imports "
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
#End Region

Namespace Controls


    Public Class ToggleButton
        Inherits ButtonBase

#Region " Windows フォーム デザイナで生成されたコード "

        ''' <summary>
        ''' Text is not set here; the first caption appears when ToggleState is first assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'この呼び出しは、Windows フォーム デザイナで必要です。

            InitializeComponent()

            'InitializeComponent() 呼び出しの後で初期化を追加してください。
            Me.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

        End Sub
        'コンポーネント デザイナで必要です。
        Private components As System.ComponentModel.IContainer

        'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
        'Windows フォーム デザイナを使用して変更できます。  
        'コード エディタを使って変更しないでください。
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub
        'コンポーネント デザイナに必要です。
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

        ''' <summary>
        ''' Caption for ToggleStateOff; the two defaults differ by a filled versus an empty square
        ''' in front of the wording.
        ''' </summary>
        Private m_ToggledOffText As String = "■保持する"

        Public Property ToggledOffText() As String
            Get
                Return (m_ToggledOffText)
            End Get

            Set(ByVal Value As String)
                m_ToggledOffText = Value
            End Set
        End Property

        Private m_ToggledOnText As String = "□保持しない"

        Public Property ToggledOnText() As String
            Get
                Return (m_ToggledOnText)
            End Get
            Set(ByVal Value As String)
                m_ToggledOnText = Value
            End Set
        End Property

        Private m_ToggleState As ToggleState

        Public Property ToggleState() As ToggleState
            Get
                Return (m_ToggleState)
            End Get

            Set(ByVal Value As ToggleState)
                ' Any state other than ToggleStateOff shows the On caption.
                m_ToggleState = Value
                If (Value = ToggleState.ToggleStateOff) Then
                    Me.Text = Me.m_ToggledOffText
                Else
                    Me.Text = Me.m_ToggledOnText
                End If
            End Set
        End Property

        ''' <summary>
        ''' Only ToggleStateOn flips to Off; any other state, including the field's initial default,
        ''' becomes On.
        ''' </summary>
        Private Sub ToggleButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
            If (Me.ToggleState = ToggleState.ToggleStateOn) Then
                Me.ToggleState = ToggleState.ToggleStateOff
            Else
                Me.ToggleState = ToggleState.ToggleStateOn
            End If
        End Sub

    End Class

End Namespace

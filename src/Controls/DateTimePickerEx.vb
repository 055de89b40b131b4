' Wraps the standard date picker in the shared IControlEx contract. Form code can read and write
' its value as Object, tag it with a group and guide text, and move focus to it only when it is
' visible and enabled. Id returns the control's Name.
Namespace Controls

    '''-----------------------------------------------------------------------------
    ''' <summary>拡張日時コントロール</summary>
    '''-----------------------------------------------------------------------------
    <System.ComponentModel.DesignerCategory("code")> _
    Public Class DateTimePickerEx
        Inherits DateTimePicker
        Implements IControlEx

        ''' <summary>
        ''' Container created in InitializeComponent and released in Dispose.
        ''' </summary>
        Private components As System.ComponentModel.IContainer

        Private m_Group As GroupKey = GroupKey.None
        Private m_GuideText As String

        Public Sub New()
            Me.InitializeComponent()
        End Sub

        ''' <summary>
        ''' リソースをクリーンアップ
        ''' </summary>
        ''' <param name="disposing"></param>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Owned components are released only on explicit disposal, not when called from a
            ' finalizer.
            If disposing Then
                If (Not Me.components Is Nothing) Then
                    Me.components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

        ''' <summary>コントロール種類</summary>
        Public Property Group As GroupKey Implements IControlEx.Group
            Get
                Return m_Group
            End Get
            Set(ByVal value As GroupKey)
                m_Group = value
            End Set
        End Property

        ''' <summary>ガイドテキスト</summary>
        Public Property GuideText As String Implements IControlEx.GuideText
            Get
                Return m_GuideText
            End Get
            Set(ByVal value As String)
                m_GuideText = value
            End Set
        End Property

        ''' <summary>コントロールID</summary>
        Public ReadOnly Property Id As String Implements IControlEx.Id
            Get
                Return Name
            End Get
        End Property

        ''' <summary>
        ''' Focus設定
        ''' </summary>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            ' Returns False without moving focus when the control is hidden or disabled, so
            ' callers can try another control.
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

        ''' <summary>コントロール値</summary>
        Public Overloads Property Value As Object Implements IControlEx.Value
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Object)
                ' Convert.ToDateTime accepts a DateTime or a parseable string, and other types
                ' throw. Nothing becomes DateTime.MinValue, and setting a date below the picker's
                ' MinDate throws ArgumentOutOfRangeException.
                MyBase.Value = Convert.ToDateTime(value)
            End Set
        End Property
    End Class

End Namespace

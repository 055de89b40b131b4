' Gives the project's edit boxes their shared behaviour as a TextBox that implements IControlEx:
' the Name serves as Id, and group, guide text and focus checks are provided. Enter is swallowed
' in key presses. While the box has focus and is editable, it takes a focus colour and can select
' all its text; on leaving, it goes back to BgColor. Setting IsRequired switches the resting
' background between yellow and white. Value is a placeholder here, and EditDate and EditNumber
' override it. BeginInit and EndInit set and clear m_Initing around designer initialisation and
' then call OnEndedInitialize.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.ControlUtility
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Controls

    <DesignerCategory("code")> _
Public MustInherit Class EditBase
        Inherits TextBox
        Implements IControlEx, System.ComponentModel.ISupportInitialize
        ''' <summary>
        ''' Resting background applied when IsRequired becomes True; NORMAL_BGCOLOR is applied when
        ''' it becomes False.
        ''' </summary>
        Private Shared REQUIRED_BGCOLOR As Color = Color.Yellow
        Private Shared NORMAL_BGCOLOR As Color = Color.White

        Private components As System.ComponentModel.IContainer
        Private m_Group As GroupKey = GroupKey.None

        Private m_IsHighLightText As Boolean = True
        Private m_LinkLabelControl As ReferenceLinkLabel
        Private m_GuideText As String
        Private m_Format As String

        ''' <summary>
        ''' Both start from the TextBox's BackColor at construction; m_BgColor is the colour
        ''' OnLostFocus restores through BgColor.
        ''' </summary>
        Private m_FocusColor As Color = Me.BackColor
        Private m_BgColor As Color = Me.BackColor
        Private m_IsRequired As Boolean = False
        Private m_CanCustomilze As Boolean = True


        Public Sub New()
            MyBase.New()
            InitializeComponent()

        End Sub

       
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub

        Public Property LinkLabelControl() As ReferenceLinkLabel
            Get
                Return Me.m_LinkLabelControl
            End Get
            Set(ByVal Value As ReferenceLinkLabel)
                Me.m_LinkLabelControl = Value
            End Set
        End Property

        ''' <summary>
        ''' The Id is the control's Name, so it is only as distinct as the names given to controls
        ''' on the form.
        ''' </summary>
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return Me.Name
            End Get
        End Property

        ''' <summary>
        ''' The base version returns Nothing and ignores writes; derived editors supply the real
        ''' value.
        ''' </summary>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return Nothing
            End Get
            Set(ByVal Value As Object)


            End Set
        End Property

        Public Property [Group]() As GroupKey Implements IControlEx.Group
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

        ''' <summary>
        ''' Focuses only when CanGotFocus holds, i.e. the control is both visible and enabled; the
        ''' result tells the caller whether Focus was called.
        ''' </summary>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            If Me.CanGotFocus Then
                Me.Focus()
                Return True
            End If
            Return False
        End Function

        Public ReadOnly Property CanGotFocus() As Boolean Implements IControlEx.CanGotFocus
            Get
                If Me.Visible And Me.Enabled Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Public Overridable Property Format() As String
            Get
                Return Me.m_Format
            End Get
            Set(ByVal Value As String)
                Me.m_Format = Value
            End Set
        End Property

        Public Property HighLightText As Boolean
            Get
                Return Me.m_IsHighLightText
            End Get
            Set(value As Boolean)
                Me.m_IsHighLightText = value
            End Set
        End Property

        ''' <summary>
        ''' At design time a fixed light blue is returned. At run time the colour name is read from
        ''' the system settings: the required-colour entry when IsRequired is True, otherwise the
        ''' focus-colour entry. Color.FromName turns that name into a Color, and an unrecognised
        ''' name gives a colour whose ARGB value is zero.
        ''' </summary>
        Public Property FocusColor() As Color
            Get
                If Me.DesignMode Then
                    Return Color.LightBlue
                Else
                    If IsRequired Then
                        Return Color.FromName(Configuration.SystemContext.SysInfo.RequireColor)
                    Else
                        Return Color.FromName(Configuration.SystemContext.SysInfo.FocusColor)
                    End If
                End If
            End Get
            Set(ByVal Value As Color)
                Me.m_FocusColor = Value
            End Set
        End Property

        Public Property BgColor() As Color
            Get
                Return Me.m_BgColor
            End Get
            Set(ByVal Value As Color)
                ' Writing BgColor repaints at once by copying the value into BackColor, even while
                ' the box has focus.
                Me.m_BgColor = Value
                Me.BackColor = m_BgColor
            End Set
        End Property

        Public Property IsRequired() As Boolean
            Get
                Return Me.m_IsRequired
            End Get
            Set(ByVal Value As Boolean)
                ' Setting IsRequired overwrites the stored background, so a BgColor assigned
                ' before it is replaced; assign BgColor after IsRequired to keep a custom colour.
                Me.m_IsRequired = Value
                If Me.m_IsRequired Then
                    Me.BgColor = REQUIRED_BGCOLOR
                    Me.FocusColor = REQUIRED_BGCOLOR
                Else
                    Me.BgColor = NORMAL_BGCOLOR
                    Me.FocusColor = NORMAL_BGCOLOR
                End If
            End Set
        End Property

        Public Overridable Property CanCustomilze() As Boolean
            Get
                Return Me.m_CanCustomilze
            End Get
            Set(ByVal Value As Boolean)
                Me.m_CanCustomilze = Value
            End Set
        End Property

        Protected Overridable Sub OnKeyDownDelete(ByVal sender As Object, ByVal e As ValidateEventArgs)
        End Sub

        ''' <summary>
        ''' Asc of a carriage return is 13, which equals Keys.Enter, so Enter is marked handled
        ''' before the base TextBox processes it; every other character passes through unchanged.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
            If Asc(e.KeyChar) = Keys.Enter Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            ' Read-only boxes keep their colour and selection. Editable ones take FocusColor and,
            ' when HighLightText is True, select the whole text so that typing replaces it.
            If Not Me.ReadOnly Then
                Me.BackColor = Me.FocusColor
                If Me.m_IsHighLightText Then
                    Me.SelectionStart = 0
                    Me.SelectionLength = Me.Text.Length
                End If
            End If
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            ' Only editable boxes are restored to BgColor, matching OnGotFocus, which recolours
            ' only editable boxes.
            If Not Me.ReadOnly Then
                Me.BackColor = Me.BgColor
            End If
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            MyBase.OnTextChanged(e)
        End Sub

#Region " ISupportInitialize Members "
        ''' <summary>
        ''' True between BeginInit and EndInit, so derived classes can tell that the designer is
        ''' still assigning properties.
        ''' </summary>
        Protected m_Initing As Boolean = False
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            m_Initing = True
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            m_Initing = False
            OnEndedInitialize()
        End Sub

        ''' <summary>
        ''' Hook that runs right after EndInit clears m_Initing; it is empty in this class.
        ''' </summary>
        Public Sub OnEndedInitialize()
           
        End Sub

#End Region

    End Class


End Namespace

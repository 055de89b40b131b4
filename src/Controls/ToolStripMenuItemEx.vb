' A menu item that takes part in the IControlEx scheme and also stores three strings, Method,
' Assembly and Parameter, each empty by default. The class itself only holds these strings and
' runs nothing with them. It reports no value, and its focus members differ: CanGotFocus follows
' visibility and enablement, while SetFocus always reports failure.
Option Explicit On
Option Strict On

#Region " Imports "
#End Region

Namespace Controls

    Public Class ToolStripMenuItemEx
        Inherits System.Windows.Forms.ToolStripMenuItem
        Implements IControlEx


        ''' <summary>
        ''' Empty constructor; the base ToolStripMenuItem constructor still runs.
        ''' </summary>
        Public Sub New()

        End Sub

        Private m_Group As GroupKey = GroupKey.None

        Property [Group]() As GroupKey Implements IControlEx.Group

            Get
                Return (m_Group)
            End Get

            Set(ByVal Value As GroupKey)
                m_Group = Value
            End Set

        End Property

        Private m_GuideText As String

        Public Property GuideText() As String Implements IControlEx.GuideText
            Get
                Return (m_GuideText)
            End Get

            Set(ByVal Value As String)
                m_GuideText = Value
            End Set
        End Property
        Public ReadOnly Property Id() As String Implements IControlEx.Id
            Get
                Return (Me.Name)
            End Get
        End Property
        ''' <summary>
        ''' SetFocus always reports failure, even when CanGotFocus is True.
        ''' </summary>
        Public Function SetFocus() As Boolean Implements IControlEx.SetFocus
            Return False
        End Function

        ''' <summary>
        ''' A menu item carries no value: the getter returns an empty string and the setter discards
        ''' what it is given.
        ''' </summary>
        Public Overridable Property Value() As Object Implements IControlEx.Value
            Get
                Return ""
            End Get

            Set(ByVal Value As Object)
            End Set

        End Property

        ''' <summary>
        ''' True only when the item is both Visible and Enabled; And evaluates both sides.
        ''' </summary>
        Public ReadOnly Property CanGotFocus() As Boolean Implements IControlEx.CanGotFocus
            Get
                If Me.Visible And Me.Enabled Then
                    Return (True)
                End If
                Return (False)
            End Get
        End Property

        Private m_Method As String = String.Empty
        ''' <summary>
        ''' Method, Assembly and Parameter are plain stored strings; nothing checks their content.
        ''' </summary>
        Property Method() As String
            Get
                Return m_Method
            End Get
            Set(ByVal value As String)
                m_Method = value
            End Set
        End Property

        Private m_Assembly As String = String.Empty
        Property Assembly() As String
            Get
                Return m_Assembly
            End Get
            Set(ByVal value As String)
                m_Assembly = value
            End Set
        End Property

        Private m_Parameter As String = String.Empty
        Property Parameter() As String
            Get
                Return m_Parameter
            End Get
            Set(ByVal value As String)
                m_Parameter = value
            End Set
        End Property
    End Class

End Namespace

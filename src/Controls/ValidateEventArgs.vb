' Event data for a validation event: the control name and value are fixed at construction, while
' IsValid and AllowMoveFocus both start True and handlers can change them to report a rejection.
Option Explicit On
Option Strict On
Imports System
Namespace Controls

    Public Class ValidateEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' With no arguments, ControlName stays an empty string and Value stays Nothing.
        ''' </summary>
        Public Sub New()
            'Do Nothing

        End Sub

        ''' <summary>
        ''' The value is stored as given, with no check or conversion.
        ''' </summary>
        Public Sub New(ByVal controlname As String, ByVal value As Object)

            Me.m_ControlName = controlname
            Me.m_Value = value

        End Sub

        ''' <summary>
        ''' These defaults mean an event that no handler changes counts as valid and lets focus
        ''' move.
        ''' </summary>
        Private m_IsValid As Boolean = True
        Private m_Value As Object = Nothing
        Private m_AllowMoveFocus As Boolean = True

        Private m_ControlName As String = String.Empty

        Public ReadOnly Property ControlName() As String

            Get
                Return (Me.m_ControlName)
            End Get

        End Property

        Public ReadOnly Property Value() As Object

            Get
                Return (Me.m_Value)
            End Get

        End Property

        Public Property IsValid() As Boolean

            Get
                Return (Me.m_IsValid)
            End Get

            Set(ByVal Value As Boolean)
                Me.m_IsValid = Value
            End Set

        End Property

        ''' <summary>
        ''' フォーカス移動不可
        ''' </summary>
        Public Property AllowMoveFocus() As Boolean

            Get
                Return (Me.m_AllowMoveFocus)
            End Get

            Set(ByVal Value As Boolean)
                Me.m_AllowMoveFocus = Value
            End Set

        End Property

    End Class

End Namespace

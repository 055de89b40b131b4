' Defines the contract a control exposes for focus, grouping into a GroupKey category, guide text
' and a value held as Object.
Imports System.ComponentModel

Namespace Controls

    Public Interface IControlEx
        ReadOnly Property Id As String
        Property Group As GroupKey
        Property GuideText As String
        ReadOnly Property CanGotFocus As Boolean
        Function SetFocus() As Boolean
        Property Value As Object
    End Interface

    Public Enum GroupKey
        None
        Key
        Detail
        Command
    End Enum

End Namespace

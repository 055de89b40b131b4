' Holds a value and display-text pair. Its Value and Text property names match the ValueMember and
' DisplayMember that DropDown.SetItems assigns.
Namespace Controls

    Public Class DropDownItem

        Public Sub New(argValue As String, argText As String)
            m_Value = argValue
            m_Text = argText
        End Sub

        Private m_Value As String
        Public Property Value As String
            Get
                Return m_Value
            End Get
            Set(value As String)
                m_Value = value
            End Set
        End Property

        Private m_Text As String
        Public Property Text As String
            Get
                Return m_Text
            End Get
            Set(value As String)
                m_Text = value
            End Set
        End Property

    End Class

End Namespace

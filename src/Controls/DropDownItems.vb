' Holds an ordered list of DropDownItem entries built from value/text pairs, and finds them by
' position or by value. The string indexer and IndexOf both scan from the front and compare Value
' alone, so when two entries share a value, only the first is ever found by value.
Namespace Controls

    Public Class DropDownItems


        Private m_ItemList As ArrayList

        Public Sub New()
            m_ItemList = New ArrayList
        End Sub

        Default Public ReadOnly Property Item(ByVal argIdx As Integer) As DropDownItem
            Get
                Return CType(m_ItemList(argIdx), DropDownItem)
            End Get

        End Property
        ''' <summary>
        ''' Returns Nothing when no entry's Value equals argValue, including when the list is empty.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal argValue As String) As DropDownItem
            Get
                If m_ItemList.Count = 0 Then Return Nothing
                Dim i As Integer
                Dim dropItem As DropDownItem
                For i = 0 To m_ItemList.Count - 1
                    dropItem = CType(m_ItemList(i), DropDownItem)
                    If dropItem.Value = argValue Then Return dropItem
                Next
                Return Nothing
            End Get

        End Property

        Public Sub Add(ByVal argValue As String, ByVal argText As String)
            Dim dropItem As DropDownItem = New DropDownItem(argValue, argText)
            m_ItemList.Add(dropItem)
        End Sub
        Public Sub Clear()
            m_ItemList.Clear()
        End Sub
        ''' <summary>
        ''' Hands out the internal ArrayList itself, so the caller sees later Add and Clear calls.
        ''' </summary>
        Public Function GetCollection() As ICollection
            Return m_ItemList
        End Function


        ''' <summary>
        ''' Matches on Value only, so a different DropDownItem instance with an equal Value still
        ''' yields that entry's index; -1 when none matches.
        ''' </summary>
        Public Function IndexOf(ByVal argItem As DropDownItem) As Integer
            If m_ItemList.Count = 0 Then Return -1
            Dim i As Integer
            Dim item As DropDownItem
            For i = 0 To m_ItemList.Count - 1
                item = CType(m_ItemList(i), DropDownItem)
                If item.Value = argItem.Value Then Return i
            Next
            Return -1
        End Function

    End Class


End Namespace

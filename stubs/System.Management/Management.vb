' Stand-in for the framework's System.Management (WMI), whose Mono build throws NotImplementedException.
' The object model that SystemContext uses: ManagementObject (by path, or from a search), its properties,
' SelectQuery, ManagementObjectSearcher and ManagementObjectCollection. The answers come from this Linux
' machine (see Win32Classes.vb).
Namespace System.Management

    ''' <summary>Thrown where WMI reports an error, e.g. an unknown drive, class or property.</summary>
    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PropertyData

        Friend Sub New(ByVal name As String, ByVal value As Object)
            Me.Name = name
            Me.Value = value
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object

    End Class

    Public Class PropertyDataCollection

        Private _values As Dictionary(Of String, Object)

        Friend Sub New(ByVal values As Dictionary(Of String, Object))
            _values = values
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                If Not _values.ContainsKey(propertyName) Then
                    Throw New ManagementException("Not found")
                End If
                Return New PropertyData(propertyName, _values(propertyName))
            End Get
        End Property

    End Class

    Public Class ManagementObject

        Private _properties As PropertyDataCollection

        ''' <summary>One instance by its path, e.g. Win32_LogicalDisk="C:".</summary>
        Public Sub New(ByVal path As String)
            ' Looks the instance up at once, so a bad path or unknown drive throws here. The
            ' library's ManagementObject binds lazily and reports such errors on first property
            ' access.
            _properties = New PropertyDataCollection(Win32Classes.GetInstance(path))
        End Sub

        Friend Sub New(ByVal values As Dictionary(Of String, Object))
            _properties = New PropertyDataCollection(values)
        End Sub

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return _properties
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return _properties(propertyName).Value
            End Get
        End Property

        Public Function GetPropertyValue(ByVal propertyName As String) As Object
            Return _properties(propertyName).Value
        End Function

    End Class

    ''' <summary>All instances of one class (SELECT * FROM className).</summary>
    Public Class SelectQuery

        Public Sub New(ByVal className As String)
            Me.ClassName = className
        End Sub

        Public ReadOnly Property ClassName As String

    End Class

    Public Class ManagementObjectSearcher

        Private _query As SelectQuery

        Public Sub New(ByVal query As SelectQuery)
            _query = query
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim items As New List(Of ManagementObject)
            For Each values As Dictionary(Of String, Object) In Win32Classes.GetInstances(_query.ClassName)
                items.Add(New ManagementObject(values))
            Next
            Return New ManagementObjectCollection(items)
        End Function

    End Class

    ''' <summary>
    ''' Implements only IEnumerable, with no Dispose or CopyTo. The library's collection also
    ''' implements ICollection and IDisposable.
    ''' </summary>
    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private _items As List(Of ManagementObject)

        Friend Sub New(ByVal items As List(Of ManagementObject))
            _items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

    End Class

End Namespace

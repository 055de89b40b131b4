Namespace Utility
    ''' <summary>
    ''' 2つの値の組
    ''' </summary>
    Public Class ValueSet(Of T1, T2)

        ''' <summary>
        ''' Both values are fixed here, and the read-only auto-properties have no setter, so neither
        ''' can be reassigned later.
        ''' </summary>
        Public Sub New(ByVal item1 As T1, ByVal item2 As T2)
            _Item1 = item1
            _Item2 = item2
        End Sub

        Public ReadOnly Property Item1 As T1
        Public ReadOnly Property Item2 As T2

    End Class
End Namespace

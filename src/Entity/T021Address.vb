' Empty entity class holding no data, with only a default constructor.
Namespace Entity
    Public Class T021Address
        Public Sub New()
            MyBase.New()
        End Sub
    End Class
End Namespace

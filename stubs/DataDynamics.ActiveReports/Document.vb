' Stand-in for DataDynamics ActiveReports (DataDynamics.ActiveReports.Document.Document): a named document,
' with no pages, that the Viewer shows by its name.
Namespace DataDynamics.ActiveReports.Document

    Public Class Document

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Property Name As String

    End Class

End Namespace

' Stand-in for DataDynamics ActiveReports (DataDynamics.ActiveReports.ActiveReport). No report engine is
' rebuilt: a report here only carries the Document that PrintPreviewForm hands to its Viewer.
Namespace DataDynamics.ActiveReports

    Public Class ActiveReport

        Private _document As New Global.DataDynamics.ActiveReports.Document.Document("ARNet Document")

        ''' <summary>The document the report produces; a caller may give its own.</summary>
        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return _document
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document.Document)
                _document = value
            End Set
        End Property

    End Class

End Namespace

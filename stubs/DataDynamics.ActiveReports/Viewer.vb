' Stand-in for DataDynamics ActiveReports (DataDynamics.ActiveReports.Viewer.Viewer and the settings objects
' that PrintPreviewForm's designer sets). A plain control that shows the name of the document it is given;
' the settings are kept but change nothing.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal = 0
    End Enum

    Public Class ReportViewerObject
        Public Property AllowSplitter As Boolean
        Public Property CurrentPage As Integer
        Public Property MultiplePageCols As Integer
        Public Property MultiplePageRows As Integer
        Public Property ViewType As ViewType = ViewType.Normal
    End Class

    Public Class TableOfContentsObject
        Public Property Text As String
        Public Property Width As Integer
    End Class

    Public Class ToolbarObject
        Public Property Font As Font
    End Class

    Public Class Viewer
        Inherits Control

        Private _document As Global.DataDynamics.ActiveReports.Document.Document
        Private _documentLabel As New Label
        Private _reportViewer As New ReportViewerObject
        Private _tableOfContents As New TableOfContentsObject
        Private _toolbar As New ToolbarObject

        Public Sub New()
            _documentLabel.Dock = DockStyle.Fill
            _documentLabel.TextAlign = ContentAlignment.MiddleCenter
            _documentLabel.BackColor = Color.White
            Controls.Add(_documentLabel)
        End Sub

        ''' <summary>The document shown; its name appears in the middle of the viewer.</summary>
        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return _document
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document.Document)
                _document = value
                If value Is Nothing Then
                    _documentLabel.Text = String.Empty
                Else
                    ' Only the document's name is shown here, unlike the ActiveReports viewer,
                    ' which renders the document's pages.
                    _documentLabel.Text = value.Name
                End If
            End Set
        End Property

        Public ReadOnly Property ReportViewer As ReportViewerObject
            Get
                Return _reportViewer
            End Get
        End Property

        Public ReadOnly Property TableOfContents As TableOfContentsObject
            Get
                Return _tableOfContents
            End Get
        End Property

        Public ReadOnly Property Toolbar As ToolbarObject
            Get
                Return _toolbar
            End Get
        End Property

        Public Property TabTitleLength As Integer

    End Class

End Namespace

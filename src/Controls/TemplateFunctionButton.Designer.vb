Namespace Controls
    Partial Class TemplateFunctionButton

        'Required by the Control Designer
        Private components As System.ComponentModel.IContainer

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            'Clean up any resources being used.
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Component Designer
        'NOTE: The following procedure is required by the Component Designer
        'It can be modified using the Component Designer.  Do not modify it
        'using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container
        End Sub

    End Class
End Namespace

Namespace Controls
Partial Public Class RadioButtonEx
    Inherits System.Windows.Forms.RadioButton

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    'Control を dispose するために、フォーム上で dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace

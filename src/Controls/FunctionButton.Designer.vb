Namespace Controls

    Partial Public Class FunctionButton
        Inherits ButtonBase

        'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        'Windows フォーム デザイナで必要です。
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
        End Sub

    End Class

End Namespace

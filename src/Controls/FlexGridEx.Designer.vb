Namespace Controls

    Partial Public Class FlexGridEx
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

        'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso Not (components Is Nothing) Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

#Region " Windows フォーム デザイナで生成されたコード "

        'Windows フォーム デザイナで必要です。
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
        End Sub

#End Region

    End Class

End Namespace

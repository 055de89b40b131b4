Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintPreviewForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ReportView = New DataDynamics.ActiveReports.Viewer.Viewer
        Me.SuspendLayout()
        '
        'ReportView
        '
        Me.ReportView.BackColor = System.Drawing.SystemColors.Control
        Me.ReportView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportView.Document = New DataDynamics.ActiveReports.Document.Document("ARNet Document")
        Me.ReportView.Location = New System.Drawing.Point(0, 0)
        Me.ReportView.Name = "ReportView"
        Me.ReportView.ReportViewer.AllowSplitter = False
        Me.ReportView.ReportViewer.CurrentPage = 0
        Me.ReportView.ReportViewer.MultiplePageCols = 3
        Me.ReportView.ReportViewer.MultiplePageRows = 2
        Me.ReportView.ReportViewer.ViewType = DataDynamics.ActiveReports.Viewer.ViewType.Normal
        Me.ReportView.Size = New System.Drawing.Size(1018, 740)
        Me.ReportView.TabIndex = 0
        Me.ReportView.TableOfContents.Text = "見出し一覧"
        Me.ReportView.TableOfContents.Width = 200
        Me.ReportView.TabTitleLength = 35
        Me.ReportView.Toolbar.Font = New System.Drawing.Font("メイリオ", 9.0!)
        '
        'PrintPreviewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 740)
        Me.Controls.Add(Me.ReportView)
        Me.Name = "PrintPreviewForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "送状プレビュー"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ReportView As DataDynamics.ActiveReports.Viewer.Viewer

End Class
End Namespace

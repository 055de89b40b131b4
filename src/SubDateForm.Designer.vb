<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubDateForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.claCalendar = New System.Windows.Forms.MonthCalendar
        Me.SuspendLayout()
        '
        'claCalendar
        '
        Me.claCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.claCalendar.Location = New System.Drawing.Point(0, 0)
        Me.claCalendar.Name = "claCalendar"
        Me.claCalendar.TabIndex = 1
        '
        'SubDateForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(219, 188)
        Me.Controls.Add(Me.claCalendar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubDateForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "日付選択"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents claCalendar As System.Windows.Forms.MonthCalendar
End Class

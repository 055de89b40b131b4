<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubDispColumnChange
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	'Windows フォームは Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdUpdate As System.Windows.Forms.Button
    Public WithEvents _lvwColumn_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents _lvwColumn_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Public WithEvents lvwColumn As System.Windows.Forms.ListView
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して修正できます。  
	'コード エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.lvwColumn = New System.Windows.Forms.ListView
        Me._lvwColumn_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
        Me._lvwColumn_ColumnHeader_2 = New System.Windows.Forms.ColumnHeader
        Me.MoveDownButton = New System.Windows.Forms.Button
        Me.MoveUpButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(279, 288)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(65, 25)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "キャンセル"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdate.Location = New System.Drawing.Point(207, 288)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUpdate.Size = New System.Drawing.Size(65, 25)
        Me.cmdUpdate.TabIndex = 1
        Me.cmdUpdate.Text = "OK"
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'lvwColumn
        '
        Me.lvwColumn.BackColor = System.Drawing.SystemColors.Window
        Me.lvwColumn.CheckBoxes = True
        Me.lvwColumn.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvwColumn_ColumnHeader_1, Me._lvwColumn_ColumnHeader_2})
        Me.lvwColumn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwColumn.FullRowSelect = True
        Me.lvwColumn.GridLines = True
        Me.lvwColumn.Location = New System.Drawing.Point(8, 8)
        Me.lvwColumn.MultiSelect = False
        Me.lvwColumn.Name = "lvwColumn"
        Me.lvwColumn.Size = New System.Drawing.Size(336, 273)
        Me.lvwColumn.TabIndex = 0
        Me.lvwColumn.UseCompatibleStateImageBehavior = False
        Me.lvwColumn.View = System.Windows.Forms.View.Details
        '
        '_lvwColumn_ColumnHeader_1
        '
        Me._lvwColumn_ColumnHeader_1.Text = "表示"
        Me._lvwColumn_ColumnHeader_1.Width = 40
        '
        '_lvwColumn_ColumnHeader_2
        '
        Me._lvwColumn_ColumnHeader_2.Text = "表示項目名"
        Me._lvwColumn_ColumnHeader_2.Width = 265
        '
        'MoveDownButton
        '
        Me.MoveDownButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MoveDownButton.Enabled = False
        Me.MoveDownButton.Location = New System.Drawing.Point(79, 288)
        Me.MoveDownButton.Name = "MoveDownButton"
        Me.MoveDownButton.Size = New System.Drawing.Size(65, 25)
        Me.MoveDownButton.TabIndex = 9
        Me.MoveDownButton.Text = "下へ"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'MoveUpButton
        '
        Me.MoveUpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MoveUpButton.Enabled = False
        Me.MoveUpButton.Location = New System.Drawing.Point(8, 288)
        Me.MoveUpButton.Name = "MoveUpButton"
        Me.MoveUpButton.Size = New System.Drawing.Size(65, 25)
        Me.MoveUpButton.TabIndex = 8
        Me.MoveUpButton.Text = "上へ"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'SubDispColumnChange
        '
        Me.AcceptButton = Me.cmdUpdate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(352, 320)
        Me.Controls.Add(Me.MoveDownButton)
        Me.Controls.Add(Me.MoveUpButton)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.lvwColumn)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.Name = "frmDispColumnChange"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "表示項目変更"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
#End Region
End Class

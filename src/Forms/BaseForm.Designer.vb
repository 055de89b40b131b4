Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseForm
    Inherits BaseControl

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
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ファイルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.編集ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.表示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ツールToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlFnc = New System.Windows.Forms.Panel()
        Me.lblUserNM = New System.Windows.Forms.Label()
        Me.lblMemberID = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblPGNM = New System.Windows.Forms.Label()
        Me.MenuStrip.SuspendLayout()
        Me.pnlFnc.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルToolStripMenuItem, Me.編集ToolStripMenuItem, Me.表示ToolStripMenuItem, Me.ツールToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1014, 24)
        Me.MenuStrip.TabIndex = 0
        Me.MenuStrip.Text = "MenuStrip"
        '
        'ファイルToolStripMenuItem
        '
        Me.ファイルToolStripMenuItem.Name = "ファイルToolStripMenuItem"
        Me.ファイルToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.ファイルToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.ファイルToolStripMenuItem.Size = New System.Drawing.Size(85, 22)
        Me.ファイルToolStripMenuItem.Text = "ファイル(&F)"
        Me.ファイルToolStripMenuItem.Visible = False
        '
        '編集ToolStripMenuItem
        '
        Me.編集ToolStripMenuItem.Name = "編集ToolStripMenuItem"
        Me.編集ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.編集ToolStripMenuItem.Size = New System.Drawing.Size(61, 22)
        Me.編集ToolStripMenuItem.Text = "編集(&E)"
        Me.編集ToolStripMenuItem.Visible = False
        '
        '表示ToolStripMenuItem
        '
        Me.表示ToolStripMenuItem.Name = "表示ToolStripMenuItem"
        Me.表示ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.表示ToolStripMenuItem.Size = New System.Drawing.Size(62, 22)
        Me.表示ToolStripMenuItem.Text = "表示(&V)"
        Me.表示ToolStripMenuItem.Visible = False
        '
        'ツールToolStripMenuItem
        '
        Me.ツールToolStripMenuItem.Name = "ツールToolStripMenuItem"
        Me.ツールToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.ツールToolStripMenuItem.Size = New System.Drawing.Size(74, 22)
        Me.ツールToolStripMenuItem.Text = "ツール(&T)"
        Me.ツールToolStripMenuItem.Visible = False
        '
        'pnlFnc
        '
        Me.pnlFnc.Controls.Add(Me.lblUserNM)
        Me.pnlFnc.Controls.Add(Me.lblMemberID)
        Me.pnlFnc.Controls.Add(Me.lblGroup)
        Me.pnlFnc.Controls.Add(Me.lblPGNM)
        Me.pnlFnc.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFnc.Location = New System.Drawing.Point(0, 24)
        Me.pnlFnc.Name = "pnlFnc"
        Me.pnlFnc.Size = New System.Drawing.Size(1014, 166)
        Me.pnlFnc.TabIndex = 1
        '
        'lblUserNM
        '
        Me.lblUserNM.AutoSize = True
        Me.lblUserNM.Location = New System.Drawing.Point(1, 75)
        Me.lblUserNM.Name = "lblUserNM"
        Me.lblUserNM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblUserNM.Size = New System.Drawing.Size(54, 15)
        Me.lblUserNM.TabIndex = 10
        Me.lblUserNM.Text = "ユーザー："
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(2, 34)
        Me.lblMemberID.Name = "lblMemberID"
        Me.lblMemberID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblMemberID.Size = New System.Drawing.Size(49, 15)
        Me.lblMemberID.TabIndex = 9
        Me.lblMemberID.Text = "会員ID："
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(1, 55)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(52, 15)
        Me.lblGroup.TabIndex = 5
        Me.lblGroup.Text = "グループ："
        '
        'lblPGNM
        '
        Me.lblPGNM.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPGNM.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPGNM.Location = New System.Drawing.Point(0, 0)
        Me.lblPGNM.Name = "lblPGNM"
        Me.lblPGNM.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblPGNM.Size = New System.Drawing.Size(1014, 24)
        Me.lblPGNM.TabIndex = 4
        Me.lblPGNM.Text = "顧客データ照会"
        '
        'BaseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 687)
        Me.Controls.Add(Me.pnlFnc)
        Me.Controls.Add(Me.MenuStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "BaseForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BaseForm"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.pnlFnc.ResumeLayout(False)
        Me.pnlFnc.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 編集ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 表示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ツールToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlFnc As System.Windows.Forms.Panel
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblPGNM As System.Windows.Forms.Label
    Friend WithEvents lblUserNM As System.Windows.Forms.Label
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
End Class
End Namespace

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OkurijyoPrintGroup
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.grpOkurijyo = New System.Windows.Forms.GroupBox
        Me.cmdOkurijyo = New FunctionButton
        Me.cmbOkurijyo = New DropDown
        Me.grpOkurijyo.SuspendLayout()
        CType(Me.cmdOkurijyo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpOkurijyo
        '
        Me.grpOkurijyo.Controls.Add(Me.cmdOkurijyo)
        Me.grpOkurijyo.Controls.Add(Me.cmbOkurijyo)
        Me.grpOkurijyo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpOkurijyo.Location = New System.Drawing.Point(0, 0)
        Me.grpOkurijyo.Name = "grpOkurijyo"
        Me.grpOkurijyo.Size = New System.Drawing.Size(309, 63)
        Me.grpOkurijyo.TabIndex = 0
        Me.grpOkurijyo.TabStop = False
        Me.grpOkurijyo.Text = "送り状"
        '
        'cmdOkurijyo
        '
        Me.cmdOkurijyo.Assembly = ""
        Me.cmdOkurijyo.CanCustomilze = True
        Me.cmdOkurijyo.Group = GroupKey.None
        Me.cmdOkurijyo.GuideText = Nothing
        Me.cmdOkurijyo.Image = My.Resources.Resources.Print
        Me.cmdOkurijyo.Location = New System.Drawing.Point(196, 12)
        Me.cmdOkurijyo.Method = ""
        Me.cmdOkurijyo.Name = "cmdOkurijyo"
        Me.cmdOkurijyo.Parameter = ""
        Me.cmdOkurijyo.Size = New System.Drawing.Size(107, 47)
        Me.cmdOkurijyo.TabIndex = 1
        Me.cmdOkurijyo.Text = "    印刷"
        Me.cmdOkurijyo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOkurijyo.UseVisualStyleBackColor = True
        Me.cmdOkurijyo.Value = Nothing
        '
        'cmbOkurijyo
        '
        Me.cmbOkurijyo.BackColor = System.Drawing.Color.White
        Me.cmbOkurijyo.BgColor = System.Drawing.Color.White
        Me.cmbOkurijyo.CanCustomilze = True
        Me.cmbOkurijyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOkurijyo.DropDownWidth = 295
        Me.cmbOkurijyo.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbOkurijyo.FormattingEnabled = True
        Me.cmbOkurijyo.Group = GroupKey.None
        Me.cmbOkurijyo.GuideText = Nothing
        Me.cmbOkurijyo.IsRequired = False
        Me.cmbOkurijyo.KBN_NAME = Nothing
        Me.cmbOkurijyo.Location = New System.Drawing.Point(6, 28)
        Me.cmbOkurijyo.Name = "cmbOkurijyo"
        Me.cmbOkurijyo.Size = New System.Drawing.Size(184, 20)
        Me.cmbOkurijyo.TabIndex = 0
        Me.cmbOkurijyo.Value = ""
        '
        'OkurijyoPrintGroup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpOkurijyo)
        Me.Name = "OkurijyoPrintGroup"
        Me.Size = New System.Drawing.Size(309, 63)
        Me.grpOkurijyo.ResumeLayout(False)
        CType(Me.cmdOkurijyo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents grpOkurijyo As System.Windows.Forms.GroupBox
    Public WithEvents cmbOkurijyo As DropDown
    Public WithEvents cmdOkurijyo As FunctionButton

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubKanshiMsgForm
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.FunctionButton1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.lblKanshiMessage = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        CType(Me.FunctionButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKanshiMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FunctionButton1
        '
        Me.FunctionButton1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.FunctionButton1.Assembly = ""
        Me.FunctionButton1.CanCustomilze = True
        Me.FunctionButton1.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.FunctionButton1.GuideText = Nothing
        Me.FunctionButton1.Location = New System.Drawing.Point(169, 79)
        Me.FunctionButton1.Method = ""
        Me.FunctionButton1.Name = "FunctionButton1"
        Me.FunctionButton1.Parameter = ""
        Me.FunctionButton1.Size = New System.Drawing.Size(86, 29)
        Me.FunctionButton1.TabIndex = 0
        Me.FunctionButton1.Text = "OK"
        Me.FunctionButton1.UseVisualStyleBackColor = True
        Me.FunctionButton1.Value = Nothing
        '
        'lblKanshiMessage
        '
        Me.lblKanshiMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKanshiMessage.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKanshiMessage.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.lblKanshiMessage.GuideText = Nothing
        Me.lblKanshiMessage.Location = New System.Drawing.Point(-2, 32)
        Me.lblKanshiMessage.Name = "lblKanshiMessage"
        Me.lblKanshiMessage.Size = New System.Drawing.Size(428, 20)
        Me.lblKanshiMessage.TabIndex = 1
        Me.lblKanshiMessage.Text = "yyyy/mm/dd hh:mmに0001件の出荷先発行データを受信しました。"
        Me.lblKanshiMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblKanshiMessage.Value = "yyyy/mm/dd hh:mmに0001件の出荷先発行データを受信しました。"
        '
        'SubKanshiMsgForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 131)
        Me.Controls.Add(Me.lblKanshiMessage)
        Me.Controls.Add(Me.FunctionButton1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubKanshiMsgForm"
        Me.Text = "情報"
        CType(Me.FunctionButton1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKanshiMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FunctionButton1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents lblKanshiMessage As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubJyusyoForm2
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubJyusyoForm2))
        Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
        Me.btnSearch = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.lblJyusyo = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmdOK = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.cmdCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.txtKokyaku_adr2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.txtKokyaku_adr3 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.txtKokyaku_adr1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblJyusyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKokyaku_adr2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKokyaku_adr3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKokyaku_adr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frgGrid
        '
        Me.frgGrid.AllCheckBox = Nothing
        Me.frgGrid.AllowEditing = False
        Me.frgGrid.AutoGenerateColumns = False
        Me.frgGrid.ColumnInfo = resources.GetString("frgGrid.ColumnInfo")
        Me.frgGrid.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.frgGrid.GuideText = Nothing
        Me.frgGrid.Location = New System.Drawing.Point(12, 113)
        Me.frgGrid.Name = "frgGrid"
        Me.frgGrid.Rows.Count = 1
        Me.frgGrid.Rows.DefaultSize = 18
        Me.frgGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.frgGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.frgGrid.Size = New System.Drawing.Size(757, 270)
        Me.frgGrid.StyleInfo = resources.GetString("frgGrid.StyleInfo")
        Me.frgGrid.TabIndex = 5
        Me.frgGrid.Value = Nothing
        '
        'btnSearch
        '
        Me.btnSearch.Assembly = ""
        Me.btnSearch.CanCustomilze = True
        Me.btnSearch.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnSearch.GuideText = Nothing
        Me.btnSearch.Location = New System.Drawing.Point(694, 70)
        Me.btnSearch.Method = ""
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Parameter = ""
        Me.btnSearch.Size = New System.Drawing.Size(75, 31)
        Me.btnSearch.TabIndex = 4
        Me.btnSearch.Text = "再検索"
        Me.btnSearch.UseVisualStyleBackColor = True
        Me.btnSearch.Value = Nothing
        '
        'lblJyusyo
        '
        Me.lblJyusyo.AutoSize = True
        Me.lblJyusyo.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.lblJyusyo.GuideText = Nothing
        Me.lblJyusyo.Location = New System.Drawing.Point(22, 22)
        Me.lblJyusyo.Name = "lblJyusyo"
        Me.lblJyusyo.Size = New System.Drawing.Size(29, 12)
        Me.lblJyusyo.TabIndex = 27
        Me.lblJyusyo.Text = "住所"
        Me.lblJyusyo.Value = "住所"
        '
        'cmdOK
        '
        Me.cmdOK.Assembly = ""
        Me.cmdOK.CanCustomilze = True
        Me.cmdOK.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.cmdOK.GuideText = Nothing
        Me.cmdOK.Location = New System.Drawing.Point(599, 397)
        Me.cmdOK.Method = ""
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Parameter = ""
        Me.cmdOK.Size = New System.Drawing.Size(75, 31)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "選択"
        Me.cmdOK.UseVisualStyleBackColor = True
        Me.cmdOK.Value = Nothing
        '
        'cmdCancel
        '
        Me.cmdCancel.Assembly = ""
        Me.cmdCancel.CanCustomilze = True
        Me.cmdCancel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.cmdCancel.GuideText = Nothing
        Me.cmdCancel.Location = New System.Drawing.Point(694, 397)
        Me.cmdCancel.Method = ""
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Parameter = ""
        Me.cmdCancel.Size = New System.Drawing.Size(75, 31)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "閉じる"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Value = Nothing
        '
        'txtKokyaku_adr2
        '
        Me.txtKokyaku_adr2.AllowSpace = False
        Me.txtKokyaku_adr2.BackColor = System.Drawing.Color.White
        Me.txtKokyaku_adr2.BgColor = System.Drawing.Color.White
        Me.txtKokyaku_adr2.CanCustomilze = True
        Me.txtKokyaku_adr2.FocusColor = System.Drawing.Color.LightBlue
        Me.txtKokyaku_adr2.Format = Nothing
        Me.txtKokyaku_adr2.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtKokyaku_adr2.GuideText = Nothing
        Me.txtKokyaku_adr2.HighLightText = True
        Me.txtKokyaku_adr2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKokyaku_adr2.IsRequired = False
        Me.txtKokyaku_adr2.LinkLabelControl = Nothing
        Me.txtKokyaku_adr2.Location = New System.Drawing.Point(57, 41)
        Me.txtKokyaku_adr2.MaxLength = 50
        Me.txtKokyaku_adr2.Name = "txtKokyaku_adr2"
        Me.txtKokyaku_adr2.Size = New System.Drawing.Size(285, 19)
        Me.txtKokyaku_adr2.TabIndex = 2
        Me.txtKokyaku_adr2.Value = ""
        '
        'txtKokyaku_adr3
        '
        Me.txtKokyaku_adr3.AllowSpace = False
        Me.txtKokyaku_adr3.BackColor = System.Drawing.Color.White
        Me.txtKokyaku_adr3.BgColor = System.Drawing.Color.White
        Me.txtKokyaku_adr3.CanCustomilze = True
        Me.txtKokyaku_adr3.FocusColor = System.Drawing.Color.LightBlue
        Me.txtKokyaku_adr3.Format = Nothing
        Me.txtKokyaku_adr3.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtKokyaku_adr3.GuideText = Nothing
        Me.txtKokyaku_adr3.HighLightText = True
        Me.txtKokyaku_adr3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKokyaku_adr3.IsRequired = False
        Me.txtKokyaku_adr3.LinkLabelControl = Nothing
        Me.txtKokyaku_adr3.Location = New System.Drawing.Point(57, 63)
        Me.txtKokyaku_adr3.MaxLength = 50
        Me.txtKokyaku_adr3.Name = "txtKokyaku_adr3"
        Me.txtKokyaku_adr3.Size = New System.Drawing.Size(285, 19)
        Me.txtKokyaku_adr3.TabIndex = 3
        Me.txtKokyaku_adr3.Value = ""
        '
        'txtKokyaku_adr1
        '
        Me.txtKokyaku_adr1.AllowSpace = False
        Me.txtKokyaku_adr1.BackColor = System.Drawing.Color.White
        Me.txtKokyaku_adr1.BgColor = System.Drawing.Color.White
        Me.txtKokyaku_adr1.CanCustomilze = True
        Me.txtKokyaku_adr1.FocusColor = System.Drawing.Color.LightBlue
        Me.txtKokyaku_adr1.Format = Nothing
        Me.txtKokyaku_adr1.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtKokyaku_adr1.GuideText = Nothing
        Me.txtKokyaku_adr1.HighLightText = True
        Me.txtKokyaku_adr1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKokyaku_adr1.IsRequired = False
        Me.txtKokyaku_adr1.LinkLabelControl = Nothing
        Me.txtKokyaku_adr1.Location = New System.Drawing.Point(57, 19)
        Me.txtKokyaku_adr1.MaxLength = 50
        Me.txtKokyaku_adr1.Name = "txtKokyaku_adr1"
        Me.txtKokyaku_adr1.Size = New System.Drawing.Size(285, 19)
        Me.txtKokyaku_adr1.TabIndex = 1
        Me.txtKokyaku_adr1.Value = ""
        '
        'LabelEx1
        '
        Me.LabelEx1.AutoSize = True
        Me.LabelEx1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.LabelEx1.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(357, 37)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(262, 32)
        Me.LabelEx1.TabIndex = 27
        Me.LabelEx1.Text = "※左記に入力されている住所と、明細で" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "選択された郵便番号を設定します。"
        Me.LabelEx1.Value = "※左記に入力されている住所と、明細で" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "選択された郵便番号を設定します。"
        '
        'SubJyusyoForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 440)
        Me.Controls.Add(Me.txtKokyaku_adr2)
        Me.Controls.Add(Me.txtKokyaku_adr3)
        Me.Controls.Add(Me.txtKokyaku_adr1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.frgGrid)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.LabelEx1)
        Me.Controls.Add(Me.lblJyusyo)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubJyusyoForm2"
        Me.Text = "住所検索"
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblJyusyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKokyaku_adr2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKokyaku_adr3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKokyaku_adr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblJyusyo As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents btnSearch As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents frgGrid As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
    Friend WithEvents cmdOK As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents cmdCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents txtKokyaku_adr2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtKokyaku_adr3 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtKokyaku_adr1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
End Class

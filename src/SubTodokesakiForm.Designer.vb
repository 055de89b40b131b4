<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubTodokesakiForm
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubTodokesakiForm))
        Me.lblKokyaku_nm = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.rdokokyaku_telAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx()
        Me.rdokokyaku_telFirdst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rdokokyaku_nmAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx()
        Me.rdokokyaku_nmFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx()
        Me.btnCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.btnSearch = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.btnSelect = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.txtkokyaku_tel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.txtKokyaku_nm = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtkokyaku_tel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKokyaku_nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblKokyaku_nm
        '
        Me.lblKokyaku_nm.AutoSize = True
        Me.lblKokyaku_nm.Location = New System.Drawing.Point(12, 34)
        Me.lblKokyaku_nm.Name = "lblKokyaku_nm"
        Me.lblKokyaku_nm.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblKokyaku_nm.Size = New System.Drawing.Size(76, 15)
        Me.lblKokyaku_nm.TabIndex = 15
        Me.lblKokyaku_nm.Text = "お届け先名称"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(12, 59)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(56, 15)
        Me.lblGroup.TabIndex = 14
        Me.lblGroup.Text = "電話番号"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Location = New System.Drawing.Point(471, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(217, 74)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索区分"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.rdokokyaku_telAll)
        Me.Panel4.Controls.Add(Me.rdokokyaku_telFirdst)
        Me.Panel4.Location = New System.Drawing.Point(6, 43)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(197, 20)
        Me.Panel4.TabIndex = 4
        '
        'rdokokyaku_telAll
        '
        Me.rdokokyaku_telAll.AutoSize = True
        Me.rdokokyaku_telAll.CanCustomilze = True
        Me.rdokokyaku_telAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_telAll.GuideText = Nothing
        Me.rdokokyaku_telAll.Location = New System.Drawing.Point(99, 2)
        Me.rdokokyaku_telAll.Name = "rdokokyaku_telAll"
        Me.rdokokyaku_telAll.Size = New System.Drawing.Size(86, 16)
        Me.rdokokyaku_telAll.TabIndex = 4
        Me.rdokokyaku_telAll.Text = "あいまい検索"
        Me.rdokokyaku_telAll.UseVisualStyleBackColor = True
        Me.rdokokyaku_telAll.Value = False
        '
        'rdokokyaku_telFirdst
        '
        Me.rdokokyaku_telFirdst.AutoSize = True
        Me.rdokokyaku_telFirdst.CanCustomilze = True
        Me.rdokokyaku_telFirdst.Checked = True
        Me.rdokokyaku_telFirdst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_telFirdst.GuideText = Nothing
        Me.rdokokyaku_telFirdst.Location = New System.Drawing.Point(10, 2)
        Me.rdokokyaku_telFirdst.Name = "rdokokyaku_telFirdst"
        Me.rdokokyaku_telFirdst.Size = New System.Drawing.Size(71, 16)
        Me.rdokokyaku_telFirdst.TabIndex = 3
        Me.rdokokyaku_telFirdst.TabStop = True
        Me.rdokokyaku_telFirdst.Text = "前方一致"
        Me.rdokokyaku_telFirdst.UseVisualStyleBackColor = True
        Me.rdokokyaku_telFirdst.Value = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.rdokokyaku_nmAll)
        Me.Panel2.Controls.Add(Me.rdokokyaku_nmFirst)
        Me.Panel2.Location = New System.Drawing.Point(6, 18)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(197, 20)
        Me.Panel2.TabIndex = 2
        '
        'rdokokyaku_nmAll
        '
        Me.rdokokyaku_nmAll.AutoSize = True
        Me.rdokokyaku_nmAll.CanCustomilze = True
        Me.rdokokyaku_nmAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_nmAll.GuideText = Nothing
        Me.rdokokyaku_nmAll.Location = New System.Drawing.Point(99, 2)
        Me.rdokokyaku_nmAll.Name = "rdokokyaku_nmAll"
        Me.rdokokyaku_nmAll.Size = New System.Drawing.Size(86, 16)
        Me.rdokokyaku_nmAll.TabIndex = 2
        Me.rdokokyaku_nmAll.Text = "あいまい検索"
        Me.rdokokyaku_nmAll.UseVisualStyleBackColor = True
        Me.rdokokyaku_nmAll.Value = False
        '
        'rdokokyaku_nmFirst
        '
        Me.rdokokyaku_nmFirst.AutoSize = True
        Me.rdokokyaku_nmFirst.CanCustomilze = True
        Me.rdokokyaku_nmFirst.Checked = True
        Me.rdokokyaku_nmFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_nmFirst.GuideText = Nothing
        Me.rdokokyaku_nmFirst.Location = New System.Drawing.Point(10, 2)
        Me.rdokokyaku_nmFirst.Name = "rdokokyaku_nmFirst"
        Me.rdokokyaku_nmFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdokokyaku_nmFirst.TabIndex = 1
        Me.rdokokyaku_nmFirst.TabStop = True
        Me.rdokokyaku_nmFirst.Text = "前方一致"
        Me.rdokokyaku_nmFirst.UseVisualStyleBackColor = True
        Me.rdokokyaku_nmFirst.Value = True
        '
        'btnCancel
        '
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(717, 374)
        Me.btnCancel.Method = ""
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Parameter = ""
        Me.btnCancel.Size = New System.Drawing.Size(75, 31)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "閉じる"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Value = Nothing
        '
        'btnSearch
        '
        Me.btnSearch.Assembly = ""
        Me.btnSearch.CanCustomilze = True
        Me.btnSearch.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnSearch.GuideText = Nothing
        Me.btnSearch.Location = New System.Drawing.Point(716, 70)
        Me.btnSearch.Method = ""
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Parameter = ""
        Me.btnSearch.Size = New System.Drawing.Size(75, 31)
        Me.btnSearch.TabIndex = 4
        Me.btnSearch.Text = "検索"
        Me.btnSearch.UseVisualStyleBackColor = True
        Me.btnSearch.Value = Nothing
        '
        'btnSelect
        '
        Me.btnSelect.Assembly = ""
        Me.btnSelect.CanCustomilze = True
        Me.btnSelect.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnSelect.GuideText = Nothing
        Me.btnSelect.Location = New System.Drawing.Point(636, 374)
        Me.btnSelect.Method = ""
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Parameter = ""
        Me.btnSelect.Size = New System.Drawing.Size(75, 31)
        Me.btnSelect.TabIndex = 6
        Me.btnSelect.Text = "選択"
        Me.btnSelect.UseVisualStyleBackColor = True
        Me.btnSelect.Value = Nothing
        '
        'txtkokyaku_tel
        '
        Me.txtkokyaku_tel.AllowSpace = False
        Me.txtkokyaku_tel.BackColor = System.Drawing.Color.White
        Me.txtkokyaku_tel.BgColor = System.Drawing.Color.White
        Me.txtkokyaku_tel.CanCustomilze = True
        Me.txtkokyaku_tel.FocusColor = System.Drawing.Color.LightBlue
        Me.txtkokyaku_tel.Format = Nothing
        Me.txtkokyaku_tel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtkokyaku_tel.GuideText = Nothing
        Me.txtkokyaku_tel.HighLightText = True
        Me.txtkokyaku_tel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtkokyaku_tel.IsRequired = False
        Me.txtkokyaku_tel.LinkLabelControl = Nothing
        Me.txtkokyaku_tel.Location = New System.Drawing.Point(89, 56)
        Me.txtkokyaku_tel.MaxLength = 20
        Me.txtkokyaku_tel.Name = "txtkokyaku_tel"
        Me.txtkokyaku_tel.Size = New System.Drawing.Size(165, 19)
        Me.txtkokyaku_tel.TabIndex = 2
        Me.txtkokyaku_tel.Tag = "Tel"
        Me.txtkokyaku_tel.Value = ""
        '
        'txtKokyaku_nm
        '
        Me.txtKokyaku_nm.AllowSpace = False
        Me.txtKokyaku_nm.BackColor = System.Drawing.Color.White
        Me.txtKokyaku_nm.BgColor = System.Drawing.Color.White
        Me.txtKokyaku_nm.CanCustomilze = True
        Me.txtKokyaku_nm.FocusColor = System.Drawing.Color.LightBlue
        Me.txtKokyaku_nm.Format = Nothing
        Me.txtKokyaku_nm.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtKokyaku_nm.GuideText = Nothing
        Me.txtKokyaku_nm.HighLightText = True
        Me.txtKokyaku_nm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKokyaku_nm.IsRequired = False
        Me.txtKokyaku_nm.LinkLabelControl = Nothing
        Me.txtKokyaku_nm.Location = New System.Drawing.Point(89, 31)
        Me.txtKokyaku_nm.MaxLength = 50
        Me.txtKokyaku_nm.Name = "txtKokyaku_nm"
        Me.txtKokyaku_nm.Size = New System.Drawing.Size(336, 19)
        Me.txtKokyaku_nm.TabIndex = 1
        Me.txtKokyaku_nm.Tag = ""
        Me.txtKokyaku_nm.Value = ""
        '
        'frgGrid
        '
        Me.frgGrid.AllCheckBox = Nothing
        Me.frgGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.frgGrid.AllowEditing = False
        Me.frgGrid.AutoGenerateColumns = False
        Me.frgGrid.ColumnInfo = resources.GetString("frgGrid.ColumnInfo")
        Me.frgGrid.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.frgGrid.GuideText = Nothing
        Me.frgGrid.Location = New System.Drawing.Point(14, 114)
        Me.frgGrid.Name = "frgGrid"
        Me.frgGrid.Rows.Count = 1
        Me.frgGrid.Rows.DefaultSize = 18
        Me.frgGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.frgGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.frgGrid.Size = New System.Drawing.Size(777, 254)
        Me.frgGrid.StyleInfo = resources.GetString("frgGrid.StyleInfo")
        Me.frgGrid.TabIndex = 5
        Me.frgGrid.Value = Nothing
        '
        'SubTodokesakiForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(803, 414)
        Me.Controls.Add(Me.frgGrid)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtkokyaku_tel)
        Me.Controls.Add(Me.txtKokyaku_nm)
        Me.Controls.Add(Me.lblKokyaku_nm)
        Me.Controls.Add(Me.lblGroup)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubTodokesakiForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "お届け先履歴検索"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtkokyaku_tel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKokyaku_nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblKokyaku_nm As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents txtkokyaku_tel As Controls.EditText
    Friend WithEvents txtKokyaku_nm As Controls.EditText
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As Controls.FunctionButton
    Friend WithEvents btnSelect As Controls.FunctionButton
    Friend WithEvents btnSearch As Controls.FunctionButton
    Friend WithEvents frgGrid As Controls.FlexGridEx
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rdokokyaku_telAll As Controls.RadioButtonEx
    Friend WithEvents rdokokyaku_telFirdst As Controls.RadioButtonEx
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rdokokyaku_nmAll As Controls.RadioButtonEx
    Friend WithEvents rdokokyaku_nmFirst As Controls.RadioButtonEx
End Class

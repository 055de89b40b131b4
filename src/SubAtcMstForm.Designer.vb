<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubAtcMstForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubAtcMstForm))
        Me.btnCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnSearch = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnSelect = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rdobunrui_kbnAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdobunrui_kbnFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rdokiji_nmAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdokiji_nmFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdokiji_cdAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdokiji_cdFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.txtkiji_nm = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.txtkiji_cd = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.lblMemberID = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cmbbunrui_kbn = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtkiji_nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtkiji_cd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(579, 352)
        Me.btnCancel.Method = ""
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Parameter = ""
        Me.btnCancel.Size = New System.Drawing.Size(75, 31)
        Me.btnCancel.TabIndex = 8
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
        Me.btnSearch.Location = New System.Drawing.Point(579, 106)
        Me.btnSearch.Method = ""
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Parameter = ""
        Me.btnSearch.Size = New System.Drawing.Size(75, 31)
        Me.btnSearch.TabIndex = 5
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
        Me.btnSelect.Location = New System.Drawing.Point(498, 352)
        Me.btnSelect.Method = ""
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Parameter = ""
        Me.btnSelect.Size = New System.Drawing.Size(75, 31)
        Me.btnSelect.TabIndex = 7
        Me.btnSelect.Text = "選択"
        Me.btnSelect.UseVisualStyleBackColor = True
        Me.btnSelect.Value = Nothing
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
        Me.frgGrid.Location = New System.Drawing.Point(14, 143)
        Me.frgGrid.Name = "frgGrid"
        Me.frgGrid.Rows.Count = 1
        Me.frgGrid.Rows.DefaultSize = 18
        Me.frgGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.frgGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.frgGrid.Size = New System.Drawing.Size(640, 202)
        Me.frgGrid.StyleInfo = resources.GetString("frgGrid.StyleInfo")
        Me.frgGrid.TabIndex = 6
        Me.frgGrid.Value = Nothing
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Location = New System.Drawing.Point(457, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(197, 98)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索区分"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.Controls.Add(Me.rdobunrui_kbnAll)
        Me.Panel4.Controls.Add(Me.rdobunrui_kbnFirst)
        Me.Panel4.Location = New System.Drawing.Point(3, 69)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(197, 20)
        Me.Panel4.TabIndex = 6
        '
        'rdobunrui_kbnAll
        '
        Me.rdobunrui_kbnAll.AutoSize = True
        Me.rdobunrui_kbnAll.CanCustomilze = True
        Me.rdobunrui_kbnAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdobunrui_kbnAll.GuideText = Nothing
        Me.rdobunrui_kbnAll.Location = New System.Drawing.Point(100, 1)
        Me.rdobunrui_kbnAll.Name = "rdobunrui_kbnAll"
        Me.rdobunrui_kbnAll.Size = New System.Drawing.Size(86, 16)
        Me.rdobunrui_kbnAll.TabIndex = 6
        Me.rdobunrui_kbnAll.Text = "あいまい検索"
        Me.rdobunrui_kbnAll.UseVisualStyleBackColor = True
        Me.rdobunrui_kbnAll.Value = False
        '
        'rdobunrui_kbnFirst
        '
        Me.rdobunrui_kbnFirst.AutoSize = True
        Me.rdobunrui_kbnFirst.CanCustomilze = True
        Me.rdobunrui_kbnFirst.Checked = True
        Me.rdobunrui_kbnFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdobunrui_kbnFirst.GuideText = Nothing
        Me.rdobunrui_kbnFirst.Location = New System.Drawing.Point(11, 1)
        Me.rdobunrui_kbnFirst.Name = "rdobunrui_kbnFirst"
        Me.rdobunrui_kbnFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdobunrui_kbnFirst.TabIndex = 5
        Me.rdobunrui_kbnFirst.TabStop = True
        Me.rdobunrui_kbnFirst.Text = "前方一致"
        Me.rdobunrui_kbnFirst.UseVisualStyleBackColor = True
        Me.rdobunrui_kbnFirst.Value = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.rdokiji_nmAll)
        Me.Panel3.Controls.Add(Me.rdokiji_nmFirst)
        Me.Panel3.Location = New System.Drawing.Point(3, 43)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(197, 20)
        Me.Panel3.TabIndex = 4
        '
        'rdokiji_nmAll
        '
        Me.rdokiji_nmAll.AutoSize = True
        Me.rdokiji_nmAll.CanCustomilze = True
        Me.rdokiji_nmAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokiji_nmAll.GuideText = Nothing
        Me.rdokiji_nmAll.Location = New System.Drawing.Point(100, 2)
        Me.rdokiji_nmAll.Name = "rdokiji_nmAll"
        Me.rdokiji_nmAll.Size = New System.Drawing.Size(86, 16)
        Me.rdokiji_nmAll.TabIndex = 4
        Me.rdokiji_nmAll.Text = "あいまい検索"
        Me.rdokiji_nmAll.UseVisualStyleBackColor = True
        Me.rdokiji_nmAll.Value = False
        '
        'rdokiji_nmFirst
        '
        Me.rdokiji_nmFirst.AutoSize = True
        Me.rdokiji_nmFirst.CanCustomilze = True
        Me.rdokiji_nmFirst.Checked = True
        Me.rdokiji_nmFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokiji_nmFirst.GuideText = Nothing
        Me.rdokiji_nmFirst.Location = New System.Drawing.Point(11, 2)
        Me.rdokiji_nmFirst.Name = "rdokiji_nmFirst"
        Me.rdokiji_nmFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdokiji_nmFirst.TabIndex = 3
        Me.rdokiji_nmFirst.TabStop = True
        Me.rdokiji_nmFirst.Text = "前方一致"
        Me.rdokiji_nmFirst.UseVisualStyleBackColor = True
        Me.rdokiji_nmFirst.Value = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.rdokiji_cdAll)
        Me.Panel1.Controls.Add(Me.rdokiji_cdFirst)
        Me.Panel1.Location = New System.Drawing.Point(3, 19)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(197, 20)
        Me.Panel1.TabIndex = 2
        '
        'rdokiji_cdAll
        '
        Me.rdokiji_cdAll.AutoSize = True
        Me.rdokiji_cdAll.CanCustomilze = True
        Me.rdokiji_cdAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokiji_cdAll.GuideText = Nothing
        Me.rdokiji_cdAll.Location = New System.Drawing.Point(100, 1)
        Me.rdokiji_cdAll.Name = "rdokiji_cdAll"
        Me.rdokiji_cdAll.Size = New System.Drawing.Size(86, 16)
        Me.rdokiji_cdAll.TabIndex = 2
        Me.rdokiji_cdAll.Text = "あいまい検索"
        Me.rdokiji_cdAll.UseVisualStyleBackColor = True
        Me.rdokiji_cdAll.Value = False
        '
        'rdokiji_cdFirst
        '
        Me.rdokiji_cdFirst.AutoSize = True
        Me.rdokiji_cdFirst.CanCustomilze = True
        Me.rdokiji_cdFirst.Checked = True
        Me.rdokiji_cdFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokiji_cdFirst.GuideText = Nothing
        Me.rdokiji_cdFirst.Location = New System.Drawing.Point(11, 1)
        Me.rdokiji_cdFirst.Name = "rdokiji_cdFirst"
        Me.rdokiji_cdFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdokiji_cdFirst.TabIndex = 1
        Me.rdokiji_cdFirst.TabStop = True
        Me.rdokiji_cdFirst.Text = "前方一致"
        Me.rdokiji_cdFirst.UseVisualStyleBackColor = True
        Me.rdokiji_cdFirst.Value = True
        '
        'txtkiji_nm
        '
        Me.txtkiji_nm.AllowSpace = False
        Me.txtkiji_nm.BackColor = System.Drawing.Color.White
        Me.txtkiji_nm.BgColor = System.Drawing.Color.White
        Me.txtkiji_nm.CanCustomilze = True
        Me.txtkiji_nm.FocusColor = System.Drawing.Color.LightBlue
        Me.txtkiji_nm.Format = Nothing
        Me.txtkiji_nm.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtkiji_nm.GuideText = Nothing
        Me.txtkiji_nm.HighLightText = True
        Me.txtkiji_nm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtkiji_nm.IsRequired = False
        Me.txtkiji_nm.LinkLabelControl = Nothing
        Me.txtkiji_nm.Location = New System.Drawing.Point(89, 46)
        Me.txtkiji_nm.MaxLength = 30
        Me.txtkiji_nm.Name = "txtkiji_nm"
        Me.txtkiji_nm.Size = New System.Drawing.Size(218, 19)
        Me.txtkiji_nm.TabIndex = 2
        Me.txtkiji_nm.Value = ""
        '
        'txtkiji_cd
        '
        Me.txtkiji_cd.AllowSpace = False
        Me.txtkiji_cd.BackColor = System.Drawing.Color.White
        Me.txtkiji_cd.BgColor = System.Drawing.Color.White
        Me.txtkiji_cd.CanCustomilze = True
        Me.txtkiji_cd.FocusColor = System.Drawing.Color.LightBlue
        Me.txtkiji_cd.Format = Nothing
        Me.txtkiji_cd.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtkiji_cd.GuideText = Nothing
        Me.txtkiji_cd.HighLightText = True
        Me.txtkiji_cd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtkiji_cd.IsRequired = False
        Me.txtkiji_cd.LinkLabelControl = Nothing
        Me.txtkiji_cd.Location = New System.Drawing.Point(89, 21)
        Me.txtkiji_cd.MaxLength = 20
        Me.txtkiji_cd.Name = "txtkiji_cd"
        Me.txtkiji_cd.Size = New System.Drawing.Size(153, 19)
        Me.txtkiji_cd.TabIndex = 1
        Me.txtkiji_cd.Tag = ""
        Me.txtkiji_cd.Value = ""
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(12, 24)
        Me.lblMemberID.Name = "lblMemberID"
        Me.lblMemberID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblMemberID.Size = New System.Drawing.Size(59, 15)
        Me.lblMemberID.TabIndex = 15
        Me.lblMemberID.Text = "記事コード"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(12, 50)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(32, 15)
        Me.lblGroup.TabIndex = 14
        Me.lblGroup.Text = "記事"
        '
        'cmbbunrui_kbn
        '
        Me.cmbbunrui_kbn.BackColor = System.Drawing.Color.White
        Me.cmbbunrui_kbn.BgColor = System.Drawing.Color.White
        Me.cmbbunrui_kbn.CanCustomilze = True
        Me.cmbbunrui_kbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbbunrui_kbn.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbbunrui_kbn.FormattingEnabled = True
        Me.cmbbunrui_kbn.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.cmbbunrui_kbn.GuideText = Nothing
        Me.cmbbunrui_kbn.IsRequired = False
        Me.cmbbunrui_kbn.KBN_NAME = "記事分類区分"
        Me.cmbbunrui_kbn.Location = New System.Drawing.Point(89, 71)
        Me.cmbbunrui_kbn.Name = "cmbbunrui_kbn"
        Me.cmbbunrui_kbn.Size = New System.Drawing.Size(218, 20)
        Me.cmbbunrui_kbn.TabIndex = 3
        Me.cmbbunrui_kbn.Value = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label6.Size = New System.Drawing.Size(56, 15)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "記事分類"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 361)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(202, 15)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "初期表示は先頭50件を表示しています。"
        '
        'SubAtcMstForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 391)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbbunrui_kbn)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.frgGrid)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtkiji_nm)
        Me.Controls.Add(Me.txtkiji_cd)
        Me.Controls.Add(Me.lblMemberID)
        Me.Controls.Add(Me.lblGroup)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubAtcMstForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "記事検索"
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtkiji_nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtkiji_cd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents txtkiji_nm As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtkiji_cd As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents frgGrid As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
    Friend WithEvents btnCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnSelect As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnSearch As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents cmbbunrui_kbn As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rdobunrui_kbnAll As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdobunrui_kbnFirst As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rdokiji_nmAll As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdokiji_nmFirst As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdokiji_cdAll As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdokiji_cdFirst As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class

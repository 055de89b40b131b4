<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubPdtMstForm
    Inherits Z01I01V01.Forms.BaseSubForm

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    '注意: 次のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubPdtMstForm))
        Me.lblMemberID = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rdotxtshohin_kananmAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdotxtshohin_kananmFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rdotxtshohin_nmAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdotxtshohin_nmFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdoshohin_cdAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdoshohin_cdFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.btnCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnSearch = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnSelect = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
        Me.txtshohin_nm = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.txtshohin_cd = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.txtshohin_kananm = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtshohin_nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtshohin_cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtshohin_kananm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(12, 24)
        Me.lblMemberID.Name = "lblMemberID"
        Me.lblMemberID.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblMemberID.Size = New System.Drawing.Size(56, 15)
        Me.lblMemberID.TabIndex = 15
        Me.lblMemberID.Text = "商品番号"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(12, 49)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(44, 15)
        Me.lblGroup.TabIndex = 14
        Me.lblGroup.Text = "商品名"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Location = New System.Drawing.Point(457, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(197, 99)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索区分"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.rdotxtshohin_kananmAll)
        Me.Panel3.Controls.Add(Me.rdotxtshohin_kananmFirst)
        Me.Panel3.Location = New System.Drawing.Point(0, 67)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(191, 19)
        Me.Panel3.TabIndex = 6
        '
        'rdotxtshohin_kananmAll
        '
        Me.rdotxtshohin_kananmAll.AutoSize = True
        Me.rdotxtshohin_kananmAll.CanCustomilze = True
        Me.rdotxtshohin_kananmAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdotxtshohin_kananmAll.GuideText = Nothing
        Me.rdotxtshohin_kananmAll.Location = New System.Drawing.Point(102, 1)
        Me.rdotxtshohin_kananmAll.Name = "rdotxtshohin_kananmAll"
        Me.rdotxtshohin_kananmAll.Size = New System.Drawing.Size(86, 16)
        Me.rdotxtshohin_kananmAll.TabIndex = 6
        Me.rdotxtshohin_kananmAll.Text = "あいまい検索"
        Me.rdotxtshohin_kananmAll.UseVisualStyleBackColor = True
        Me.rdotxtshohin_kananmAll.Value = False
        '
        'rdotxtshohin_kananmFirst
        '
        Me.rdotxtshohin_kananmFirst.AutoSize = True
        Me.rdotxtshohin_kananmFirst.CanCustomilze = True
        Me.rdotxtshohin_kananmFirst.Checked = True
        Me.rdotxtshohin_kananmFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdotxtshohin_kananmFirst.GuideText = Nothing
        Me.rdotxtshohin_kananmFirst.Location = New System.Drawing.Point(13, 1)
        Me.rdotxtshohin_kananmFirst.Name = "rdotxtshohin_kananmFirst"
        Me.rdotxtshohin_kananmFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdotxtshohin_kananmFirst.TabIndex = 5
        Me.rdotxtshohin_kananmFirst.TabStop = True
        Me.rdotxtshohin_kananmFirst.Text = "前方一致"
        Me.rdotxtshohin_kananmFirst.UseVisualStyleBackColor = True
        Me.rdotxtshohin_kananmFirst.Value = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.rdotxtshohin_nmAll)
        Me.Panel2.Controls.Add(Me.rdotxtshohin_nmFirst)
        Me.Panel2.Location = New System.Drawing.Point(0, 43)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(191, 19)
        Me.Panel2.TabIndex = 4
        '
        'rdotxtshohin_nmAll
        '
        Me.rdotxtshohin_nmAll.AutoSize = True
        Me.rdotxtshohin_nmAll.CanCustomilze = True
        Me.rdotxtshohin_nmAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdotxtshohin_nmAll.GuideText = Nothing
        Me.rdotxtshohin_nmAll.Location = New System.Drawing.Point(102, 1)
        Me.rdotxtshohin_nmAll.Name = "rdotxtshohin_nmAll"
        Me.rdotxtshohin_nmAll.Size = New System.Drawing.Size(86, 16)
        Me.rdotxtshohin_nmAll.TabIndex = 4
        Me.rdotxtshohin_nmAll.Text = "あいまい検索"
        Me.rdotxtshohin_nmAll.UseVisualStyleBackColor = True
        Me.rdotxtshohin_nmAll.Value = False
        '
        'rdotxtshohin_nmFirst
        '
        Me.rdotxtshohin_nmFirst.AutoSize = True
        Me.rdotxtshohin_nmFirst.CanCustomilze = True
        Me.rdotxtshohin_nmFirst.Checked = True
        Me.rdotxtshohin_nmFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdotxtshohin_nmFirst.GuideText = Nothing
        Me.rdotxtshohin_nmFirst.Location = New System.Drawing.Point(13, 1)
        Me.rdotxtshohin_nmFirst.Name = "rdotxtshohin_nmFirst"
        Me.rdotxtshohin_nmFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdotxtshohin_nmFirst.TabIndex = 3
        Me.rdotxtshohin_nmFirst.TabStop = True
        Me.rdotxtshohin_nmFirst.Text = "前方一致"
        Me.rdotxtshohin_nmFirst.UseVisualStyleBackColor = True
        Me.rdotxtshohin_nmFirst.Value = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.rdoshohin_cdAll)
        Me.Panel1.Controls.Add(Me.rdoshohin_cdFirst)
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(191, 19)
        Me.Panel1.TabIndex = 2
        '
        'rdoshohin_cdAll
        '
        Me.rdoshohin_cdAll.AutoSize = True
        Me.rdoshohin_cdAll.CanCustomilze = True
        Me.rdoshohin_cdAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdoshohin_cdAll.GuideText = Nothing
        Me.rdoshohin_cdAll.Location = New System.Drawing.Point(102, 1)
        Me.rdoshohin_cdAll.Name = "rdoshohin_cdAll"
        Me.rdoshohin_cdAll.Size = New System.Drawing.Size(86, 16)
        Me.rdoshohin_cdAll.TabIndex = 2
        Me.rdoshohin_cdAll.Text = "あいまい検索"
        Me.rdoshohin_cdAll.UseVisualStyleBackColor = True
        Me.rdoshohin_cdAll.Value = False
        '
        'rdoshohin_cdFirst
        '
        Me.rdoshohin_cdFirst.AutoSize = True
        Me.rdoshohin_cdFirst.CanCustomilze = True
        Me.rdoshohin_cdFirst.Checked = True
        Me.rdoshohin_cdFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdoshohin_cdFirst.GuideText = Nothing
        Me.rdoshohin_cdFirst.Location = New System.Drawing.Point(13, 1)
        Me.rdoshohin_cdFirst.Name = "rdoshohin_cdFirst"
        Me.rdoshohin_cdFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdoshohin_cdFirst.TabIndex = 1
        Me.rdoshohin_cdFirst.TabStop = True
        Me.rdoshohin_cdFirst.Text = "前方一致"
        Me.rdoshohin_cdFirst.UseVisualStyleBackColor = True
        Me.rdoshohin_cdFirst.Value = True
        '
        'btnCancel
        '
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(579, 358)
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
        Me.btnSearch.Location = New System.Drawing.Point(579, 107)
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
        Me.btnSelect.Location = New System.Drawing.Point(498, 358)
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
        Me.frgGrid.Location = New System.Drawing.Point(14, 146)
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
        'txtshohin_nm
        '
        Me.txtshohin_nm.AllowSpace = False
        Me.txtshohin_nm.BackColor = System.Drawing.Color.White
        Me.txtshohin_nm.BgColor = System.Drawing.Color.White
        Me.txtshohin_nm.CanCustomilze = True
        Me.txtshohin_nm.FocusColor = System.Drawing.Color.LightBlue
        Me.txtshohin_nm.Format = Nothing
        Me.txtshohin_nm.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtshohin_nm.GuideText = Nothing
        Me.txtshohin_nm.HighLightText = True
        Me.txtshohin_nm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtshohin_nm.IsRequired = False
        Me.txtshohin_nm.LinkLabelControl = Nothing
        Me.txtshohin_nm.Location = New System.Drawing.Point(89, 46)
        Me.txtshohin_nm.MaxLength = 50
        Me.txtshohin_nm.Name = "txtshohin_nm"
        Me.txtshohin_nm.Size = New System.Drawing.Size(325, 19)
        Me.txtshohin_nm.TabIndex = 2
        Me.txtshohin_nm.Value = ""
        '
        'txtshohin_cd
        '
        Me.txtshohin_cd.AllowSpace = False
        Me.txtshohin_cd.BackColor = System.Drawing.Color.White
        Me.txtshohin_cd.BgColor = System.Drawing.Color.White
        Me.txtshohin_cd.CanCustomilze = True
        Me.txtshohin_cd.FocusColor = System.Drawing.Color.LightBlue
        Me.txtshohin_cd.Format = Nothing
        Me.txtshohin_cd.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtshohin_cd.GuideText = Nothing
        Me.txtshohin_cd.HighLightText = True
        Me.txtshohin_cd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtshohin_cd.IsRequired = False
        Me.txtshohin_cd.LinkLabelControl = Nothing
        Me.txtshohin_cd.Location = New System.Drawing.Point(89, 21)
        Me.txtshohin_cd.MaxLength = 20
        Me.txtshohin_cd.Name = "txtshohin_cd"
        Me.txtshohin_cd.Size = New System.Drawing.Size(153, 19)
        Me.txtshohin_cd.TabIndex = 1
        Me.txtshohin_cd.Tag = ""
        Me.txtshohin_cd.Value = ""
        '
        'txtshohin_kananm
        '
        Me.txtshohin_kananm.AllowSpace = False
        Me.txtshohin_kananm.BackColor = System.Drawing.Color.White
        Me.txtshohin_kananm.BgColor = System.Drawing.Color.White
        Me.txtshohin_kananm.CanCustomilze = True
        Me.txtshohin_kananm.FocusColor = System.Drawing.Color.LightBlue
        Me.txtshohin_kananm.Format = Nothing
        Me.txtshohin_kananm.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtshohin_kananm.GuideText = Nothing
        Me.txtshohin_kananm.HighLightText = True
        Me.txtshohin_kananm.ImeMode = System.Windows.Forms.ImeMode.Katakana
        Me.txtshohin_kananm.IsRequired = False
        Me.txtshohin_kananm.LinkLabelControl = Nothing
        Me.txtshohin_kananm.Location = New System.Drawing.Point(89, 69)
        Me.txtshohin_kananm.MaxLength = 50
        Me.txtshohin_kananm.Name = "txtshohin_kananm"
        Me.txtshohin_kananm.Size = New System.Drawing.Size(325, 19)
        Me.txtshohin_kananm.TabIndex = 3
        Me.txtshohin_kananm.Value = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(63, 15)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "商品カナ名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 367)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(202, 15)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "初期表示は先頭50件を表示しています。"
        '
        'SubPdtMstForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 401)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtshohin_kananm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.frgGrid)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtshohin_nm)
        Me.Controls.Add(Me.txtshohin_cd)
        Me.Controls.Add(Me.lblMemberID)
        Me.Controls.Add(Me.lblGroup)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubPdtMstForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品検索"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtshohin_nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtshohin_cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtshohin_kananm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents txtshohin_nm As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtshohin_cd As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents frgGrid As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
    Friend WithEvents btnCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnSelect As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnSearch As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rdotxtshohin_nmAll As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdotxtshohin_nmFirst As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdoshohin_cdAll As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoshohin_cdFirst As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rdotxtshohin_kananmAll As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdotxtshohin_kananmFirst As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents txtshohin_kananm As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubCliMstForm
    Inherits Forms.BaseSubForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubCliMstForm))
        Me.lblMemberID = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.rdokokyaku_bikoAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdokokyaku_bikoFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.rdokokyaku_key_cdAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdokokyaku_key_cdFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rdokokyaku_telAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdokokyaku_telFirdst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.rdokokyaku_nmAll = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.rdokokyaku_nmFirst = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
        Me.btnCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnSearch = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.btnSelect = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.txtkokyaku_tel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.txtkokyaku_nm = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtkokyaku_key_cd = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtkokyaku_biko = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
        Me.txtkokyaku_biko2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtkokyaku_tel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtkokyaku_nm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtkokyaku_key_cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtkokyaku_biko, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtkokyaku_biko2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblMemberID.Text = "顧客名称"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.Location = New System.Drawing.Point(12, 49)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.lblGroup.Size = New System.Drawing.Size(56, 15)
        Me.lblGroup.TabIndex = 14
        Me.lblGroup.Text = "電話番号"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel5)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Location = New System.Drawing.Point(457, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(197, 113)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索区分"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.rdokokyaku_bikoAll)
        Me.Panel5.Controls.Add(Me.rdokokyaku_bikoFirst)
        Me.Panel5.Location = New System.Drawing.Point(6, 92)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(197, 20)
        Me.Panel5.TabIndex = 9
        '
        'rdokokyaku_bikoAll
        '
        Me.rdokokyaku_bikoAll.AutoSize = True
        Me.rdokokyaku_bikoAll.CanCustomilze = True
        Me.rdokokyaku_bikoAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_bikoAll.GuideText = Nothing
        Me.rdokokyaku_bikoAll.Location = New System.Drawing.Point(99, 3)
        Me.rdokokyaku_bikoAll.Name = "rdokokyaku_bikoAll"
        Me.rdokokyaku_bikoAll.Size = New System.Drawing.Size(86, 16)
        Me.rdokokyaku_bikoAll.TabIndex = 2
        Me.rdokokyaku_bikoAll.Text = "あいまい検索"
        Me.rdokokyaku_bikoAll.UseVisualStyleBackColor = True
        Me.rdokokyaku_bikoAll.Value = CType(False, Object)
        '
        'rdokokyaku_bikoFirst
        '
        Me.rdokokyaku_bikoFirst.AutoSize = True
        Me.rdokokyaku_bikoFirst.CanCustomilze = True
        Me.rdokokyaku_bikoFirst.Checked = True
        Me.rdokokyaku_bikoFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_bikoFirst.GuideText = Nothing
        Me.rdokokyaku_bikoFirst.Location = New System.Drawing.Point(10, 3)
        Me.rdokokyaku_bikoFirst.Name = "rdokokyaku_bikoFirst"
        Me.rdokokyaku_bikoFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdokokyaku_bikoFirst.TabIndex = 1
        Me.rdokokyaku_bikoFirst.TabStop = True
        Me.rdokokyaku_bikoFirst.Text = "前方一致"
        Me.rdokokyaku_bikoFirst.UseVisualStyleBackColor = True
        Me.rdokokyaku_bikoFirst.Value = CType(True, Object)
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.rdokokyaku_key_cdAll)
        Me.Panel3.Controls.Add(Me.rdokokyaku_key_cdFirst)
        Me.Panel3.Location = New System.Drawing.Point(6, 68)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(197, 20)
        Me.Panel3.TabIndex = 6
        '
        'rdokokyaku_key_cdAll
        '
        Me.rdokokyaku_key_cdAll.AutoSize = True
        Me.rdokokyaku_key_cdAll.CanCustomilze = True
        Me.rdokokyaku_key_cdAll.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_key_cdAll.GuideText = Nothing
        Me.rdokokyaku_key_cdAll.Location = New System.Drawing.Point(99, 2)
        Me.rdokokyaku_key_cdAll.Name = "rdokokyaku_key_cdAll"
        Me.rdokokyaku_key_cdAll.Size = New System.Drawing.Size(86, 16)
        Me.rdokokyaku_key_cdAll.TabIndex = 2
        Me.rdokokyaku_key_cdAll.Text = "あいまい検索"
        Me.rdokokyaku_key_cdAll.UseVisualStyleBackColor = True
        Me.rdokokyaku_key_cdAll.Value = CType(False, Object)
        '
        'rdokokyaku_key_cdFirst
        '
        Me.rdokokyaku_key_cdFirst.AutoSize = True
        Me.rdokokyaku_key_cdFirst.CanCustomilze = True
        Me.rdokokyaku_key_cdFirst.Checked = True
        Me.rdokokyaku_key_cdFirst.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdokokyaku_key_cdFirst.GuideText = Nothing
        Me.rdokokyaku_key_cdFirst.Location = New System.Drawing.Point(10, 2)
        Me.rdokokyaku_key_cdFirst.Name = "rdokokyaku_key_cdFirst"
        Me.rdokokyaku_key_cdFirst.Size = New System.Drawing.Size(71, 16)
        Me.rdokokyaku_key_cdFirst.TabIndex = 1
        Me.rdokokyaku_key_cdFirst.TabStop = True
        Me.rdokokyaku_key_cdFirst.Text = "前方一致"
        Me.rdokokyaku_key_cdFirst.UseVisualStyleBackColor = True
        Me.rdokokyaku_key_cdFirst.Value = CType(True, Object)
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
        Me.rdokokyaku_telAll.TabIndex = 2
        Me.rdokokyaku_telAll.Text = "あいまい検索"
        Me.rdokokyaku_telAll.UseVisualStyleBackColor = True
        Me.rdokokyaku_telAll.Value = CType(False, Object)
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
        Me.rdokokyaku_telFirdst.TabIndex = 1
        Me.rdokokyaku_telFirdst.TabStop = True
        Me.rdokokyaku_telFirdst.Text = "前方一致"
        Me.rdokokyaku_telFirdst.UseVisualStyleBackColor = True
        Me.rdokokyaku_telFirdst.Value = CType(True, Object)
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
        Me.rdokokyaku_nmAll.Value = CType(False, Object)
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
        Me.rdokokyaku_nmFirst.Value = CType(True, Object)
        '
        'btnCancel
        '
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(579, 374)
        Me.btnCancel.Method = ""
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Parameter = ""
        Me.btnCancel.Size = New System.Drawing.Size(75, 31)
        Me.btnCancel.TabIndex = 13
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
        Me.btnSearch.Location = New System.Drawing.Point(579, 127)
        Me.btnSearch.Method = ""
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Parameter = ""
        Me.btnSearch.Size = New System.Drawing.Size(75, 31)
        Me.btnSearch.TabIndex = 10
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
        Me.btnSelect.Location = New System.Drawing.Point(498, 374)
        Me.btnSelect.Method = ""
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Parameter = ""
        Me.btnSelect.Size = New System.Drawing.Size(75, 31)
        Me.btnSelect.TabIndex = 12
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
        Me.txtkokyaku_tel.Location = New System.Drawing.Point(91, 46)
        Me.txtkokyaku_tel.MaxLength = 20
        Me.txtkokyaku_tel.Name = "txtkokyaku_tel"
        Me.txtkokyaku_tel.Size = New System.Drawing.Size(165, 19)
        Me.txtkokyaku_tel.TabIndex = 3
        Me.txtkokyaku_tel.Tag = "Tel"
        Me.txtkokyaku_tel.Value = ""
        '
        'txtkokyaku_nm
        '
        Me.txtkokyaku_nm.AllowSpace = False
        Me.txtkokyaku_nm.BackColor = System.Drawing.Color.White
        Me.txtkokyaku_nm.BgColor = System.Drawing.Color.White
        Me.txtkokyaku_nm.CanCustomilze = True
        Me.txtkokyaku_nm.FocusColor = System.Drawing.Color.LightBlue
        Me.txtkokyaku_nm.Format = Nothing
        Me.txtkokyaku_nm.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtkokyaku_nm.GuideText = Nothing
        Me.txtkokyaku_nm.HighLightText = True
        Me.txtkokyaku_nm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtkokyaku_nm.IsRequired = False
        Me.txtkokyaku_nm.LinkLabelControl = Nothing
        Me.txtkokyaku_nm.Location = New System.Drawing.Point(91, 21)
        Me.txtkokyaku_nm.MaxLength = 50
        Me.txtkokyaku_nm.Name = "txtkokyaku_nm"
        Me.txtkokyaku_nm.Size = New System.Drawing.Size(336, 19)
        Me.txtkokyaku_nm.TabIndex = 1
        Me.txtkokyaku_nm.Tag = ""
        Me.txtkokyaku_nm.Value = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(52, 15)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "検索キー"
        '
        'txtkokyaku_key_cd
        '
        Me.txtkokyaku_key_cd.AllowSpace = False
        Me.txtkokyaku_key_cd.BackColor = System.Drawing.Color.White
        Me.txtkokyaku_key_cd.BgColor = System.Drawing.Color.White
        Me.txtkokyaku_key_cd.CanCustomilze = True
        Me.txtkokyaku_key_cd.FocusColor = System.Drawing.Color.LightBlue
        Me.txtkokyaku_key_cd.Format = Nothing
        Me.txtkokyaku_key_cd.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtkokyaku_key_cd.GuideText = Nothing
        Me.txtkokyaku_key_cd.HighLightText = True
        Me.txtkokyaku_key_cd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtkokyaku_key_cd.IsRequired = False
        Me.txtkokyaku_key_cd.LinkLabelControl = Nothing
        Me.txtkokyaku_key_cd.Location = New System.Drawing.Point(91, 71)
        Me.txtkokyaku_key_cd.MaxLength = 15
        Me.txtkokyaku_key_cd.Name = "txtkokyaku_key_cd"
        Me.txtkokyaku_key_cd.Size = New System.Drawing.Size(165, 19)
        Me.txtkokyaku_key_cd.TabIndex = 5
        Me.txtkokyaku_key_cd.Value = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(32, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "備考"
        '
        'txtkokyaku_biko
        '
        Me.txtkokyaku_biko.AllowSpace = False
        Me.txtkokyaku_biko.BackColor = System.Drawing.Color.White
        Me.txtkokyaku_biko.BgColor = System.Drawing.Color.White
        Me.txtkokyaku_biko.CanCustomilze = True
        Me.txtkokyaku_biko.FocusColor = System.Drawing.Color.LightBlue
        Me.txtkokyaku_biko.Format = Nothing
        Me.txtkokyaku_biko.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtkokyaku_biko.GuideText = Nothing
        Me.txtkokyaku_biko.HighLightText = True
        Me.txtkokyaku_biko.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtkokyaku_biko.IsRequired = False
        Me.txtkokyaku_biko.LinkLabelControl = Nothing
        Me.txtkokyaku_biko.Location = New System.Drawing.Point(91, 96)
        Me.txtkokyaku_biko.MaxLength = 50
        Me.txtkokyaku_biko.Name = "txtkokyaku_biko"
        Me.txtkokyaku_biko.Size = New System.Drawing.Size(165, 19)
        Me.txtkokyaku_biko.TabIndex = 7
        Me.txtkokyaku_biko.Value = ""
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
        Me.frgGrid.Location = New System.Drawing.Point(14, 166)
        Me.frgGrid.Name = "frgGrid"
        Me.frgGrid.Rows.Count = 1
        Me.frgGrid.Rows.DefaultSize = 18
        Me.frgGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.frgGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.frgGrid.Size = New System.Drawing.Size(640, 202)
        Me.frgGrid.StyleInfo = resources.GetString("frgGrid.StyleInfo")
        Me.frgGrid.TabIndex = 11
        Me.frgGrid.Value = Nothing
        '
        'txtkokyaku_biko2
        '
        Me.txtkokyaku_biko2.AllowSpace = False
        Me.txtkokyaku_biko2.BackColor = System.Drawing.Color.White
        Me.txtkokyaku_biko2.BgColor = System.Drawing.Color.White
        Me.txtkokyaku_biko2.CanCustomilze = True
        Me.txtkokyaku_biko2.FocusColor = System.Drawing.Color.LightBlue
        Me.txtkokyaku_biko2.Format = Nothing
        Me.txtkokyaku_biko2.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtkokyaku_biko2.GuideText = Nothing
        Me.txtkokyaku_biko2.HighLightText = True
        Me.txtkokyaku_biko2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtkokyaku_biko2.IsRequired = False
        Me.txtkokyaku_biko2.LinkLabelControl = Nothing
        Me.txtkokyaku_biko2.Location = New System.Drawing.Point(262, 96)
        Me.txtkokyaku_biko2.MaxLength = 50
        Me.txtkokyaku_biko2.Name = "txtkokyaku_biko2"
        Me.txtkokyaku_biko2.Size = New System.Drawing.Size(165, 19)
        Me.txtkokyaku_biko2.TabIndex = 8
        Me.txtkokyaku_biko2.Value = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 383)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(202, 15)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "初期表示は先頭50件を表示しています。"
        '
        'SubCliMstForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 414)
        Me.Controls.Add(Me.frgGrid)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtkokyaku_biko2)
        Me.Controls.Add(Me.txtkokyaku_biko)
        Me.Controls.Add(Me.txtkokyaku_key_cd)
        Me.Controls.Add(Me.txtkokyaku_tel)
        Me.Controls.Add(Me.txtkokyaku_nm)
        Me.Controls.Add(Me.lblMemberID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblGroup)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubCliMstForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "顧客検索"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtkokyaku_tel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtkokyaku_nm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtkokyaku_key_cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtkokyaku_biko, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtkokyaku_biko2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents txtkokyaku_tel As Controls.EditText
    Friend WithEvents txtkokyaku_nm As Controls.EditText
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As Controls.FunctionButton
    Friend WithEvents btnSelect As Controls.FunctionButton
    Friend WithEvents btnSearch As Controls.FunctionButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtkokyaku_key_cd As Controls.EditText
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtkokyaku_biko As Controls.EditText
    Friend WithEvents frgGrid As Controls.FlexGridEx
    Friend WithEvents txtkokyaku_biko2 As Controls.EditText
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents rdokokyaku_bikoAll As Controls.RadioButtonEx
    Friend WithEvents rdokokyaku_bikoFirst As Controls.RadioButtonEx
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents rdokokyaku_key_cdAll As Controls.RadioButtonEx
    Friend WithEvents rdokokyaku_key_cdFirst As Controls.RadioButtonEx
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rdokokyaku_telAll As Controls.RadioButtonEx
    Friend WithEvents rdokokyaku_telFirdst As Controls.RadioButtonEx
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rdokokyaku_nmAll As Controls.RadioButtonEx
    Friend WithEvents rdokokyaku_nmFirst As Controls.RadioButtonEx
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubJyusyoForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubJyusyoForm))
        Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
        Me.btnSearch = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.txtSearcode = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
        Me.LabelEx2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbType = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbCtyDivWadTwnVlg = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.lblTodofuken = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
        Me.cmbTodofuken = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
        Me.cmdOK = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        Me.cmdCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTodofuken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.frgGrid.Location = New System.Drawing.Point(12, 113)
        Me.frgGrid.Name = "frgGrid"
        Me.frgGrid.Rows.Count = 1
        Me.frgGrid.Rows.DefaultSize = 18
        Me.frgGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.DelayedScroll
        Me.frgGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.frgGrid.Size = New System.Drawing.Size(757, 270)
        Me.frgGrid.StyleInfo = resources.GetString("frgGrid.StyleInfo")
        Me.frgGrid.TabIndex = 6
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
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "検索"
        Me.btnSearch.UseVisualStyleBackColor = True
        Me.btnSearch.Value = Nothing
        '
        'txtSearcode
        '
        Me.txtSearcode.AllowSpace = False
        Me.txtSearcode.BackColor = System.Drawing.Color.White
        Me.txtSearcode.BgColor = System.Drawing.Color.White
        Me.txtSearcode.CanCustomilze = True
        Me.txtSearcode.FocusColor = System.Drawing.Color.LightBlue
        Me.txtSearcode.Format = Nothing
        Me.txtSearcode.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.txtSearcode.GuideText = Nothing
        Me.txtSearcode.HighLightText = True
        Me.txtSearcode.IsRequired = False
        Me.txtSearcode.LinkLabelControl = Nothing
        Me.txtSearcode.Location = New System.Drawing.Point(93, 76)
        Me.txtSearcode.MaxLength = 20
        Me.txtSearcode.Name = "txtSearcode"
        Me.txtSearcode.Size = New System.Drawing.Size(165, 19)
        Me.txtSearcode.TabIndex = 3
        Me.txtSearcode.Value = ""
        '
        'LabelEx2
        '
        Me.LabelEx2.AutoSize = True
        Me.LabelEx2.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.Location = New System.Drawing.Point(22, 78)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(53, 12)
        Me.LabelEx2.TabIndex = 31
        Me.LabelEx2.Text = "検索文字"
        Me.LabelEx2.Value = "検索文字"
        '
        'cmbType
        '
        Me.cmbType.BackColor = System.Drawing.Color.White
        Me.cmbType.BgColor = System.Drawing.Color.White
        Me.cmbType.CanCustomilze = True
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.Key
        Me.cmbType.GuideText = Nothing
        Me.cmbType.IsRequired = False
        Me.cmbType.KBN_NAME = "検索文字種別"
        Me.cmbType.Location = New System.Drawing.Point(264, 75)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(151, 20)
        Me.cmbType.TabIndex = 4
        Me.cmbType.Value = ""
        '
        'LabelEx1
        '
        Me.LabelEx1.AutoSize = True
        Me.LabelEx1.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(22, 50)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(53, 12)
        Me.LabelEx1.TabIndex = 29
        Me.LabelEx1.Text = "市区町村"
        Me.LabelEx1.Value = "市区町村"
        '
        'cmbCtyDivWadTwnVlg
        '
        Me.cmbCtyDivWadTwnVlg.BackColor = System.Drawing.Color.White
        Me.cmbCtyDivWadTwnVlg.BgColor = System.Drawing.Color.White
        Me.cmbCtyDivWadTwnVlg.CanCustomilze = True
        Me.cmbCtyDivWadTwnVlg.DisplayMember = "TEXT"
        Me.cmbCtyDivWadTwnVlg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCtyDivWadTwnVlg.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbCtyDivWadTwnVlg.FormattingEnabled = True
        Me.cmbCtyDivWadTwnVlg.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.Key
        Me.cmbCtyDivWadTwnVlg.GuideText = Nothing
        Me.cmbCtyDivWadTwnVlg.IsRequired = False
        Me.cmbCtyDivWadTwnVlg.KBN_NAME = "都道府県区分"
        Me.cmbCtyDivWadTwnVlg.Location = New System.Drawing.Point(93, 47)
        Me.cmbCtyDivWadTwnVlg.Name = "cmbCtyDivWadTwnVlg"
        Me.cmbCtyDivWadTwnVlg.Size = New System.Drawing.Size(514, 20)
        Me.cmbCtyDivWadTwnVlg.TabIndex = 2
        Me.cmbCtyDivWadTwnVlg.Value = ""
        Me.cmbCtyDivWadTwnVlg.ValueMember = "VALUE"
        '
        'lblTodofuken
        '
        Me.lblTodofuken.AutoSize = True
        Me.lblTodofuken.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.lblTodofuken.GuideText = Nothing
        Me.lblTodofuken.Location = New System.Drawing.Point(22, 22)
        Me.lblTodofuken.Name = "lblTodofuken"
        Me.lblTodofuken.Size = New System.Drawing.Size(53, 12)
        Me.lblTodofuken.TabIndex = 27
        Me.lblTodofuken.Text = "都道府県"
        Me.lblTodofuken.Value = "都道府県"
        '
        'cmbTodofuken
        '
        Me.cmbTodofuken.BackColor = System.Drawing.Color.White
        Me.cmbTodofuken.BgColor = System.Drawing.Color.White
        Me.cmbTodofuken.CanCustomilze = True
        Me.cmbTodofuken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTodofuken.FocusColor = System.Drawing.Color.LightBlue
        Me.cmbTodofuken.FormattingEnabled = True
        Me.cmbTodofuken.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.Key
        Me.cmbTodofuken.GuideText = Nothing
        Me.cmbTodofuken.IsRequired = False
        Me.cmbTodofuken.KBN_NAME = "都道府県区分"
        Me.cmbTodofuken.Location = New System.Drawing.Point(93, 18)
        Me.cmbTodofuken.Name = "cmbTodofuken"
        Me.cmbTodofuken.Size = New System.Drawing.Size(85, 20)
        Me.cmbTodofuken.TabIndex = 1
        Me.cmbTodofuken.Value = ""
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
        Me.cmdOK.TabIndex = 7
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
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "閉じる"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Value = Nothing
        '
        'SubJyusyoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 440)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.frgGrid)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtSearcode)
        Me.Controls.Add(Me.LabelEx2)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.LabelEx1)
        Me.Controls.Add(Me.cmbCtyDivWadTwnVlg)
        Me.Controls.Add(Me.lblTodofuken)
        Me.Controls.Add(Me.cmbTodofuken)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubJyusyoForm"
        Me.Text = "住所検索"
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTodofuken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTodofuken As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbTodofuken As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbCtyDivWadTwnVlg As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents LabelEx2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbType As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents txtSearcode As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents btnSearch As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents frgGrid As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
    Friend WithEvents cmdOK As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents cmdCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
End Class

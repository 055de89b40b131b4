<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SubYubingyoForm
    Inherits Forms.BaseSubForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SubYubingyoForm))
        Me.frgGrid = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx()
        Me.btnSearch = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.txtSearcode = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LabelEx2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.cmbType = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown()
        Me.cmdOK = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.cmdCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.frgGrid.Location = New System.Drawing.Point(12, 57)
        Me.frgGrid.Name = "frgGrid"
        Me.frgGrid.Rows.Count = 1
        Me.frgGrid.Rows.DefaultSize = 18
        Me.frgGrid.ScrollOptions = C1.Win.C1FlexGrid.ScrollFlags.ShowScrollBars
        Me.frgGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.frgGrid.Size = New System.Drawing.Size(757, 270)
        Me.frgGrid.StyleInfo = resources.GetString("frgGrid.StyleInfo")
        Me.frgGrid.TabIndex = 4
        Me.frgGrid.Value = Nothing
        '
        'btnSearch
        '
        Me.btnSearch.Assembly = ""
        Me.btnSearch.CanCustomilze = True
        Me.btnSearch.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnSearch.GuideText = Nothing
        Me.btnSearch.Location = New System.Drawing.Point(694, 14)
        Me.btnSearch.Method = ""
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Parameter = ""
        Me.btnSearch.Size = New System.Drawing.Size(75, 31)
        Me.btnSearch.TabIndex = 3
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
        Me.txtSearcode.Location = New System.Drawing.Point(93, 20)
        Me.txtSearcode.MaxLength = 20
        Me.txtSearcode.Name = "txtSearcode"
        Me.txtSearcode.Size = New System.Drawing.Size(165, 19)
        Me.txtSearcode.TabIndex = 1
        Me.txtSearcode.Value = ""
        '
        'LabelEx2
        '
        Me.LabelEx2.AutoSize = True
        Me.LabelEx2.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.LabelEx2.GuideText = Nothing
        Me.LabelEx2.Location = New System.Drawing.Point(22, 22)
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
        Me.cmbType.Location = New System.Drawing.Point(264, 19)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(129, 20)
        Me.cmbType.TabIndex = 2
        Me.cmbType.Value = ""
        '
        'cmdOK
        '
        Me.cmdOK.Assembly = ""
        Me.cmdOK.CanCustomilze = True
        Me.cmdOK.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.cmdOK.GuideText = Nothing
        Me.cmdOK.Location = New System.Drawing.Point(599, 339)
        Me.cmdOK.Method = ""
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Parameter = ""
        Me.cmdOK.Size = New System.Drawing.Size(75, 31)
        Me.cmdOK.TabIndex = 5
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
        Me.cmdCancel.Location = New System.Drawing.Point(694, 339)
        Me.cmdCancel.Method = ""
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Parameter = ""
        Me.cmdCancel.Size = New System.Drawing.Size(75, 31)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "閉じる"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Value = Nothing
        '
        'SubYubingyoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 383)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.frgGrid)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtSearcode)
        Me.Controls.Add(Me.LabelEx2)
        Me.Controls.Add(Me.cmbType)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SubYubingyoForm"
        Me.Text = "郵便局検索"
        CType(Me.frgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnSearch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelEx2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbType As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents txtSearcode As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents btnSearch As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents frgGrid As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FlexGridEx
    Friend WithEvents cmdOK As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents cmdCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton

End Class

' A post office lookup dialog that searches offices by name, postal code or address through
' T021Office.GetOfficeList and shows the results in frgGrid. When the user picks a row, the row
' becomes an OfficeRow exposed through JISData. The shared ShowSearchDialog first tries an exact
' full-name match, returns a single hit without any UI, and otherwise opens this form with the
' name prefilled. The constructor chosen decides whether InitializeForm binds a supplied table or
' runs a search itself. Before a row is converted, SetData and the single-hit path replace
' OfficeJyusho with prefecture and city names from T021AddressKajo.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Public Class SubYubingyoForm
    Inherits BaseSubForm

    '2011/10/10 Start
    Public Const PATTEN1 As String = "0"    '郵便局名
    ''' <summary>
    ''' These pattern strings are passed as the first argument of GetOfficeList. The type combo
    ''' offers only PATTEN1, PATTEN3 and PATTEN4, and PATTEN_EX1's "3" equals the full-name pattern
    ''' used in ShowSearchDialog.
    ''' </summary>
    Public Const PATTEN2 As String = "1"    '郵便局コード
    Public Const PATTEN3 As String = "2"    '郵便番号
    Public Const PATTEN4 As String = "4"    '住所
    Public Const PATTEN_EX1 As String = "3"     '郵便局名完全一致


    '呼び出し元からひきつぐ郵便局名称
    Private m_param As String

    ''' <summary>
    ''' Holds the table that the two-argument constructor shows as the initial grid content; it is
    ''' Nothing otherwise.
    ''' </summary>
    Private _firstSource As DataTable = Nothing

    ''' <summary>
    ''' Set only in the constructors. True makes InitializeForm bind _firstSource instead of
    ''' searching.
    ''' </summary>
    Private ReadOnly _CallShowSearchDialog As Boolean

    ''' <summary>
    ''' Holds the selection result, set by SetData and frgGrid_MouseDoubleClick and read by callers
    ''' after OK.
    ''' </summary>
    Private m_JISData As Entity.T021Office.OfficeRow

    '''<summary>
    '''JISデータ
    '''</summary>
    '''<value></value>
    '''<returns></returns>
    '''<remarks></remarks>
    Public Property JISData() As Entity.T021Office.OfficeRow
        Get
            Return m_JISData
        End Get

        Set(ByVal Value As Entity.T021Office.OfficeRow)
            m_JISData = Value
        End Set
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="argParam"></param>
    ''' <remarks></remarks>
    Public Sub New( _
            ByVal argParam As String, _
            ByVal data As DataTable)

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_param = argParam
        _firstSource = data
        _CallShowSearchDialog = True
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="argParam"></param>
    ''' <remarks></remarks>
    Public Sub New( _
                ByVal argParam As String _
            )

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_param = argParam
        _firstSource = Nothing
        _CallShowSearchDialog = False
    End Sub


    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Registers the search box and type combo in the base m_Controls collection; CheckItem
        ' below reacts to the Id "cmbType".
        Me.m_Controls.Add(Me.txtSearcode)
        Me.m_Controls.Add(Me.cmbType)

    End Sub

    ''' <summary>
    ''' 初期表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()

        ' The Value column carries the pattern code that Search reads back through
        ' cmbType.SelectedValue.
        Dim sourceData As New DataTable
        sourceData.Columns.Add("Text")
        sourceData.Columns.Add("Value")

        sourceData.Rows.Add("郵便局名", PATTEN1)
        sourceData.Rows.Add("郵便番号", PATTEN3)
        sourceData.Rows.Add("住所", PATTEN4)

        Me.cmbType.DataSource = sourceData
        Me.cmbType.DisplayMember = "Text"
        Me.cmbType.ValueMember = "Value"

        '文字種類
        Me.txtSearcode.Text = Me.m_param
        ' Index 0 makes the office-name pattern "0" the default, and it is set before any
        ' automatic Search below.
        Me.cmbType.SelectedIndex = 0

        '2011/10/22 PFCコード管理 追加 Start -----------------------------------------------------------------------------------

        If _CallShowSearchDialog Then
            Me.frgGrid.DataSource = _firstSource
        Else
            ' A Nothing m_param compares equal to String.Empty in VB, so the automatic search is
            ' skipped for it as well.
            If Me.m_param <> String.Empty Then
                Search()
            End If
        End If
    End Sub
    '2011/10/10 End

    ''' <summary>
    ''' 検索ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Blank or whitespace-only input does nothing. The OfficeZip display format is applied
        ' only after a search started from this button.
        If Not String.IsNullOrEmpty(Me.txtSearcode.Text.Trim) Then

            Search()

            Me.frgGrid.Cols("OfficeZip").Format = "###-####"

        End If

    End Sub

    ''' <summary>
    ''' 検索
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Search()
        ' The search text is passed untrimmed; Trim is used only in the callers' emptiness checks.
        Dim searchData As DataTable = T021Office.GetOfficeList(Me.cmbType.SelectedValue.ToString.Trim, Me.txtSearcode.Text)

        Me.frgGrid.DataSource = searchData

    End Sub

    ''' <summary>
    ''' When cmbType is checked, the current text is searched again under the newly selected
    ''' pattern. It always returns True, so it never blocks input.
    ''' </summary>
    Protected Overrides Function CheckItem(ByVal argControl As Controls.IControlEx) As Boolean
        Select Case argControl.Id
            Case "cmbType"
                If Not String.IsNullOrEmpty(Me.txtSearcode.Text.Trim) Then
                    Search()
                End If


        End Select
        Return True


    End Function

    ''' <summary>
    ''' データ設定して閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SetData()
    End Sub

    ''' <summary>
    ''' Maps four result columns onto a new OfficeRow and turns DBNull into "" through
    ''' ReplaceNullValueAsString. DataRow.Item throws if any of these columns is missing.
    ''' </summary>
    Public Shared Function GetPostRow(ByVal dr As DataRow) As Entity.T021Office.OfficeRow
        '2011/11/21　郵便局マスタ変更 Start
        Dim data As New Entity.T021Office.OfficeRow
        data.OBsNme = Utility.Core.ReplaceNullValueAsString(dr.Item("OfficeName"), "")
        data.RpsTelNum = Utility.Core.ReplaceNullValueAsString(dr.Item("OfficeTel"), "")
        data.OBsPslNum = Utility.Core.ReplaceNullValueAsString(dr.Item("OfficeZip"), "")
        data.OBsAdr = Utility.Core.ReplaceNullValueAsString(dr.Item("OfficeJyusho"), "")
        '2011/11/21　郵便局マスタ変更 End
        Return data
    End Function

    ''' <summary>
    ''' フォームを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' フレックスグリッド行選択時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frgGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles frgGrid.DoubleClick
        SetData()
    End Sub

    Private Sub SetData()
        ' Grid row 0 is treated as not a data row. With no data row selected, an error message is
        ' shown and the dialog stays open.
        If Me.frgGrid.RowSel < 1 Then
            MessageBox.Show(MessageManger.GetMessage("E0742019009", "住所データ"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        ' The grid row's DataSource is a DataRowView, so writing to dr changes the bound table row
        ' itself, not a copy.
        Dim rowView As DataRowView = Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource
        Dim dr As DataRow = rowView.Row

        Dim pfcCode As String = Utility.Core.ReplaceNullValueAsString(dr.Item("AllPfcCod"), String.Empty)
        Dim cty As String = Utility.Core.ReplaceNullValueAsString(dr.Item("CtyDivWadTwnVlgCod"), String.Empty)
        ' With fixed "000" for the last two keys, the lookup works at prefecture and city level.
        ' Only the first result row is used, and OfficeJyusho stays as it was when nothing is
        ' found.
        Dim strChoChm As String = "000"
        Dim strBanGouNum As String = "000"

        Dim dtKajo As DataTable = Entity.T021AddressKajo.GetAddresKajo(pfcCode, cty, strChoChm, strBanGouNum)

        If dtKajo.Rows.Count > 0 Then
            dr.Item("OfficeJyusho") = Utility.Core.ReplaceNullValueAsString(dtKajo.Rows(0).Item("AllPfcNme"), String.Empty).Trim + Utility.Core.ReplaceNullValueAsString(dtKajo.Rows(0).Item("CtyDivWadTwnVlgNme"), String.Empty).Trim
        End If

        m_JISData = Nothing
        m_JISData = GetPostRow(dr)
        ' Setting DialogResult on a modal form closes it and makes ShowDialog return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' マウスダブルクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick

        ' A double-click on header row 0 is ignored. This path builds the OfficeRow from the grid
        ' row without the address lookup that SetData does.
        If Me.frgGrid.HitTest(e.X, e.Y).Row = 0 Then Return


        If Me.frgGrid.RowSel <= 0 Then Return
        Dim rowView As DataRowView = Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource
        Dim dr As DataRow = rowView.Row

        m_JISData = Nothing
        m_JISData = GetPostRow(dr)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' 郵便局検索ダイアログの表示処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShowSearchDialog(ByVal shitenName As String, ByRef officedata As Entity.T021Office.OfficeRow) As DialogResult
        ' Passing True for search means the dialog opens when there are zero or several matches.
        Return ShowSearchDialog(shitenName, True, officedata)
    End Function

    ''' <summary>
    ''' 郵便局検索ダイアログの表示処理
    ''' </summary>
    ''' <param name="shitenName"></param>
    ''' <param name="search"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShowSearchDialog(ByVal shitenName As String, ByVal search As Boolean, ByRef officedata As Entity.T021Office.OfficeRow) As DialogResult
        ' Same value as PATTEN_EX1, the exact full-name pattern.
        Const SEARCH_INPUT_PATTERN_FULLNAME As String = "3"
        Dim result As DialogResult = Windows.Forms.DialogResult.None
        ' Starts from the caller's value, so officedata comes back unchanged unless a row is
        ' actually chosen.
        Dim retData As Entity.T021Office.OfficeRow = officedata
        If shitenName IsNot Nothing Then
            shitenName = shitenName.Trim()
        End If
        Dim searchData As DataTable = Nothing
        ' A Nothing or blank name skips the lookup, leaving searchData Nothing, so control falls
        ' to the dialog or to Cancel.
        If Not String.IsNullOrEmpty(shitenName) Then
            searchData = T021Office.GetOfficeList(SEARCH_INPUT_PATTERN_FULLNAME, shitenName)
        End If
        ' Exactly one match returns OK with no UI. For example, two matches with search False give
        ' Cancel and leave officedata unchanged.
        If searchData IsNot Nothing AndAlso searchData.Rows.Count = 1 Then
            'データが１行の場合
            result = Windows.Forms.DialogResult.OK
            Dim pfcCode As String
            Dim cty As String
            Dim strChoChm As String
            Dim strBanGouNum As String
            Dim dr As DataRow = searchData.Rows(0)
            pfcCode = Utility.Core.ReplaceNullValueAsString(dr.Item("AllPfcCod"), String.Empty)
            cty = Utility.Core.ReplaceNullValueAsString(dr.Item("CtyDivWadTwnVlgCod"), String.Empty)
            strChoChm = "000"
            strBanGouNum = "000"

            Dim dtKajo As DataTable = Entity.T021AddressKajo.GetAddresKajo(pfcCode, cty, strChoChm, strBanGouNum)

            If dtKajo.Rows.Count > 0 Then
                dr.Item("OfficeJyusho") = Utility.Core.ReplaceNullValueAsString(dtKajo.Rows(0).Item("AllPfcNme"), String.Empty).Trim + Utility.Core.ReplaceNullValueAsString(dtKajo.Rows(0).Item("CtyDivWadTwnVlgNme"), String.Empty).Trim
            End If

            retData = GetPostRow(dr)
        ElseIf search Then
            'データがない 又は 複数の場合
            Using dialog As SubYubingyoForm = New SubYubingyoForm(shitenName)
                Dim ret As DialogResult = dialog.ShowDialog()
                If ret = Windows.Forms.DialogResult.OK Then
                    retData = dialog.JISData
                End If
                ' Any non-OK result, such as Cancel, is passed through while retData keeps the
                ' caller's value.
                result = ret
            End Using
        Else
            result = Windows.Forms.DialogResult.Cancel
        End If
        ' The ByRef argument is always reassigned, to its original value when nothing was
        ' selected.
        officedata = retData
        Return result
    End Function

End Class

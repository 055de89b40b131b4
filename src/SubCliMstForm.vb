' A modal search dialog that queries customer-style master records through T070CliMst and hands
' one chosen row back to the caller. The caller sets the identity properties, then calls
' showSubDialog, which loads the grid with an initial search and shows the form modally. The sbt
' value from the constructor picks the window and column captions and is passed into every query.
' The search button and the check of the second remarks box rerun the search. Selecting by button
' or double-click converts the grid row into ProductRow and closes the form with OK.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms

''' <summary>
''' 顧客マスタ検索
''' </summary>
Public Class SubCliMstForm
    Inherits BaseSubForm

    ''' <summary>検索された入力構造</summary>
    Private ProductRow As T070CliMst.ProductRow = Nothing

    ''' <summary>
    ''' Like the other saki_ properties, the value is passed unchanged as an argument to every list
    ''' query SearchData makes, and defaults to an empty string.
    ''' </summary>
    Public Property saki_com_member_id() As String
        Get
            Return strSaki_com_member_id
        End Get
        Set(ByVal Value As String)
            strSaki_com_member_id = Value
        End Set
    End Property
    Private strSaki_com_member_id As String = String.Empty

    Public Property saki_com_pc_id() As String
        Get
            Return strSaki_com_pc_id
        End Get
        Set(ByVal Value As String)
            strSaki_com_pc_id = Value
        End Set
    End Property
    Private strSaki_com_pc_id As String = String.Empty

    Public Property saki_login_user_id() As String
        Get
            Return strSaki_login_user_id
        End Get
        Set(ByVal Value As String)
            strSaki_login_user_id = Value
        End Set
    End Property
    Private strSaki_login_user_id As String = String.Empty

    ''' <summary>
    ''' When non-empty, SearchData calls GetKokyakuListByID with this value and login_group_id
    ''' instead of GetKokyakuList.
    ''' </summary>
    Public Property login_user_id() As String
        Get
            Return strLogin_user_id
        End Get
        Set(ByVal Value As String)
            strLogin_user_id = Value
        End Set
    End Property
    Private strLogin_user_id As String = String.Empty

    Public Property login_group_id() As String
        Get
            Return strLogin_group_id
        End Get
        Set(ByVal Value As String)
            strLogin_group_id = Value
        End Set
    End Property
    Private strLogin_group_id As String = String.Empty

    ''' <summary>
    ''' Shared across all instances, so setting it on one dialog affects every later search in any
    ''' instance.
    ''' </summary>
    Public Shared Property BranchFlg() As Boolean
        Get
            Return m_BranchFlg
        End Get
        Set(ByVal Value As Boolean)
            m_BranchFlg = Value
        End Set
    End Property
    Private Shared m_BranchFlg As Boolean

    ''' <summary>
    ''' Login_User and Login_Group are read only by the branch query in SearchData.
    ''' </summary>
    Public Shared Property Login_User() As String
        Get
            Return m_Login_User
        End Get
        Set(ByVal Value As String)
            m_Login_User = Value
        End Set
    End Property
    Private Shared m_Login_User As String

    Public Shared Property Login_Group() As String
        Get
            Return m_Login_Group
        End Get
        Set(ByVal Value As String)
            m_Login_Group = Value
        End Set
    End Property
    Private Shared m_Login_Group As String

    ''' <summary>コンストラクタ</summary>
    Public Sub New(ByVal argSbt As String)

        InitializeComponent()

        ' InitializeForm and every query read sbt after this point.
        sbt = argSbt
    End Sub
    ''' <summary>利用者データグリッド初期化処理	</summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        ' Adds the five filter text boxes and the grid to the base class's m_Controls collection.
        Me.m_Controls.Add(Me.txtkokyaku_nm)
        Me.m_Controls.Add(Me.txtkokyaku_tel)
        Me.m_Controls.Add(Me.txtkokyaku_key_cd)
        Me.m_Controls.Add(Me.txtkokyaku_biko)
        Me.m_Controls.Add(Me.txtkokyaku_biko2)
        Me.m_Controls.Add(Me.frgGrid)
    End Sub


    ''' <summary>フォーム初期化処理</summary>
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()

        '-------------------------------------------------
        '画面タイトル設定
        '-------------------------------------------------
        Select Case sbt
            ' Row 0 of frgGrid is the header row, so these cases rewrite the code column's
            ' caption. Any sbt other than "0" to "3" leaves the title, label and caption as the
            ' designer set them.
            Case "0"
                Me.Text = "顧客検索"
                Label1.Text = "顧客コード"
                frgGrid.Rows(0).Item("kokyaku_key_cd") = "顧客コード"
            Case "1"
                Me.Text = "ご依頼主検索"
                Label1.Text = "ご依頼主コード"
                frgGrid.Rows(0).Item("kokyaku_key_cd") = "ご依頼主コード"
            Case "2"
                Me.Text = "お届け先検索"
                Label1.Text = "お届け先コード"
                frgGrid.Rows(0).Item("kokyaku_key_cd") = "お届け先コード"
            Case "3"
                Me.Text = "集荷先検索"
                Label1.Text = "集荷先コード"
                frgGrid.Rows(0).Item("kokyaku_key_cd") = "集荷先コード"
        End Select

    End Sub


    ''' <summary>利用者子画面表示処理	</summary>
    ''' <remarks>子画面内でメンバ変数を設定して下さい。</remarks>
    Public Function showSubDialog(ByRef argProductRow As T070CliMst.ProductRow) As System.Windows.Forms.DialogResult
        ' Fills the grid before the form appears, and this is the only call that passes mode_start
        ' as True.
        SearchData(True)
        ShowDialog()
        '入力された情報を返す
        argProductRow = ProductRow
        Return Me.DialogResult
    End Function

    ''' <summary>
    ''' The screen type given to the constructor.
    ''' </summary>
    Private sbt As String

    ''' <summary>顧客検索処理</summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SearchData()
    End Sub

    Private Sub SearchData(Optional ByVal mode_start As Boolean = False)

        Dim strKana As String = String.Empty
        ' Each radio pair becomes "1" when its First button is checked and "2" otherwise. For
        ' example, with rdokokyaku_nmFirst checked and rdokokyaku_telFirdst unchecked, strKana is
        ' "1" and strTelNo is "2".
        If rdokokyaku_nmFirst.Checked Then
            strKana = "1"
        Else
            strKana = "2"
        End If
        Dim strTelNo As String = String.Empty
        If rdokokyaku_telFirdst.Checked Then
            strTelNo = "1"
        Else
            strTelNo = "2"
        End If
        Dim strKokyakuKeyCd As String = String.Empty
        If rdokokyaku_key_cdFirst.Checked Then
            strKokyakuKeyCd = "1"
        Else
            strKokyakuKeyCd = "2"
        End If
        Dim strKokyakuBiko As String = String.Empty
        If rdokokyaku_bikoFirst.Checked Then
            strKokyakuBiko = "1"
        Else
            strKokyakuBiko = "2"
        End If

        Dim dt As DataTable = Nothing

        ' An empty login_user_id selects the plain list query, and any other value selects the
        ' ID-based one.
        If strLogin_user_id <> String.Empty Then
            dt = T070CliMst.GetKokyakuListByID(txtkokyaku_nm.Text, txtkokyaku_tel.Text, txtkokyaku_key_cd.Text, _
                txtkokyaku_biko.Text, txtkokyaku_biko2.Text, strKana, strTelNo, strKokyakuKeyCd, strKokyakuBiko, sbt, _
                strSaki_com_member_id, strSaki_com_pc_id, strSaki_login_user_id, strLogin_user_id, strLogin_group_id, mode_start)
        Else
            dt = T070CliMst.GetKokyakuList(txtkokyaku_nm.Text, txtkokyaku_tel.Text, txtkokyaku_key_cd.Text, _
                txtkokyaku_biko.Text, txtkokyaku_biko2.Text, strKana, strTelNo, strKokyakuKeyCd, strKokyakuBiko, sbt, _
                strSaki_com_member_id, strSaki_com_pc_id, strSaki_login_user_id, mode_start)
        End If

        ' When BranchFlg is set, the earlier query still runs, but its result is discarded and
        ' replaced by the branch list.
        If BranchFlg Then
            dt = T070CliMst.GetBranchKokyakuList(txtkokyaku_nm.Text, txtkokyaku_tel.Text, txtkokyaku_key_cd.Text, _
            txtkokyaku_biko.Text, txtkokyaku_biko2.Text, strKana, strTelNo, strKokyakuKeyCd, strKokyakuBiko, sbt, _
            strSaki_com_member_id, strSaki_com_pc_id, strSaki_login_user_id, mode_start, _
            SubCliMstForm.Login_User, SubCliMstForm.Login_Group)
        End If

        ' Rebinding replaces all data rows, while row 0 stays the header.
        frgGrid.DataSource = dt
    End Sub

    ''' <summary>選択処理</summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' A RowSel below 1 means the header row is selected or nothing is selected.
        If frgGrid.RowSel < 1 Then
            MessageBox.Show(MessageManger.GetMessage("E0742019009", "顧客"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        '選択された行データ取得
        Dim dr As DataRow = CType(CType(frgGrid.Rows(frgGrid.RowSel).DataSource, DataRowView).Row, DataRow)
        ProductRow = T070CliMst.ConvertDrToStructure(dr)
        '選択成功時、DialogResultをOkに設定
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>閉じる処理</summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes the modal form and leaves ProductRow unchanged.
        Me.DialogResult = DialogResult.Cancel
    End Sub


    ''' <summary>画面項目入力チェック性処理	</summary>
    ''' <param name="argControl">入力項目オブジェクト</param>
    ''' <returns>チェック結果(True:成功、False:失敗)</returns>
    Protected Overrides Function CheckItem(ByVal argControl As IControlEx) As Boolean
        ' Only txtkokyaku_biko2 triggers a search here. The function returns True for every
        ' control, so this check never fails.
        Select Case argControl.Id
            Case txtkokyaku_biko2.Id
                SearchData()
        End Select

        Return True
    End Function

    ''' <summary>顧客情報選択処理</summary>
    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick
        ' Double-clicks that land on the header row are ignored, so they never select a record.
        Dim hitTestInfo As C1.Win.C1FlexGrid.HitTestInfo = frgGrid.HitTest(e.X, e.Y)
        If hitTestInfo.Row = 0 Then Return

        ' Uses the same guard as btnSelect_Click, but returns silently instead of showing an
        ' error.
        If frgGrid.RowSel <= 0 Then Return

        '選択された行データ取得
        Dim dr As DataRow = CType(CType(frgGrid.Rows(frgGrid.RowSel).DataSource, DataRowView).Row, DataRow)
        ProductRow = T070CliMst.ConvertDrToStructure(dr)
        '選択成功時、DialogResultをOkに設定
        Me.DialogResult = DialogResult.OK
    End Sub
End Class

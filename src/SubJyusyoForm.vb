' A modal address-lookup dialog that lists postal-code rows in a grid and hands the chosen row
' back to its caller as a PostalRow. The caller picks a constructor that supplies either a keyword
' or a phone number and address parts, and can also pass a ready-made DataTable that replaces
' every query. InitializeForm seeds the prefecture, municipality and search-code controls from
' that input and runs Search. Later changes to the prefecture or municipality combos, the type
' combo (through CheckItem) or the search button run Search again. OK or a double-click turns the
' selected grid row into a PostalRow with GetPostRow, stores it in m_JISData, readable through
' JISData, and sets DialogResult to OK.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices

Public Class SubJyusyoForm
    ' パターン定数
    ''' <summary>
    ''' パターン1
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PATTEN1 As String = "0"
    ''' <summary>
    ''' パターン2
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PATTEN2 As String = "1"
    ''' <summary>
    ''' パターン3
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PATTEN3 As String = "2"
    ''' <summary>
    ''' パターン4
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PATTEN4 As String = "3"

#Region "static"
    ''' <summary>
    ''' 検索タイプ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum SEARCH_TYPE
        ''' <summary>郵便番号検索</summary>
        YUBIAN
        ''' <summary>住所検索</summary>
        JYUSHO
    End Enum
#End Region

#Region "メンバ"
    ''' <summary>検索タイプ</summary>
    ''' <remarks></remarks>
    Private m_type As SEARCH_TYPE
    ''' <summary>検索パラメータ</summary>
    ''' <remarks></remarks>
    Private m_param As String
    ''' <summary>選択結果</summary>
    ''' <remarks></remarks>
    Private m_JISData As Entity.T021PostalCodeList.PostalRow
    ''' <summary>
    ''' 電話番号
    ''' </summary>
    ''' <remarks></remarks>
    Private Todoke_kokyaku_tel As String
    ''' <summary>
    ''' 該当住所
    ''' </summary>
    ''' <remarks></remarks>
    Private Todoke_kokyaku_adr1 As String
    ''' <summary>
    ''' 該当住所
    ''' </summary>
    ''' <remarks></remarks>
    Private Todoke_kokyaku_adr2 As String
    ''' <summary>
    ''' 該当住所
    ''' </summary>
    ''' <remarks></remarks>
    Private Todoke_kokyaku_adr3 As String
    ''' <summary>
    ''' 該当住所
    ''' </summary>
    ''' <remarks></remarks>
    Private m_SearchData As DataTable = Nothing

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' 住所検索用変数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property JISData() As Entity.T021PostalCodeList.PostalRow
        Get
            ' Holds Nothing until a row is chosen or a caller assigns it, so read it only after
            ' the dialog has returned DialogResult.OK.
            Return m_JISData
        End Get
        Set(ByVal value As Entity.T021PostalCodeList.PostalRow)
            m_JISData = value
        End Set
    End Property
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="argType"></param>
    ''' <param name="argParam">検索キーワード</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal argType As SEARCH_TYPE, _
                   ByVal argParam As String)
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        'InitializeComponentの後で初期化を追加します。
        Me.m_type = argType
        ' Only this constructor sets m_param; the other two leave it Nothing. VB string comparison
        ' treats Nothing as equal to String.Empty, so with those constructors the JYUSHO branch of
        ' InitializeForm takes the JIS lookup path.
        Me.m_param = argParam
    End Sub
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="argType">検索タイプ</param>
    ''' <param name="argTodoke_kokyaku_tel">電話番号</param>
    ''' <param name="argTodoke_kokyaku_adr1">住所1</param>
    ''' <param name="argTodoke_kokyaku_adr2">住所2</param>
    ''' <param name="argTodoke_kokyaku_adr3">住所3</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal argType As SEARCH_TYPE, _
                   ByVal argTodoke_kokyaku_tel As String, _
                   ByVal argTodoke_kokyaku_adr1 As String, _
                   ByVal argTodoke_kokyaku_adr2 As String, _
                   ByVal argTodoke_kokyaku_adr3 As String)
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        'InitializeComponentの後で初期化を追加します。
        Me.m_type = argType
        ' These four values are read only by the JIS lookup in InitializeForm.
        Me.Todoke_kokyaku_tel = argTodoke_kokyaku_tel
        Me.Todoke_kokyaku_adr1 = argTodoke_kokyaku_adr1
        Me.Todoke_kokyaku_adr2 = argTodoke_kokyaku_adr2
        Me.Todoke_kokyaku_adr3 = argTodoke_kokyaku_adr3
    End Sub
    Public Sub New(ByVal argType As SEARCH_TYPE, _
               ByVal argTodoke_kokyaku_tel As String, _
               ByVal argTodoke_kokyaku_adr1 As String, _
               ByVal argTodoke_kokyaku_adr2 As String, _
               ByVal argTodoke_kokyaku_adr3 As String, ByVal argSearchData As DataTable)
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        'InitializeComponentの後で初期化を追加します。
        Me.m_type = argType
        Me.Todoke_kokyaku_tel = argTodoke_kokyaku_tel
        Me.Todoke_kokyaku_adr1 = argTodoke_kokyaku_adr1
        Me.Todoke_kokyaku_adr2 = argTodoke_kokyaku_adr2
        Me.Todoke_kokyaku_adr3 = argTodoke_kokyaku_adr3
        ' When this table is not Nothing, Search binds it every time and ignores all the criteria
        ' controls, so changing them no longer changes the grid.
        m_SearchData = argSearchData
    End Sub

#End Region

#Region "イベント"
    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        m_Controls.Add(cmbTodofuken)
        m_Controls.Add(cmbCtyDivWadTwnVlg)
        m_Controls.Add(txtSearcode)
        m_Controls.Add(cmbType)

    End Sub

    ''' <summary>
    ''' フォーム読込
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        ' Both lists are filled before anything below sets Text, SelectedValue or SelectedIndex on
        ' these combos, which need their items present.
        cmbType.SetItems()
        cmbTodofuken.SetItems(True)
        Select Case Me.m_type
            Case SEARCH_TYPE.YUBIAN
                txtSearcode.Text = m_param
                ' Selects the third cmbType item, whose value Search passes to GetJyuSyou as the
                ' search type; the list must hold at least three items or this assignment throws.
                cmbType.SelectedIndex = 2
                Call Me.Search()
            Case SEARCH_TYPE.JYUSHO
                If m_param <> String.Empty Then
                    '変換処理
                    If Core.LpcLengthB(m_param) > 6 Then
                        ' The split is by byte count in UTF-16, where a common kanji takes 2
                        ' bytes, so offset 6 is three characters. A 5-character parameter (10
                        ' bytes) gives 3 characters to the prefecture and 2 to the city. The
                        ' four-character prefectures (神奈川県, 和歌山県, 鹿児島県) end in 県 at the
                        ' fourth character and are split at offset 8.
                        Dim pfcLen As Integer = If(m_param.IndexOf("県") = 3, 8, 6)
                        Dim lsb As LpcStringBuilder = New LpcStringBuilder(System.Text.Encoding.Unicode)
                        lsb.Append(m_param)
                        ' The prefecture is set before the municipality so that, if this raises
                        ' SelectedIndexChanged, the municipality list is rebound before its text
                        ' is set on the next line.
                        cmbTodofuken.Text = lsb.substringB(0, pfcLen)
                        cmbCtyDivWadTwnVlg.Text = lsb.substringB(pfcLen)
                    Else
                        ' A parameter of six bytes or fewer is put into the prefecture box in
                        ' full, and no municipality is set.
                        cmbTodofuken.Text = m_param
                    End If
                    ' Search runs with whatever cmbType index the combo change handlers have left
                    ' selected.
                    Call Me.Search()
                Else

                    ' The JIS code starts empty. If it is still empty after the lookup call, the
                    ' method exits without searching.
                    Dim Todoke_kokyaku_jis_cd As String = String.Empty
                    Dim Todoke_kokyaku_adr4 As String = String.Empty
                    'JIS取得処理
                    SearchJisBridge.ShrJIS_GetJis(Todoke_kokyaku_tel, Todoke_kokyaku_adr1, Todoke_kokyaku_adr2, Todoke_kokyaku_adr3, Todoke_kokyaku_jis_cd)
                    If String.IsNullOrEmpty(Todoke_kokyaku_jis_cd) Then
                        ' No search runs, so the grid stays unbound when the dialog opens.
                        Exit Sub
                    End If
                    'JIS住所設定
                    '都道府県
                    If Todoke_kokyaku_jis_cd.Length >= 2 Then
                        ' The first two characters are the prefecture combo's value. For example,
                        ' a code "12345" selects the item whose value is "12".
                        cmbTodofuken.SelectedValue = Todoke_kokyaku_jis_cd.Substring(0, 2)
                    End If
                    '市区町村
                    If Todoke_kokyaku_jis_cd.Length <= 5 Then
                        ' Index 0 is the blank row that cmbTodofuken_SelectedIndexChanged inserts,
                        ' so the search covers only the prefecture.
                        cmbCtyDivWadTwnVlg.SelectedIndex = 0
                        Call Me.Search()
                    Else
                        'JISコードは後に"000000"を追加して編集して使う
                        Todoke_kokyaku_adr4 = Entity.T021AddressKajo.GetCtyDivWadTwnVlgNme(Todoke_kokyaku_jis_cd.Substring(0, 5) + "000000")
                        Dim str As String = Todoke_kokyaku_adr4
                        Dim strList() As String
                        ' Split always returns at least one element, so strList(0) is the text
                        ' before the first space, or the whole name when it contains no space.
                        strList = str.Split(" "c)
                        If strList.Length > 0 Then
                            cmbCtyDivWadTwnVlg.Text = strList(0)
                        End If
                        Call Me.Search()
                    End If
                End If
        End Select
        Return
    End Sub


    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param>
    ''' <param name="e">空のイベント データを含む System.EventArgs オブジェクト</param>
    ''' <remarks></remarks>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Call Me.Search()
        ' The PslNum format is applied only on this path, after Search has bound the grid. The
        ' other paths that call Search leave the column format unchanged.
        Me.frgGrid.Cols("PslNum").Format = "###-####"
    End Sub

    ''' <summary>
    ''' コントロールが変更された時
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param>
    ''' <param name="e">空のイベント データを含む System.EventArgs オブジェクト</param>
    ''' <remarks></remarks>
    Private Sub cmbTodofuken_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTodofuken.SelectedIndexChanged

        ' A blank prefecture unbinds the municipality list instead of loading it.
        If cmbTodofuken.Text.Trim <> String.Empty Then
            Dim dt As DataTable = Entity.T021PostalCodeList.GetSimuras(cmbTodofuken.Text)

            cmbCtyDivWadTwnVlg.DisplayMember = "Text"
            cmbCtyDivWadTwnVlg.ValueMember = "Value"

            ' The blank first row lets the municipality be "none": InitializeForm selects it with
            ' index 0, and cmbCtyDivWadTwnVlg_SelectedIndexChanged treats it as empty and resets
            ' the type.
            Dim dr As DataRow = dt.NewRow
            dr.Item("Value") = String.Empty
            dr.Item("Text") = String.Empty
            dt.Rows.InsertAt(dr, 0)

            cmbCtyDivWadTwnVlg.DataSource = dt
            ' After a prefecture change the type returns to index 0. No search runs here.
            cmbType.SelectedIndex = 0
        Else
            cmbCtyDivWadTwnVlg.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' コントロールが変更された時
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param>
    ''' <param name="e">空のイベント データを含む System.EventArgs オブジェクト</param>
    ''' <remarks></remarks>
    Private Sub cmbCtyDivWadTwnVlg_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCtyDivWadTwnVlg.SelectedIndexChanged
        If cmbCtyDivWadTwnVlg.Text.Trim <> String.Empty Then
            ' A non-blank municipality switches to type index 1 and searches at once. A blank one
            ' only resets the type to 0 and does not search.
            cmbType.SelectedIndex = 1
            Call Me.Search()
        Else
            cmbType.SelectedIndex = 0
        End If

    End Sub
#End Region

#Region "メソッド"

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Search()
        ' m_SearchData takes precedence. Only when it is Nothing are the four criteria sent to
        ' GetJyuSyou, with the type combo's value trimmed.
        If m_SearchData Is Nothing Then
            Dim dt As DataTable = Entity.T021PostalCodeList.GetJyuSyou(cmbTodofuken.Text, cmbCtyDivWadTwnVlg.Text, txtSearcode.Text, cmbType.SelectedValue.ToString.Trim)
            frgGrid.DataSource = dt
        Else
            frgGrid.DataSource = m_SearchData
        End If
    End Sub

    ''' <summary>
    ''' Only a control whose Id is "cmbType" triggers a new search. Every control is reported as
    ''' valid because the function always returns True.
    ''' </summary>
    Protected Overrides Function CheckItem(ByVal argControl As Controls.IControlEx) As Boolean

        Dim name As String = argControl.Id
        Select Case name
            Case "cmbType"
                Call Me.Search()
        End Select

        Return True

    End Function


    ''' <summary>
    ''' 選択押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '選択処理
        SetData()


    End Sub

    ''' <summary>
    ''' 選択したdatarowをPostalRowに変換する
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <remarks></remarks>
    Public Shared Function GetPostRow(ByVal dr As DataRow) As Entity.T021PostalCodeList.PostalRow
        ' Every null column becomes an empty string. The row must contain each named column, or
        ' the indexer throws. Because the method is Shared, it needs no form instance.
        Dim pr As New Entity.T021PostalCodeList.PostalRow
        pr.PslNum = Utility.Core.ReplaceNullValueAsString(dr("PslNum"), "")
        pr.LrgLotCliNme = Utility.Core.ReplaceNullValueAsString(dr("LrgLotCliNme"), "")
        pr.LrgLotCliSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr("LrgLotCliSglBytKanNme"), "")
        ' The four kanji name fields pass through GetReplaceString, which loads the code list once
        ' for each call, so every row costs four lookups.
        pr.AllPfcNme = GetReplaceString(Utility.Core.ReplaceNullValueAsString(dr("AllPfcNme"), ""))
        pr.D20CtyDivWadTwnVlgNme = GetReplaceString(Utility.Core.ReplaceNullValueAsString(dr("D20CtyDivWadTwnVlgNme"), ""))
        pr.LclAdrNme = GetReplaceString(Utility.Core.ReplaceNullValueAsString(dr("LclAdrNme"), ""))
        pr.D62AzaChoumeNme = GetReplaceString(Utility.Core.ReplaceNullValueAsString(dr("D62AzaChoumeNme"), ""))
        pr.AllPfcSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr("AllPfcSglBytKanNme"), "")
        pr.D40CtyDivWadTwnVlgSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr("D40CtyDivWadTwnVlgSglBytKanNme"), "")
        pr.LclAdrSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr("LclAdrSglBytKanNme"), "")
        pr.InChrgOBsPslNum = Utility.Core.ReplaceNullValueAsString(dr("InChrgOBsPslNum"), "")
        pr.InChrgOBsNme = Utility.Core.ReplaceNullValueAsString(dr("InChrgOBsNme"), "")
        pr.BEsPrvMilBoxDiv = Utility.Core.ReplaceNullValueAsString(dr("BEsPrvMilBoxDiv"), "")
        pr.LrgLotPslNumMltStgDiv = Utility.Core.ReplaceNullValueAsString(dr("LrgLotPslNumMltStgDiv"), "")
        pr.OneLclAdrMltPslNumFlg = Utility.Core.ReplaceNullValueAsString(dr("OneLclAdrMltPslNumFlg"), "")
        pr.SmlAzaEacBanchiPriNumFlg = Utility.Core.ReplaceNullValueAsString(dr("SmlAzaEacBanchiPriNumFlg"), "")
        pr.ChoumeXstFlg = Utility.Core.ReplaceNullValueAsString(dr("ChoumeXstFlg"), "")
        pr.OnePslNumMltLclAdrFlg = Utility.Core.ReplaceNullValueAsString(dr("OnePslNumMltLclAdrFlg"), "")
        pr.PslNumDiyUdtDiv = Utility.Core.ReplaceNullValueAsString(dr("PslNumDiyUdtDiv"), "")
        pr.PslNumDiyChgReasonCod = Utility.Core.ReplaceNullValueAsString(dr("PslNumDiyChgReasonCod"), "")
        pr.LrgLotPslNumUdtDiv = Utility.Core.ReplaceNullValueAsString(dr("LrgLotPslNumUdtDiv"), "")

        Return pr
    End Function

    ''' <summary>
    ''' 閉じる押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closing here leaves m_JISData and DialogResult untouched, so the caller does not get OK.
        Me.Close()
    End Sub

    ''' <summary>
    ''' 住所情報を呼出元に返す
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frgGrid_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles frgGrid.DoubleClick
        ' A mouse double-click also raises MouseDoubleClick, handled below, so both handlers run
        ' for one gesture. This handler does not check where the click landed.
        SetData()
    End Sub

    ''' <summary>
    ''' Gridのデータを選択
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetData()
        ' Row 0 is the grid's fixed header, so a RowSel below 1 means no data row is selected. The
        ' error is shown and the dialog stays open.
        If Me.frgGrid.RowSel < 1 Then
            MessageBox.Show(Utility.MessageManger.GetMessage("E0742019009", "住所データ"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The selected grid row is mapped back to its source DataRow through its DataRowView,
        ' which holds because Search always binds a DataTable.
        Dim dr As DataRow = CType(CType(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView).Row, DataRow)
        m_JISData = Nothing
        m_JISData = GetPostRow(dr)
        ' Assigning DialogResult on a form shown with ShowDialog closes it and returns OK to the
        ' caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' 住所情報を呼出元に返す
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick
        ' Double-clicks on the header row, or below the last row, are ignored here.
        If (Me.frgGrid.HitTest(e.X, e.Y).Row < 1) Then
            Exit Sub
        End If
        ' Even when the click hits a data row, nothing is returned unless a data row is selected.
        If (Me.frgGrid.RowSel <= 0) Then
            Exit Sub
        End If
        Dim dr As DataRow = CType(CType(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView).Row, DataRow)
        m_JISData = Nothing
        m_JISData = GetPostRow(dr)
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' コード化文字をチェックし置換を行う
    ''' </summary>
    ''' <param name="argString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetReplaceString(ByVal argString As String) As String
        Dim dt As New DataTable
        ' Code list "55" supplies the strings to strip. Each row's CONSTANT01 value is removed
        ' from the input, so "AXB" becomes "AB" when one value is "X".
        dt = Entity.T070SigStgMst.GetCodeList("55")
        Dim dr As Object

        ' Removals run in the list's row order, so when values overlap, an earlier removal can
        ' change what a later one matches.
        For Each dr In dt.Rows
            argString = argString.Replace(Utility.Core.ReplaceNullValueAsString(dr("CONSTANT01"), ""), "")
        Next

        ' The result is the input with every listed value removed, or unchanged when the list is
        ' empty.
        Return argString
    End Function
#End Region

End Class

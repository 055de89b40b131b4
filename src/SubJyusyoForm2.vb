' Shows a pick-list of postal records for a customer address and hands the chosen record back to
' the calling form. The address given to the constructor is copied into three text boxes when the
' form is first shown, and Search immediately fills the grid with the table returned by
' GetJyuSyou. Search runs again on the re-search button and when CheckItem is called for the third
' address box. The OK button and the grid double-click handlers turn the selected grid row into a
' PostalRow through GetPostRow, add the current address text, store it in m_JISData and set
' DialogResult to OK. The caller reads the JISData property afterwards.
Option Explicit On
Option Strict On

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T021PostalCodeList

Partial Public Class SubJyusyoForm2
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

#Region "定数"
    ''' <summary>
    ''' Search-pattern codes that are passed as the last argument of GetJyuSyou; of the four, only
    ''' PATTEN4 is used in this form.
    ''' </summary>
    Public Const PATTEN1 As String = "0"                '住所のみあいまい検索
    Public Const PATTEN2 As String = "1"                '郵便番号のみ完全一致検索
    Public Const PATTEN3 As String = "2"                '住所、郵便番号あいまい検索
    Public Const PATTEN4 As String = "3"                '住所、郵便番号完全一致検索
#End Region

#Region "フィールド"

    ''' <summary>
    ''' These three fields are read only by InitializeForm. With the parameterless constructor they
    ''' stay Nothing, and assigning Nothing to a TextBox's Text leaves the box empty.
    ''' </summary>
    Private m_adr1 As String            'コンストラクタ住所１格納領域
    Private m_adr2 As String            'コンストラクタ住所２格納領域
    Private m_adr3 As String            'コンストラクタ住所３格納領域

    '郵便番号データ
    Private m_JISData As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T021PostalCodeList.PostalRow

#End Region

#Region "コンストラクタ"

    '------------------------------------------------------------------------------------------------------------
    '　機能　引数なしコンストラクタ
    '　引数　　:  なし
    '　戻り値　 ：なし
    '------------------------------------------------------------------------------------------------------------
    Sub New()
        ' The address fields stay Nothing here, so the first search runs with empty address boxes.
        MyBase.New()
        InitializeComponent()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能　引数ありコンストラクタ
    '　引数　　:  <IN>   argAdr1  　：  住所１
    '　引数　　:  <IN>   argAdr2      ：  住所２
    '　引数　　:  <IN>   argAdr3  　：  住所３
    '　戻り値　 ：なし
    '------------------------------------------------------------------------------------------------------------
    Sub New(ByVal argAdr1 As String, ByVal argAdr2 As String, ByVal argAdr3 As String)
        ' Only the three strings are stored at this point; they reach the text boxes and the first
        ' search later, in InitializeForm.
        MyBase.New()
        InitializeComponent()

        m_adr1 = argAdr1
        m_adr2 = argAdr2
        m_adr3 = argAdr3

    End Sub

#End Region

#Region "プロパティ"

    '------------------------------------------------------------------------------------------------------------
    '　機能　郵便番号データプロパティ
    '　引数　:  なし
    '　戻り値：郵便番号データ
    '------------------------------------------------------------------------------------------------------------
    Public Property JISData() As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T021PostalCodeList.PostalRow
        Get
            ' Holds a selected record only after SetData or the mouse double-click handler has
            ' run; before that it keeps whatever the setter or the type default gave it.
            Return m_JISData
        End Get
        Set(ByVal value As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T021PostalCodeList.PostalRow)
            m_JISData = value
        End Set
    End Property
#End Region

#Region "フォーム初期化"

    '------------------------------------------------------------------------------------------------------------
    '　機能　初期化
    '　引数　：なし
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub Initialize()

        ' The base setup runs first, then the three address boxes are registered in the base
        ' class's m_Controls list.
        MyBase.Initialize()

        '初期表示用コントロール
        m_Controls.Add(txtKokyaku_adr1)
        m_Controls.Add(txtKokyaku_adr2)
        m_Controls.Add(txtKokyaku_adr3)

    End Sub

#End Region

#Region "初期表示処理"

    '------------------------------------------------------------------------------------------------------------
    '　機能　初期表示処理
    '　引数　：なし
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub InitializeForm()

        ' The boxes are filled before Search because Search reads its criteria from the boxes, not
        ' from the fields, so the grid already shows results when the form opens.
        MyBase.InitializeForm()

        '住所欄表示
        txtKokyaku_adr1.Text = m_adr1
        txtKokyaku_adr2.Text = m_adr2
        txtKokyaku_adr3.Text = m_adr3

        ' Loads the grid from the constructor's address.
        Search()

    End Sub

#End Region

#Region "ファンクションボタン　再検索"

    '------------------------------------------------------------------------------------------------------------
    '　機能　ボタン押下処理　再検索
    '　引数　：object , System.EventArgs
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        '再検索
        Search()
        ' Gives the postal code column a display mask of three digit places, a hyphen and four
        ' digit places; for the numeric value 1234567 it would show 123-4567.
        Me.frgGrid.Cols("PslNum").Format = "###-####"

    End Sub

#End Region

#Region "住所検索処理"

    '------------------------------------------------------------------------------------------------------------
    '　機能　住所検索処理を実施する
    '　引数　：なし
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Private Sub Search()

        ' Builds the query from the current text of the boxes, so edits made after the form opened
        ' are included. The third argument joins all three boxes; for "A", "B" and "C" it is
        ' "ABC". The returned table replaces the grid's data source, so earlier results are
        ' dropped.
        Dim dt As DataTable
        '---JISデータを取得する
        dt = Entity.T021PostalCodeList.GetJyuSyou(Me.txtKokyaku_adr1.Text, _
                                                  Me.txtKokyaku_adr2.Text, _
                                                  Me.txtKokyaku_adr1.Text + Me.txtKokyaku_adr2.Text + Me.txtKokyaku_adr3.Text, _
                                                  PATTEN4)

        '---GridにJISデータを表示する
        Me.frgGrid.DataSource = dt

    End Sub

#End Region

#Region "フォーカスが外れた時の処理"
    '------------------------------------------------------------------------------------------------------------
    '　機能　フォーカスが外れた時の処理
    '　引数　：Textbox
    '　戻り値：チェック判定
    '------------------------------------------------------------------------------------------------------------
    Protected Overrides Function CheckItem(ByVal argControl As Controls.IControlEx) As Boolean
        ' The base class calls this with the control's Id. Only "txtKokyaku_adr3" triggers a new
        ' search; any other Id does nothing.
        Dim strId As String
        strId = argControl.Id
        'フォーカスが外れたコントロールを確認
        Select Case strId
            Case "txtKokyaku_adr3"
                '住所検索
                Call Search()
        End Select

        ' Always returns True, so this check never rejects a value.
        Return True
    End Function
#End Region

#Region "Functionボタン　選択"
    '------------------------------------------------------------------------------------------------------------
    '　機能　選択ボタン押下処理
    '　引数　：object、 EventArgs
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        '---選択されたデータをセット
        SetData()

    End Sub
#End Region

#Region "複合行を行構造体にコピーする"

    '------------------------------------------------------------------------------------------------------------
    '　機能　データ行の値を郵便番号行構造体にコピーする。
    '　引数　：DataRow
    '　戻り値：郵便番号データ
    '------------------------------------------------------------------------------------------------------------
    Public Shared Function GetPostRow(ByVal dr As System.Data.DataRow) As jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T021PostalCodeList.PostalRow

        ' Each named column is passed through Utility.Core.ReplaceNullValueAsString with "" as the
        ' fallback. DataRow.Item throws if a column name is not in the table, so the search table
        ' must contain every one of these columns. The Kokyaku_adr fields are not set here;
        ' callers fill them.
        Dim rtnRow As PostalRow

        rtnRow.PslNum = Utility.Core.ReplaceNullValueAsString(dr.Item("PslNum"), "")
        rtnRow.LrgLotCliNme = Utility.Core.ReplaceNullValueAsString(dr.Item("LrgLotCliNme"), "")
        rtnRow.LrgLotCliSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr.Item("LrgLotCliSglBytKanNme"), "")
        rtnRow.AllPfcNme = Utility.Core.ReplaceNullValueAsString(dr.Item("AllPfcNme"), "")
        rtnRow.D20CtyDivWadTwnVlgNme = Utility.Core.ReplaceNullValueAsString(dr.Item("D20CtyDivWadTwnVlgNme"), "")
        rtnRow.LclAdrNme = Utility.Core.ReplaceNullValueAsString(dr.Item("LclAdrNme"), "")
        rtnRow.D62AzaChoumeNme = Utility.Core.ReplaceNullValueAsString(dr.Item("D62AzaChoumeNme"), "")
        rtnRow.AllPfcSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr.Item("AllPfcSglBytKanNme"), "")
        rtnRow.D40CtyDivWadTwnVlgSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr.Item("D40CtyDivWadTwnVlgSglBytKanNme"), "")
        rtnRow.LclAdrSglBytKanNme = Utility.Core.ReplaceNullValueAsString(dr.Item("LclAdrSglBytKanNme"), "")
        rtnRow.InChrgOBsPslNum = Utility.Core.ReplaceNullValueAsString(dr.Item("InChrgOBsPslNum"), "")
        rtnRow.InChrgOBsNme = Utility.Core.ReplaceNullValueAsString(dr.Item("InChrgOBsNme"), "")
        rtnRow.BEsPrvMilBoxDiv = Utility.Core.ReplaceNullValueAsString(dr.Item("BEsPrvMilBoxDiv"), "")
        rtnRow.LrgLotPslNumMltStgDiv = Utility.Core.ReplaceNullValueAsString(dr.Item("LrgLotPslNumMltStgDiv"), "")
        rtnRow.OneLclAdrMltPslNumFlg = Utility.Core.ReplaceNullValueAsString(dr.Item("OneLclAdrMltPslNumFlg"), "")
        rtnRow.SmlAzaEacBanchiPriNumFlg = Utility.Core.ReplaceNullValueAsString(dr.Item("SmlAzaEacBanchiPriNumFlg"), "")

        rtnRow.ChoumeXstFlg = Utility.Core.ReplaceNullValueAsString(dr.Item("ChoumeXstFlg"), "")
        rtnRow.OnePslNumMltLclAdrFlg = Utility.Core.ReplaceNullValueAsString(dr.Item("OnePslNumMltLclAdrFlg"), "")
        rtnRow.PslNumDiyUdtDiv = Utility.Core.ReplaceNullValueAsString(dr.Item("PslNumDiyUdtDiv"), "")
        rtnRow.PslNumDiyChgReasonCod = Utility.Core.ReplaceNullValueAsString(dr.Item("PslNumDiyChgReasonCod"), "")
        rtnRow.LrgLotPslNumUdtDiv = Utility.Core.ReplaceNullValueAsString(dr.Item("LrgLotPslNumUdtDiv"), "")
        Return rtnRow

    End Function

#End Region

#Region "Functionボタン　閉じる"

    '------------------------------------------------------------------------------------------------------------
    '　機能　閉じるボタン押下処理
    '　引数　：object , System.EventArgs
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without setting DialogResult, so a modal caller gets Cancel and should not use
        ' JISData.
        Me.Close()
    End Sub

#End Region

#Region "郵便番号検索グリッドダブルクリック"

    '------------------------------------------------------------------------------------------------------------
    '　機能　郵便番号検索グリッドダブルクリック
    '　引数　：object , System.EventArgs
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Private Sub frgGrid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles frgGrid.DoubleClick

        '---選択されたデータをセット
        SetData()

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能　選択されたデータをセット
    '　引数　：なし
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetData()

        Dim drp As DataRowView
        Dim dr As DataRow

        ' Row 0 is not treated as a data row, so a RowSel below 1 means no data row is selected.
        ' The error message is shown, DialogResult is not set, the form stays open and m_JISData
        ' is left unchanged.
        If Me.frgGrid.RowSel < 1 Then
            MessageBox.Show(Utility.MessageManger.GetMessage("E0742019009", New String() {"住所データ"}), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            '選択行の取得
            drp = CType(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView)
            ' The grid row's DataSource is cast to DataRowView; this relies on the grid being
            ' bound to the DataTable that Search assigned.
            dr = drp.Row

            '行構造体に取得値設定
            m_JISData = New PostalRow
            ' The result of GetPostRow replaces m_JISData. The address fields then take the boxes'
            ' current text, which may differ from the text used for the last search.
            m_JISData = GetPostRow(dr)
            m_JISData.Kokyaku_adr1 = txtKokyaku_adr1.Text
            m_JISData.Kokyaku_adr2 = txtKokyaku_adr2.Text
            m_JISData.Kokyaku_adr3 = txtKokyaku_adr3.Text

            'フォームを閉じる
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '　機能　行ダブルクリック処理
    '　引数　：object, e
    '　戻り値：なし
    '------------------------------------------------------------------------------------------------------------
    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick

        Dim drp As DataRowView
        Dim dr As DataRow

        ' A double-click on the header or below the last row must not pick a row, even while
        ' RowSel still points at an earlier data row.
        If Me.frgGrid.HitTest(e.X, e.Y).Row < 1 Then
            Return
        End If

        ' This check also returns when no data row is selected, but unlike SetData it shows no
        ' message.
        If Me.frgGrid.RowSel <= 0 Then
            Return
        End If

        ' 選択行の取得
        drp = CType(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView)
        ' The same cast and copy as in SetData. It reads the row at RowSel, not the row under the
        ' pointer.
        dr = drp.Row

        '行構造体に取得値設定
        m_JISData = New PostalRow
        m_JISData = GetPostRow(dr)
        ' As in SetData, which the DoubleClick handler has run just before for the same row.
        m_JISData.Kokyaku_adr1 = txtKokyaku_adr1.Text
        m_JISData.Kokyaku_adr2 = txtKokyaku_adr2.Text
        m_JISData.Kokyaku_adr3 = txtKokyaku_adr3.Text
        ' Setting DialogResult on a form shown with ShowDialog closes it, and the caller then
        ' reads JISData.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub
#End Region

End Class

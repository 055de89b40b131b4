' Modal picker dialog that lists article rows filtered by code, name and classification, and hands
' the chosen row back to the caller. showSubDialog runs a first search and then blocks in
' ShowDialog. The Select button or a double-click on a data row copies four columns into the
' ProductRow field and sets DialogResult to OK, which closes the dialog. showSubDialog then passes
' that field out through its ByRef argument.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Public Class SubAtcMstForm

#Region "変数宣言/初期化処理 など"
    Protected Overrides Sub Initialize()
        Call MyBase.Initialize()
        ' These are added to the base class's m_Controls collection; CheckItem below matches
        ' cmbbunrui_kbn by its Id.
        Call m_Controls.Add(txtkiji_cd)
        Call m_Controls.Add(txtkiji_nm)
        Call m_Controls.Add(cmbbunrui_kbn)
        Call m_Controls.Add(frgGrid)
    End Sub

    ''' <summary>フォームの項目を初期化</summary>
    Protected Overrides Sub InitializeForm()
        Call MyBase.InitializeForm()
        cmbbunrui_kbn.SetItems(True)
    End Sub

    ''' <summary>
    ''' Written by the select handlers and read by showSubDialog after the dialog closes.
    ''' </summary>
    Dim ProductRow As Entity.T070AtcMst.ProductRow = Nothing

    Public Function showSubDialog(ByRef argProductRow As Entity.T070AtcMst.ProductRow) As System.Windows.Forms.DialogResult

        ' Only this first search passes mode_start as True; every later search uses the default of
        ' False.
        Call SearchData(True)
        Call ShowDialog()

        ' This copy also runs after Cancel, so the caller should check the returned DialogResult.
        argProductRow = ProductRow

        Return Me.DialogResult
    End Function
#End Region

#Region "イベント処理"
    ''' <summary>検索ボタンクリック時の処理</summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Call SearchData()
    End Sub

    ''' <summary>選択ボタンクリック時の処理</summary>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        '記事一覧の選択行の確認
        If frgGrid.RowSel < 1 Then
            ' Row 0 is treated as the header, so a RowSel below 1 means no data row is selected.
            MessageBox.Show(MessageManger.GetMessage("E0742019009", "記事"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Each grid row is bound to a DataRowView, so this gets the underlying DataRow; null
        ' columns become empty strings.
        Dim dr As DataRow = DirectCast(frgGrid.Rows(frgGrid.RowSel).DataSource, DataRowView).Row
        ProductRow.kiji_cd = Core.ReplaceNullValueAsString(dr.Item("kiji_cd"), "")
        ProductRow.kiji_nm = Core.ReplaceNullValueAsString(dr.Item("kiji_nm"), "")
        ProductRow.bunrui_kbn = Core.ReplaceNullValueAsString(dr.Item("bunrui_kbn"), "")
        ProductRow.code_nm = Core.ReplaceNullValueAsString(dr.Item("code_nm"), "")

        ' Setting DialogResult closes the modal dialog, and ShowDialog in showSubDialog returns.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>閉じるボタンクリック時の処理</summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region

#Region "メソッド"
    Private Sub SearchData(Optional ByVal mode_start As Boolean = False)
        ' The combo is reloaded when nothing is selected, because SelectedValue.ToString is called
        ' below.
        If Me.cmbbunrui_kbn.SelectedValue Is Nothing Then Me.cmbbunrui_kbn.SetItems(True)

        Dim cdKbn As String = String.Empty
        ' A checked prefix option sends "1"; any other choice sends "2".
        If Me.rdokiji_cdFirst.Checked = True Then
            cdKbn = "1"     '1:前方一致
        Else
            cdKbn = "2"     '2:あいまい検索
        End If

        Dim nmKbn As String = String.Empty
        If Me.rdokiji_nmFirst.Checked = True Then
            nmKbn = "1"     '1:前方一致
        Else
            nmKbn = "2"     '2:あいまい検索
        End If

        Dim dt As DataTable = Entity.T070AtcMst.GetKijiList(txtkiji_cd.Text, txtkiji_nm.Text, cmbbunrui_kbn.SelectedValue.ToString, cdKbn, nmKbn, mode_start)
        frgGrid.DataSource = dt
    End Sub

    ''' <summary>値の変更後チェック処理</summary>
    Protected Overrides Function CheckItem(ByVal argControl As Controls.IControlEx) As Boolean

        ' Only a change to the classification combo triggers a new search; the result is always
        ' True.
        Select Case argControl.Id
            Case cmbbunrui_kbn.Id
                Call SearchData()
        End Select
        Return True
    End Function

    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick
        ' A double-click on the header row, or below the last row, is ignored.
        If frgGrid.HitTest(e.X, e.Y).Row < 1 Then Exit Sub
        ' RowSel is checked as well, because the hit row and the selected row can differ.
        If frgGrid.RowSel <= 0 Then Exit Sub

        Dim dr As DataRow = DirectCast(frgGrid.Rows(frgGrid.RowSel).DataSource, DataRowView).Row
        ProductRow.kiji_cd = Core.ReplaceNullValueAsString(dr.Item("kiji_cd"), "")
        ProductRow.kiji_nm = Core.ReplaceNullValueAsString(dr.Item("kiji_nm"), "")
        ProductRow.bunrui_kbn = Core.ReplaceNullValueAsString(dr.Item("bunrui_kbn"), "")
        ProductRow.code_nm = Core.ReplaceNullValueAsString(dr.Item("code_nm"), "")

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

End Class

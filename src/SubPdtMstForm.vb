' A modal product-lookup dialog. A caller invokes showSubDialog, which searches through the
' T070PdtMst service, binds the result to the grid and blocks in ShowDialog. Picking a row with
' the select button or a double-click converts it with GetPostRow, stores it in ProductRow and
' sets DialogResult to OK, which closes the form. After the form closes, ProductRow is handed back
' ByRef together with the result. Searches rerun on the search button and when the kana-name field
' is validated.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports C1.Win.C1FlexGrid


Public Class SubPdtMstForm
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'プロパティ宣言
    Dim ProductRow As T070PdtMst.ProductRow

    'サービス宣言
    Private service As New T070PdtMst

#Region " オーバーライドされたメソッド"

    ''' <summary>
    '''Form Initialize
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        m_Controls.Add(txtshohin_cd)
        m_Controls.Add(txtshohin_nm)
        m_Controls.Add(txtshohin_kananm)
        m_Controls.Add(frgGrid)

    End Sub
#End Region

#Region " Publicメソッド"
    ''' <summary>
    ''' Runs the first search with mode_start True, using whatever the search fields already hold.
    ''' </summary>
    Public Function showSubDialog(ByRef argProductRow As T070PdtMst.ProductRow) As DialogResult

        '検索実行
        SearchData(True)
        Me.ShowDialog()
        ' ShowDialog returns only once DialogResult is set or the form closes. On cancel this
        ' passes back ProductRow unchanged, which is Nothing if no row was ever picked.
        argProductRow = Me.ProductRow
        Return DialogResult

    End Function

    ''' <summary>
    ''' Presets the product name, then searches with mode_start False before showing the dialog.
    ''' </summary>
    Public Function showSubDialog(ByRef argProductRow As T070PdtMst.ProductRow, ByVal argShohin_nm As String) As DialogResult
        '商品名セット
        txtshohin_nm.Text = argShohin_nm

        '検索実行
        SearchData(False)

        Me.ShowDialog()
        argProductRow = Me.ProductRow
        Return DialogResult

    End Function
#End Region


#Region " イベント"

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SearchData()

    End Sub

    ''' <summary>
    '''検索処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchData(Optional ByVal mode_start As Boolean = False)

        '商品検索結果
        Dim dtResult As DataTable

        '商品コードあいまい条件
        Dim shohin_cd_cnd As String = String.Empty
        ' Each match condition is "1" when its "First" radio button is checked and "2" otherwise;
        ' the service receives all three codes.
        If Me.rdoshohin_cdFirst.Checked Then
            shohin_cd_cnd = "1"
        Else
            shohin_cd_cnd = "2"
        End If

        '商品名あいまい条件
        Dim shohin_nm_cnd As String = String.Empty
        If Me.rdotxtshohin_nmFirst.Checked Then
            shohin_nm_cnd = "1"
        Else
            shohin_nm_cnd = "2"
        End If

        '商品カナ名あいまい条件
        Dim shohin_kanm_cnd As String = String.Empty
        If Me.rdotxtshohin_kananmFirst.Checked Then
            shohin_kanm_cnd = "1"
        Else
            shohin_kanm_cnd = "2"
        End If


        '商品検索
        dtResult = service.GetShohinList(Me.txtshohin_cd.Text, Me.txtshohin_nm.Text, shohin_cd_cnd, shohin_nm_cnd, Me.txtshohin_kananm.Text, shohin_kanm_cnd, mode_start)

        '結果を商品一覧に表示
        Me.frgGrid.DataSource = dtResult

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        '未選択の場合、エラー
        If frgGrid.RowSel < 1 Then
            ' RowSel below 1 means there is no selection (-1) or only header row 0 is selected.
            MessageBox.Show(MessageManger.GetMessage("E0742019009", "商品"), "エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '商品選択
        Dim SelectRow As DataRow = DirectCast(DirectCast(frgGrid.Rows(frgGrid.RowSel).DataSource, System.Data.DataRowView).Row, System.Data.DataRow)

        ' The grid rows are bound to DataRowViews of the result table, so the underlying DataRow
        ' is unwrapped first. Setting DialogResult closes the modal form.
        Me.ProductRow = T070PdtMst.GetPostRow(SelectRow)
        DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' ValidationHander
    ''' </summary>
    ''' <param name=" argControl">The control.</param>
    Protected Overrides Function CheckItem(ByVal argControl As Controls.IControlEx) As Boolean

        Select Case argControl.Id

            ' Only the kana-name field triggers a search. Every control returns True, so this
            ' check never blocks validation.
            Case txtshohin_kananm.Id
                SearchData()
        End Select

        Return True
    End Function

    Private Sub frgGrid_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick
        'タイトル行はチェックしない
        If Me.frgGrid.HitTest(e.X, e.Y).Row < 1 Then
            ' A hit-test row below 1 is the header (0) or empty space (-1), so those double-clicks
            ' are ignored.
            Exit Sub
        End If

        ' The selected row is used, not the hit row; the click has normally selected it already.
        If (Me.frgGrid.RowSel > 0) Then
            Dim SelectRow As DataRow = DirectCast(DirectCast(frgGrid.Rows(frgGrid.RowSel).DataSource, System.Data.DataRowView).Row, System.Data.DataRow)

            Me.ProductRow = T070PdtMst.GetPostRow(SelectRow)
            DialogResult = System.Windows.Forms.DialogResult.OK

        End If
    End Sub

#End Region

End Class

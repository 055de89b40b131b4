Imports System.Windows.Forms
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Public Class SubPrinterForm

    '選択されたプリンター情報
    Private ProductRow As T070MstPrintrStg.ProductRow = Nothing

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()
        Me.m_Controls.Add(Me.frgGrid)
    End Sub

    ''' <summary>
    ''' 画面表示時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        Me.frgGrid.DataSource = T070MstPrintrStg.GetPrinterList()
    End Sub

    ''' <summary>
    ''' ダイアログ表示
    ''' </summary>
    ''' <param name="argProductRow">選択されたプリンター情報</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function showSubDialog(ByRef argProductRow As T070MstPrintrStg.ProductRow) As System.Windows.Forms.DialogResult
        Me.ShowDialog()
        ' Read only after the dialog closes; callers should check the returned DialogResult before
        ' using this value.
        argProductRow = Me.ProductRow
        Return Me.DialogResult
    End Function

    ''' <summary>
    ''' 選択ボタンをクリック
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント内容</param>
    ''' <remarks></remarks>
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Row 0 is the header, so RowSel below 1 means no printer is chosen; the dialog stays open
        ' because DialogResult is left unset.
        If Me.frgGrid.RowSel < 1 Then
            MessageBox.Show(Utility.MessageManger.GetMessage("E0742019009", "プリンタ"), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' The cast needs the grid bound to a DataTable or DataView so each row's DataSource is
            ' a DataRowView; any other source throws here.
            Dim row As DataRow = CType(CType(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView).Row, DataRow)
            ProductRow.printer_nm = Utility.Core.ReplaceNullValueAsString(row.Item("printer_nm"), "")
            ProductRow.tray_cd = Utility.Core.ReplaceNullValueAsString(row.Item("tray_cd"), "")
            ProductRow.tray_nm = Utility.Core.ReplaceNullValueAsString(row.Item("tray_nm"), "")
            ' Setting DialogResult on a modal form closes it and returns control to showSubDialog.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' キャンセルボタンをクリック
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント内容</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' DoubleClick event of the frgGrid control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="MouseEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick
        ' Row 0 is the header row and -1 lies below the last row, so a double-click there must not
        ' count as a choice.
        If Me.frgGrid.HitTest(e.X, e.Y).Row < 1 Then
            Return
        End If

        ' Guards the case where the click hit a data row but no data row is selected.
        If Me.frgGrid.RowSel <= 0 Then
            Return
        End If

        Dim row As DataRow = CType(CType(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView).Row, DataRow)
        ProductRow.printer_nm = Utility.Core.ReplaceNullValueAsString(row.Item("printer_nm"), "")
        ProductRow.tray_cd = Utility.Core.ReplaceNullValueAsString(row.Item("tray_cd"), "")
        ProductRow.tray_nm = Utility.Core.ReplaceNullValueAsString(row.Item("tray_nm"), "")
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class

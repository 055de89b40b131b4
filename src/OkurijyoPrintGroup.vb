' Fills the invoice dropdown and enables the print button only while a non-blank entry is
' selected.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

Partial Public Class OkurijyoPrintGroup

    ''' <summary>送り状一覧を設定します</summary>
    Public Sub SetOkurijyoList(ByVal data As DataTable, ByVal valueName As String, ByVal dispName As String)
        Dim items As New DropDownItems()
        ' A blank first entry allows selecting nothing, which keeps the button disabled; the fixed
        ' "0000000" entry follows, ahead of the table rows.
        items.Add(String.Empty, String.Empty)
        items.Add("0000000", "【各種帳票印刷】")
        Dim row As DataRow
        Dim dispText As String
        Dim valueText As String
        For Each row In data.Rows
            valueText = row(valueName).ToString()
            ' The display text is trimmed, but the value is kept as stored.
            dispText = row(dispName).ToString().Trim()
            items.Add(valueText, dispText)
        Next
        cmbOkurijyo.SetItems(items)
    End Sub

    Private Sub OkurijyoPrintGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The button starts disabled until a selection is made.
        cmdOkurijyo.Enabled = False
    End Sub

    Private Sub cmbOkurijyo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOkurijyo.SelectedIndexChanged
        Dim selected As Object = cmbOkurijyo.SelectedValue
        ' Nothing, blank or whitespace-only selections disable the button; any other value enables
        ' it.
        cmdOkurijyo.Enabled = If(selected Is Nothing OrElse String.IsNullOrEmpty(selected.ToString().Trim()), False, True)
    End Sub

    ''' <summary>印刷ボタンの表示文字を設定します</summary>
    Public Sub SetBtnPrintText(ByVal context As String)
        cmdOkurijyo.Text = context
    End Sub

End Class

Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms

''' <summary>
''' A main screen as the host derives it from BaseForm: its buttons, menus and print panel come
''' from the T070FormSetting rows of form EXMAIN01 (ExampleData.sql), and each row names one of
''' the public methods below. Each method opens a dialog as a caller does and shows what it
''' returned.
''' </summary>
Public Class ExampleMainForm
    Inherits BaseForm

    Public Sub New()
        FormID = "EXMAIN01"
        ProgramName = "サンプル メイン画面"
        Text = "LabelPrintClient サンプル"
    End Sub

    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        ' The list of the print panel, as the host fills it.
        Dim dt As New DataTable
        dt.Columns.Add("print_no")
        dt.Columns.Add("print_nm")
        dt.Rows.Add("0100001", "ゆうパック")
        dt.Rows.Add("0200001", "ゆうパケット")
        UpdateOkurijyoGroupList(dt, "print_no", "print_nm")
    End Sub

    Private Sub ShowResult(ByVal title As String, ByVal result As DialogResult, ByVal ParamArray lines As String())
        MessageBox.Show("DialogResult: " & result.ToString() & vbCrLf & String.Join(vbCrLf, lines), title)
    End Sub

    ''' <summary>記事検索</summary>
    Public Sub ShowAtcMst()
        Dim row As New T070AtcMst.ProductRow
        Dim result As DialogResult = New SubAtcMstForm().showSubDialog(row)
        ShowResult("記事検索", result, "kiji_cd: " & row.kiji_cd, "kiji_nm: " & row.kiji_nm, "code_nm: " & row.code_nm)
    End Sub

    ''' <summary>顧客検索</summary>
    Public Sub ShowCliMst()
        Dim row As New T070CliMst.ProductRow
        Dim result As DialogResult = New SubCliMstForm("0").showSubDialog(row)
        ShowResult("顧客検索", result, "kokyaku1_nm: " & row.kokyaku1_nm, "kokyaku_zip: " & row.kokyaku_zip, "kokyaku_adr1: " & row.kokyaku_adr1, "kokyaku_tel: " & row.kokyaku_tel)
    End Sub

    ''' <summary>日付選択</summary>
    Public Sub ShowDate()
        Dim dlg As New SubDateForm
        dlg.SelectDate = Today
        Dim result As DialogResult = dlg.ShowDialog()
        ShowResult("日付選択", result, "SelectDate: " & dlg.SelectDate.ToString("yyyy/MM/dd"))
    End Sub

    ''' <summary>表示列設定: the layout is saved for a grid of this screen and applied to it.</summary>
    Public Sub ShowDispColumn()
        Dim data As New DataTable
        data.Columns.Add("お届け先")
        data.Columns.Add("郵便番号")
        data.Columns.Add("住所")
        data.Columns.Add("電話番号")
        Dim grid As New FlexGridEx With {.Name = "grdSample"}
        grid.DataSource = data
        grid.SortByTable(FormID, grid.Name)
        Dim result As DialogResult = New SubDispColumnChange(FormID, grid).ShowDialog()
        grid.SortByTable(FormID, grid.Name)
        Dim shown As New List(Of String)
        For Each col As C1.Win.C1FlexGrid.Column In grid.Cols
            If col.Name <> String.Empty AndAlso col.Visible Then shown.Add(col.Caption)
        Next
        ShowResult("表示列設定", result, "表示列: " & String.Join(", ", shown))
    End Sub

    ''' <summary>郵便番号検索</summary>
    Public Sub ShowJyusyo()
        Dim dlg As New SubJyusyoForm(SubJyusyoForm.SEARCH_TYPE.YUBIAN, "100")
        Dim result As DialogResult = dlg.ShowDialog()
        ShowResult("郵便番号検索", result, "PslNum: " & dlg.JISData.PslNum, "住所: " & dlg.JISData.AllPfcNme & dlg.JISData.D20CtyDivWadTwnVlgNme & dlg.JISData.LclAdrNme)
    End Sub

    ''' <summary>住所から郵便番号</summary>
    Public Sub ShowJyusyo2()
        Dim dlg As New SubJyusyoForm2("東京都", "千代田区", "千代田１－１")
        Dim result As DialogResult = dlg.ShowDialog()
        ShowResult("住所から郵便番号", result, "PslNum: " & dlg.JISData.PslNum, "住所: " & dlg.JISData.AllPfcNme & dlg.JISData.D20CtyDivWadTwnVlgNme & dlg.JISData.LclAdrNme)
    End Sub

    ''' <summary>着信通知: the popup runs on its own thread and is itself the result.</summary>
    Public Sub ShowKanshi()
        SubKanshiMsgForm.OpenForm(Now, 3)
    End Sub

    ''' <summary>お届け先グループ</summary>
    Public Sub ShowNameSel()
        Dim dlg As New SubNameSelForm(SubNameSelForm.DIALOG_TYPE.TODOKE_GROUP)
        Dim result As DialogResult = dlg.ShowDialog()
        ShowResult("お届け先グループ", result, "code: " & dlg.RecodeData.code, "name: " & dlg.RecodeData.name)
    End Sub

    ''' <summary>商品検索</summary>
    Public Sub ShowPdtMst()
        Dim row As New T070PdtMst.ProductRow
        Dim result As DialogResult = New SubPdtMstForm().showSubDialog(row)
        ShowResult("商品検索", result, "shohin_cd: " & row.shohin_cd, "shohin_nm: " & row.shohin_nm)
    End Sub

    ''' <summary>プリンタ選択</summary>
    Public Sub ShowPrinter()
        Dim row As New T070MstPrintrStg.ProductRow
        Dim result As DialogResult = New SubPrinterForm().showSubDialog(row)
        ShowResult("プリンタ選択", result, "printer_nm: " & row.printer_nm, "tray_nm: " & row.tray_nm)
    End Sub

    ''' <summary>お届け先履歴</summary>
    Public Sub ShowTodokesaki()
        Dim dlg As New SubTodokesakiForm
        Dim result As DialogResult = dlg.ShowDialog()
        ShowResult("お届け先履歴", result, "todoke_kokyaku1_nm: " & dlg.RirekiData.todoke_kokyaku1_nm, "todoke_kokyaku_adr1: " & dlg.RirekiData.todoke_kokyaku_adr1, "todoke_kokyaku_tel: " & dlg.RirekiData.todoke_kokyaku_tel)
    End Sub

    ''' <summary>郵便局検索</summary>
    Public Sub ShowYubingyo()
        Dim dlg As New SubYubingyoForm("千代田")
        Dim result As DialogResult = dlg.ShowDialog()
        ShowResult("郵便局検索", result, "OBsNme: " & dlg.JISData.OBsNme, "OBsPslNum: " & dlg.JISData.OBsPslNum, "OBsAdr: " & dlg.JISData.OBsAdr)
    End Sub

    ''' <summary>The print panel's button: the entry chosen in its list.</summary>
    Public Sub PrintSelected()
        MessageBox.Show("選択: " & CStr(OkurijyoPrint.cmbOkurijyo.SelectedValue) & " " & OkurijyoPrint.cmbOkurijyo.Text, "印刷")
    End Sub

    Public Sub CloseApp()
        Close()
    End Sub

End Class

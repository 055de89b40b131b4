' A dialog for searching delivery-address history by customer name and phone number, listing the
' matches in a grid and returning the chosen row as a HeadRow. A search runs from the search
' button or from CheckItem when the phone box raises its event. SearchData reads a row limit from
' the system control row and binds the result of GetRirekiData to frgGrid. The select button or a
' double-click on a data row copies that row through GetRirekiRow into m_RirekiData and sets
' DialogResult to OK, so the caller reads RirekiData after the dialog closes.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070DpcPlnTrxHer

''' <summary>
''' お届け先履歴検索
''' </summary>
''' <remarks></remarks>
Public Class SubTodokesakiForm

    Inherits Forms.BaseSubForm

    ''' <summary>
    ''' Holds the chosen history row; within this form it is assigned only on a successful
    ''' selection, so after Cancel it keeps whatever value it had before.
    ''' </summary>
    Private m_RirekiData As HeadRow

    '履歴処理
    Public Property RirekiData() As HeadRow
        Get
            Return m_RirekiData
        End Get
        Set(ByVal value As HeadRow)
            m_RirekiData = value
        End Set
    End Property

#Region "コンストラクタ"

    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

    End Sub


#End Region

#Region "フォーム初期化処理"

    ''' <summary>
    ''' The base initialization runs first, then the name box, the phone box and the grid are added
    ''' to the inherited m_Controls list.
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        m_Controls.Add(txtKokyaku_nm)
        m_Controls.Add(txtkokyaku_tel)
        m_Controls.Add(frgGrid)


    End Sub

    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()

    End Sub
#End Region

#Region "検索処理"

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        SearchData()
    End Sub

    Private Sub SearchData()

        Dim dt As DataTable
        Dim max As Integer

        ' Each search mode becomes "1" when its First radio button is checked and "2" otherwise;
        ' both codes go to GetRirekiData with the matching text box value.
        Dim kokyakunm_kensaku As String = String.Empty
        If Me.rdokokyaku_nmFirst.Checked = True Then
            kokyakunm_kensaku = "1"
        Else
            kokyakunm_kensaku = "2"
        End If

        Dim tel_kensaku As String = String.Empty
        If Me.rdokokyaku_telFirdst.Checked = True Then
            tel_kensaku = "1"
        Else
            tel_kensaku = "2"
        End If

        ' The row limit comes from field17 of the system control row, so a field17 of 100 passes
        ' max = 100. If that row is not found, no search runs and the grid keeps its previous
        ' rows.
        Dim dr As DataRow = Entity.T070SysControl.FindByPrimaryKey()
        max = 0
        If dr IsNot Nothing Then
            max = DBHelper.GetInt(dr.Item("field17"))
            dt = GetRirekiData(txtKokyaku_nm.Text, kokyakunm_kensaku, txtkokyaku_tel.Text, tel_kensaku, max)

            frgGrid.DataSource = dt
        End If
    End Sub

#End Region

#Region "選択ボタン処理"

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Row 0 is the header, so RowSel below 1 means no data row is selected. Message
        ' E0742019009 is shown with the word お届け先 and the dialog stays open.
        If frgGrid.RowSel < 1 Then
            Dim messageCd As String = "E0742019009"
            Dim targetWords(0) As String
            targetWords(0) = "お届け先"
            MessageBox.Show(MessageManger.GetMessage(messageCd, targetWords), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Each grid row is bound to a DataRowView, and its Row gives the DataRow whose columns
        ' GetRirekiRow reads.
        Dim dr As DataRow = DirectCast(frgGrid.Rows(frgGrid.RowSel).DataSource, DataRowView).Row

        ' The new HeadRow is replaced at once by the one GetRirekiRow builds.
        m_RirekiData = New HeadRow
        m_RirekiData = GetRirekiRow(dr) '行データクラスに格納

        ' Setting DialogResult closes the modal dialog and returns OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Function GetRirekiRow(ByVal dr As DataRow) As HeadRow
        Dim rirekidata As New HeadRow
        With rirekidata
            .todoke_customerbar_cd = Core.ReplaceNullValueAsString(dr.Item("todoke_customerbar_cd"), "")
            .todoke_kokyaku_key_cd = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku_key_cd"), "")
            .todoke_kokyaku_zip = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku_zip"), "")
            .todoke_kokyaku_adr1 = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku_adr1"), "")
            .todoke_kokyaku_adr2 = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku_adr2"), "")
            .todoke_kokyaku_adr3 = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku_adr3"), "")
            .todoke_kokyaku1_nm = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku1_nm"), "")
            .todoke_kokyaku2_nm = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku2_nm"), "")
            .todoke_kokyakukana1_kn = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyakukana1_kn"), "")
            .todoke_kokyakukana2_kn = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyakukana2_kn"), "")
            .todoke_keisho_kbn = Core.ReplaceNullValueAsString(dr.Item("todoke_keisho_kbn"), "")
            .todoke_kokyaku_tel = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku_tel"), "")
            .todoke_mail1_adr = Core.ReplaceNullValueAsString(dr.Item("todoke_mail1_adr"), "")
            .todoke_mail1_sbt = Core.ReplaceNullValueAsString(dr.Item("todoke_mail1_sbt"), "")
            .todoke_mail2_adr = Core.ReplaceNullValueAsString(dr.Item("todoke_mail2_adr"), "")
            .todoke_mail2_sbt = Core.ReplaceNullValueAsString(dr.Item("todoke_mail2_sbt"), "")
            .todoke_kyokudome_kbn = Core.ReplaceNullValueAsString(dr.Item("todoke_kyokudome_kbn"), "")
            .todoke_kyokudome_zip = Core.ReplaceNullValueAsString(dr.Item("todoke_kyokudome_zip"), "")
            .todoke_haitatsumail_kbn = Core.ReplaceNullValueAsString(dr.Item("todoke_haitatsumail_kbn"), "")
            .todoke_saihaitatsumail_kbn = Core.ReplaceNullValueAsString(dr.Item("todoke_saihaitatsumail_kbn"), "")
            .todoke_kyokudomemail_kbn = Core.ReplaceNullValueAsString(dr.Item("todoke_kyokudomemail_kbn"), "")
            .todoke_kokyaku_jis = Core.ReplaceNullValueAsString(dr.Item("todoke_kokyaku_jis"), "")
        End With

        Return rirekidata
    End Function

#End Region

#Region "閉じる処理"

    ''' <summary>
    ''' Returns Cancel without touching m_RirekiData.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

#End Region

#Region "イベントコントロール"

    ''' <summary>
    ''' コントロールのイベント
    ''' </summary>
    ''' <param name="argControl"></param>
    ''' <remarks></remarks>
    Protected Overrides Function CheckItem(ByVal argControl As Controls.IControlEx) As Boolean
        ' Only the phone box starts a search here; every control gets True back.
        Dim sender As String = argControl.Id

        Select Case sender
            Case txtkokyaku_tel.Id
                SearchData()
        End Select

        Return True
    End Function

#End Region

    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick
        '見出しダブルクリックはデータ選択行なし）
        If frgGrid.HitTest(e.X, e.Y).Row < 1 Then
            Exit Sub
        End If

        ' Unlike the select button, a double-click with no selected row exits without a message.
        If frgGrid.RowSel <= 0 Then
            Exit Sub
        End If

        Dim dr As DataRow = DirectCast(frgGrid.Rows(frgGrid.RowSel).DataSource, DataRowView).Row

        m_RirekiData = New HeadRow
        m_RirekiData = GetRirekiRow(dr) '行データクラスに格納

        Me.DialogResult = DialogResult.OK

    End Sub
End Class

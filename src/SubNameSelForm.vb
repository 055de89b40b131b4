''' <summary>
''' Shows a selection dialog whose grid lists either set product codes or delivery destination
''' groups. The DIALOG_TYPE given to the constructor picks the list, and InitializeForm applies it
''' when the base class calls it. Choosing a row with the select button or a double-click copies its
''' code and name columns into RecodeData and closes the dialog with OK. Cancel closes it with
''' Cancel and leaves RecodeData unchanged, so callers should read RecodeData only after an OK
''' result.
''' </summary>
Public Class SubNameSelForm


    '<summary>選択データ行インスタンス</summary>
    Dim row As RecodeRow = Nothing

    Public Enum DIALOG_TYPE
        TODOKE_GROUP
        SET_SHOHIN
    End Enum
    Private m_Type As DIALOG_TYPE

    Public Structure RecodeRow
        Public code As String
        Public name As String
    End Structure

    Public Property RecodeData() As RecodeRow
        Get
            Return row
        End Get
        Set(ByVal value As RecodeRow)
            row = value
        End Set
    End Property

    Public Sub New(ByVal argType As DIALOG_TYPE)

        Call InitializeComponent()

        m_Type = argType
    End Sub

    Protected Overrides Sub Initialize()
        Call MyBase.Initialize()

        ' Registers the grid in the base class's control list.
        m_Controls.Add(Me.frgGrid)
    End Sub

    Protected Overrides Sub InitializeForm()
        Call MyBase.InitializeForm()

        Select Case m_Type
            ' Both branches set the title and the grid's data source. The title is also used as
            ' the argument of the no-selection error message.
            Case DIALOG_TYPE.SET_SHOHIN
                Me.Text = "セット商品コード"
                Me.frgGrid.DataSource = Entity.T070GrpPdtMst.GetSetShohinList()
            Case DIALOG_TYPE.TODOKE_GROUP
                Me.Text = "お届け先グループ検索  "
                Me.frgGrid.DataSource = Entity.T070GrpDlivryPlcMst.GetTodokeGroupList()
        End Select
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' A RowSel below 1 means no data row is selected, so an error message showing the dialog
        ' title appears and the dialog stays open.
        If Me.frgGrid.RowSel < 1 Then
            Dim sError(0) As String
            sError(0) = Me.Text
            MessageBox.Show(Utility.MessageManger.GetMessage("E0742019009", sError), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            ' Each grid row is bound to a DataRowView. Null values in code or name become empty
            ' strings.
            Dim row As DataRow = DirectCast(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView).Row

            Me.row = New RecodeRow
            Me.row.code = Utility.Core.ReplaceNullValueAsString(row.Item("code"), "")
            Me.row.name = Utility.Core.ReplaceNullValueAsString(row.Item("name"), "")

            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frgGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles frgGrid.MouseDoubleClick
        ' Double-clicks on the header row, below the last row, or with no data row selected, are
        ' ignored.
        If Me.frgGrid.HitTest(e.X, e.Y).Row < 1 OrElse Me.frgGrid.RowSel <= 0 Then Exit Sub

        ' This uses the same extraction as the select button, so both ways of choosing a row fill
        ' RecodeData identically.
        Dim row As DataRow = DirectCast(Me.frgGrid.Rows(Me.frgGrid.RowSel).DataSource, DataRowView).Row

        Me.row = New RecodeRow
        Me.row.code = Utility.Core.ReplaceNullValueAsString(row.Item("code"), "")
        Me.row.name = Utility.Core.ReplaceNullValueAsString(row.Item("name"), "")

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class

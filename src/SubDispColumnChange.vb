' Lets a user choose which grid columns are shown and in what order, then saves that choice for
' one form ID and grid name. A constructor loads the grid's columns into the list view and sets
' aside "private" columns that stay out of the list. The move buttons reorder the list, and the
' checkboxes set whether each column is displayed. On update, the stored rows for the form and
' grid are deleted and rewritten in one transaction: listed columns in list order, then the
' private ones. Selection and check events keep the up and down buttons matched to the selected
' row.
Option Strict Off
Option Explicit On 

Imports System.Collections.Generic
Imports Entity = jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports Controls = jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports System.Windows.Forms
Imports System
Imports Byd.Connection

''' <summary>
''' 表示項目変更フォーム
''' </summary>
''' <remarks></remarks>
Public Class SubDispColumnChange

    ''' <summary>
    ''' 取消ボタン押下
    ''' </summary>
    ''' <param name="eventSender">イベント発生元オブジェクト</param>
    ''' <param name="eventArgs">イベント発行デリゲータ</param>
    ''' <remarks>取消ボタンを押したときに呼び出される</remarks>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

    End Sub

    ''' <summary>
    ''' 更新ボタン押下
    ''' </summary>
    ''' <param name="eventSender">イベント発生元オブジェクト</param>
    ''' <param name="eventArgs">イベント発行デリゲータ</param>
    ''' <remarks>その時点で考えられる必要な列で構成される表示項目変更SQL文を生成し
    ''' 更新コマンドをSQL文をわたし実行する。</remarks>
    Private Sub cmdUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdate.Click

        Dim accessor As DataAccess = DataAccess.GetInstance
        Dim dispColumnChangeEntity As Entity.T070DispColumnChange.DispColum
        Dim private_condition As Entity.T070DispColumnChange.DispColum
        Try
            ' トランザクション
            accessor.BeginTransaction()

            '----- 処理START
            Dim items As ListView.ListViewItemCollection = Me.lvwColumn.Items

            ' 項目削除
            Entity.T070DispColumnChange.DelData(accessor, m_FormId, m_GridId)

            ' Rows are written in list order, so sort runs from 1 to n, and the third row gets
            ' sort 3. columnnm is the caption held in SubItems(1), not the column name kept in
            ' Tag.
            For index As Integer = 0 To items.Count - 1 Step 1
                dispColumnChangeEntity = New Entity.T070DispColumnChange.DispColum
                ' SQL更新処理
                dispColumnChangeEntity.sort = index + 1
                ' IIf returns Object under Option Strict Off, hence the ToString: "1" for a
                ' checked item, "0" otherwise.
                dispColumnChangeEntity.display = IIf(Me.lvwColumn.Items(index).Checked, "1", "0").ToString
                dispColumnChangeEntity.columnnm = Me.lvwColumn.Items(index).SubItems(1).Text
                dispColumnChangeEntity.pgid = m_FormId
                dispColumnChangeEntity.gridnm = m_GridId
                Entity.T070DispColumnChange.InsertData(accessor, dispColumnChangeEntity)
            Next
            items = Nothing

            ' プライベート項目設定
            For Each private_condition In m_PrivateCols
                private_condition.pgid = m_FormId
                private_condition.gridnm = m_GridId
                ' SQL更新処理
                Entity.T070DispColumnChange.InsertData(accessor, private_condition)
            Next

            ' Commit comes only after the delete and every insert have succeeded, so the caller
            ' gets OK only when the new layout is stored.
            accessor.Commit()

            '----- 処理END

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' The delete and every insert are undone together; the dialog stays open and the
            ' error message is shown to the user.
            accessor.Rollback()
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' ロード
    ''' </summary>
    ''' <param name="eventSender">イベント発生元オブジェクト</param>
    ''' <param name="eventArgs">イベント発行デリゲータ</param>
    ''' <remarks>初期処理を行う。</remarks>
    Private Sub frmDispColumnChange_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Both flags start cleared, so lvwColumn_ItemCheck goes on to its selection step.
        _itemSelChange = False
        _itemCheck = False

    End Sub

    ''' <summary>
    ''' Runs on both selection and deselection, and a negative ItemIndex is ignored. With 5 rows,
    ''' selecting row 0 enables only Down, row 4 only Up, and row 2 both. This keeps the
    ''' preconditions of MoveUpItem and MoveDownItem.
    ''' </summary>
    Private Sub lvwColumn_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvwColumn.ItemSelectionChanged
        With Me.lvwColumn
            If e.ItemIndex >= 0 Then
                If e.IsSelected Then
                    Me.MoveUpButton.Enabled = (e.ItemIndex > 0)
                    Me.MoveDownButton.Enabled = (e.ItemIndex < .Items.Count - 1)
                Else
                    Me.MoveUpButton.Enabled = False
                    Me.MoveDownButton.Enabled = False
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ticking a checkbox also selects that row, which raises ItemSelectionChanged and refreshes
    ''' the move buttons. Nothing happens while _itemSelChange is true, and _itemCheck is true only
    ''' while this handler changes the selection.
    ''' </summary>
    Private Sub lvwColumn_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles lvwColumn.ItemCheck
        If _itemSelChange Then
            Exit Sub
        End If

        _itemCheck = True

        Dim item As ListViewItem = Me.lvwColumn.Items(eventArgs.Index)

        If Not item.Selected Then
            item.Selected = True
        End If

        _itemCheck = False
    End Sub

    ''' <summary>項目変更フラグ</summary>
    Private _itemSelChange As Boolean
    ''' <summary>項目変更チェック</summary>
    Private _itemCheck As Boolean

    ''' <summary>
    ''' Both are assigned after InitColumnList has run, and they key the delete and every inserted
    ''' row.
    ''' </summary>
    Private m_FormId As String
    Private m_GridId As String

    ''' <summary>
    ''' Columns kept out of the list view but still written on update; InitColumnList clears and
    ''' refills this list.
    ''' </summary>
    Private m_PrivateCols As New List(Of Entity.T070DispColumnChange.DispColum)

    ''' <summary>
    ''' Uses the built-in private column names for the form ID, while the other constructor takes
    ''' the caller's list.
    ''' </summary>
    Public Sub New(ByVal argFormID As String, ByVal argGrid As Controls.FlexGridEx)
        MyBase.New()
        InitializeComponent()
        InitColumnList(argGrid, GetDefaultPrivateColName(argFormID))
        m_FormId = argFormID
        m_GridId = argGrid.Name
    End Sub

    Public Sub New(ByVal argFormID As String, ByVal argGrid As Controls.FlexGridEx, ByVal argPrivateColName As List(Of String))
        MyBase.New()
        InitializeComponent()
        InitColumnList(argGrid, argPrivateColName)
        m_FormId = argFormID
        m_GridId = argGrid.Name
    End Sub

    ''' <summary>
    ''' Columns with an empty name and the column named 選択 are skipped. A column whose Name is in
    ''' argPrivateColName goes to m_PrivateCols with display "0" and its Caption. Every other column
    ''' becomes a list item, checked when the grid column is visible. index counts only the list
    ''' items added, so it always points at the newest one. argPrivateColName must not be Nothing,
    ''' because Contains is called on it.
    ''' </summary>
    Private Sub InitColumnList(ByVal argGrid As Controls.FlexGridEx, ByVal argPrivateColName As List(Of String))
        Dim index As Integer = 0
        Dim condition As Entity.T070DispColumnChange.DispColum
        m_PrivateCols.Clear()

        For Each col As C1.Win.C1FlexGrid.Column In argGrid.Cols
            If col.Name.Equals(String.Empty) Or col.Name.Equals("選択") Then
                ' 何もしない
            ElseIf argPrivateColName.Contains(col.Name) Then
                ' プライベート項目
                condition = New Entity.T070DispColumnChange.DispColum
                condition.display = "0"
                condition.columnnm = col.Caption
                m_PrivateCols.Add(condition)
            Else

                Me.lvwColumn.Items.Add("")
                Me.lvwColumn.Items(index).Text = ""
                Me.lvwColumn.Items(index).Tag = col.Name
                ' A new ListViewItem holds one subitem, its own text, so the caption is normally
                ' inserted as subitem 1, which cmdUpdate_Click reads back.
                If Me.lvwColumn.Items(index).SubItems.Count > 1 Then
                    Me.lvwColumn.Items(index).SubItems(1).Text = col.Caption
                Else
                    Me.lvwColumn.Items(index).SubItems.Insert(1, New ListViewItem.ListViewSubItem(Nothing, col.Caption))
                End If
                Me.lvwColumn.Items(index).Checked = col.Visible
                index = index + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns fixed private column names for five form IDs. update_kbn is appended for every ID,
    ''' so an unknown ID yields only that one name.
    ''' </summary>
    Private Function GetDefaultPrivateColName(ByVal argFormID As String) As List(Of String)

        Dim private_col As New List(Of String)

        If argFormID = "420107M03P01V01" Then
            ' 出荷処理起動
            private_col.Add("com_member_id")
            private_col.Add("com_pc_id")
            private_col.Add("login_group_id")
            private_col.Add("login_user_id")
            private_col.Add("kokyaku_long_seq")
            private_col.Add("niokurishiji_kbn")
            private_col.Add("syukajikan_kbn")
            private_col.Add("haitatsudome_kbn")
            private_col.Add("saki_com_member_id")
            private_col.Add("saki_com_pc_id")
            private_col.Add("saki_login_user_id")
            private_col.Add("del_kbn")
            private_col.Add("todokehagaki_kbn")
        ElseIf argFormID = "420107M12P01V01" Then
            ' 送り状処理起動
            private_col.Add("com_member_id")
            private_col.Add("com_pc_id")
            private_col.Add("login_group_id")
            private_col.Add("login_user_id")
            private_col.Add("sort_seq")
            private_col.Add("kokyaku_long_cd")
            private_col.Add("del_kbn")
        ElseIf argFormID = "420107M04P01V01" Then
            ' 個別情報編集
            private_col.Add("com_member_id")
            private_col.Add("com_pc_id")
            private_col.Add("login_group_id")
            private_col.Add("login_user_id")
            private_col.Add("del_kbn")
        ElseIf argFormID = "420107M02P01V01" Then
            ' 着店処理起動
            private_col.Add("com_member_id")
            private_col.Add("com_pc_id")
            private_col.Add("login_group_id")
            private_col.Add("login_user_id")
            private_col.Add("saki_commember_id")
            private_col.Add("saki_pc_id")
            private_col.Add("saki_login_user_id")
            private_col.Add("del_kbn")
            private_col.Add("over_25kg_kbn")
        ElseIf argFormID = "420107M06P01V01" Then
            ' 配達担当者登録
            private_col.Add("com_member_id")
            private_col.Add("com_pc_id")
            private_col.Add("login_group_id")
            private_col.Add("login_user_id")
        End If

        private_col.Add("update_kbn")

        Return private_col

    End Function

    ''' <summary>
    ''' 指定した列を上へ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MoveUpItem()

        Dim itemIndex As Integer
        Dim item As ListViewItem

        With Me.lvwColumn
            ' Needs a selected item below the top, and the Up button is enabled only then.
            ' Example: the item at index 3 is removed and reinserted at 2, ahead of its former
            ' neighbour.
            item = .SelectedItems(0)
            itemIndex = item.Index
            .Items.Remove(item)
            .Items.Insert(itemIndex - 1, item)
            ' Focus and scrolling follow the moved item to its new index.
            item.Focused = True
            .EnsureVisible(item.Index)
        End With

    End Sub

    ''' <summary>
    ''' 指定した列を下へ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MoveDownItem()

        Dim itemIndex As Integer
        Dim item As ListViewItem

        With Me.lvwColumn
            ' Needs a selected item above the last. Example: the item at index 3 is removed, the
            ' old index 4 shifts to 3, and reinserting at 4 places the item just after it.
            item = .SelectedItems(0)
            itemIndex = item.Index
            .Items.Remove(item)
            .Items.Insert(itemIndex + 1, item)
            item.Focused = True
            .EnsureVisible(item.Index)
        End With

    End Sub
    ''' <summary>
    ''' The button is enabled only when the selected row can move up, so this call meets
    ''' MoveUpItem's precondition.
    ''' </summary>
    Private Sub MoveUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveUpButton.Click
        MoveUpItem()
    End Sub

    ''' <summary>
    ''' The button is enabled only when the selected row is not last, which MoveDownItem relies on.
    ''' </summary>
    Private Sub MoveDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveDownButton.Click
        MoveDownItem()
    End Sub
End Class

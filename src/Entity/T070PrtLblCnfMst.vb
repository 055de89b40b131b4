Imports System.Text
Imports Byd.Connection

Namespace Entity
    ''' <summary>
    ''' 送り状印字設定マスタ
    ''' </summary>
    Public Class T070PrtLblCnfMst

        ''' <summary>
        ''' 出荷予定データの会員・PC・グループ・利用者と印字番号に当たる印字設定を取得する
        ''' </summary>
        ''' <param name="h_rdr">出荷予定データ</param>
        ''' <param name="printNo">印字番号</param>
        ''' <returns>印字設定（該当なしは0行）</returns>
        Public Shared Function GetPrintNoData(ByVal h_rdr As T070DpcPlnTrxHer.T070DpcPlnTrxData, ByVal printNo As String) As DataTable

            Dim dt As New DataTable
            Dim sql As New StringBuilder

            ' Every key column must match exactly, so a row saved under another group or user is
            ' not found here. ORDER BY comprint_eda_no fixes the row order instead of leaving it
            ' to the database.
            sql.AppendLine(" SELECT * FROM T070PrtLblCnfMst ")
            sql.AppendLine(" WHERE com_member_id = :com_member_id ")
            sql.AppendLine(" AND com_pc_id = :com_pc_id ")
            sql.AppendLine(" AND login_group_id = :login_group_id ")
            sql.AppendLine(" AND login_user_id = :login_user_id ")
            sql.AppendLine(" AND comprint_no = :comprint_no ")
            sql.AppendLine(" ORDER BY comprint_eda_no ")

            ' The four identifying values are read from h_rdr.Head and the print number from the
            ' argument, all bound as named parameters, so h_rdr must not be Nothing.
            Using pQuery As PreparedQuery = DataAccess.GetInstance().CreatePreparedQuery(sql.ToString())
                pQuery.SetString("com_member_id", h_rdr.Head.com_member_id)
                pQuery.SetString("com_pc_id", h_rdr.Head.com_pc_id)
                pQuery.SetString("login_group_id", h_rdr.Head.login_group_id)
                pQuery.SetString("login_user_id", h_rdr.Head.login_user_id)
                pQuery.SetString("comprint_no", printNo)
                ' Fill adds the matching rows to dt, so when nothing matches the caller gets a
                ' table with zero rows rather than Nothing.
                pQuery.Fill(dt)
            End Using
            Return dt

        End Function

    End Class
End Namespace

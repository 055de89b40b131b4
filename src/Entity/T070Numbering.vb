' Hands out sequential numbers stored in T070Numbering, one counter per kanri_cd for each member
' and PC. GetNo reads the current kanri_no, adds one, wraps the two RENBAN codes back to 1 after
' 999, writes the new value back and returns it. The one-argument overload opens its own
' DataAccess and wraps the read and the update in a transaction that it commits. The two-argument
' overload works inside the caller's DataAccess and rolls it back on failure.
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Entity

    Public Class T070Numbering

        ''' <summary>
        ''' Each constant is a kanri_cd value identifying one counter row for GetNo.
        ''' </summary>
        Public Const KANRI_NO As String = "001"
        Public Const KOKYAKU_LONG_CD As String = "002"
        Public Const KOKYAKU_LONG_CD2 As String = "003"
        Public Const LOGIN_USER_ID As String = "004"
        Public Const LOGIN_GROUP_ID As String = "005"
        Public Const JYUSIN_NO As String = "006"
        Public Const SOUSIN_NO As String = "007"
        Public Const KOSU_EDA_NO As String = "008"
        Public Const TODOKE_GROUP_CD As String = "009"
        Public Const SHUYAKU_NO As String = "010"
        Public Const JURYOSHO_ID_RENBAN As String = "012" ''連番（1ずつ加算。999の次は001）
        Public Const HAIJIHIKAE_ID_RENBAN As String = "013" ''連番（1ずつ加算。999の次は001）


        ''' <summary>
        ''' 管理番号採番処理
        ''' </summary>
        Public Shared Function GetNo(ByVal dAccess As DataAccess, ByVal kanri_cd As String) As Integer
            Dim no As Integer = 0
            Dim dr As DataRow = Nothing
            Dim query As PreparedQuery = Nothing
            Dim sqlTxt As New System.Text.StringBuilder()

            Try
                sqlTxt.AppendLine(" SELECT  kanri_no    ")
                sqlTxt.AppendLine(" FROM  T070Numbering ")
                sqlTxt.AppendLine(" WHERE 1=1           ")
                sqlTxt.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sqlTxt.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sqlTxt.AppendLine(" AND kanri_cd = " & SqlHelper.GetSqlCharForString(kanri_cd))

                ''SQL実行オブジェクト生成
                query = dAccess.CreatePreparedQuery(sqlTxt.ToString())
                dr = query.GetFirstRow()
                ' When no counter row exists for the code, -1 is returned and nothing is updated,
                ' so callers must check for -1 before using the number.
                If dr Is Nothing Then
                    Return -1
                End If

                sqlTxt = New System.Text.StringBuilder()
                ' Example: a stored 999 for JURYOSHO_ID_RENBAN becomes 1000, which wraps to 1. For
                ' a code such as KANRI_NO, 999 becomes 1000 and is kept.
                no = DBHelper.GetInt(dr("kanri_no")) + 1
                Select Case kanri_cd
                    Case JURYOSHO_ID_RENBAN, HAIJIHIKAE_ID_RENBAN ''連番（1ずつ加算。999の次は001）
                        If no > 999 Then
                            no = 1
                        End If
                        Exit Select
                    Case Else

                        Exit Select
                End Select
                sqlTxt.AppendLine(" UPDATE  T070Numbering ")
                sqlTxt.AppendLine(" SET   ")
                sqlTxt.AppendLine(" kanri_no  = " & SqlHelper.GetSqlCharForNumber(no))
                sqlTxt.AppendLine(" WHERE 1=1           ")
                sqlTxt.AppendLine(" AND com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
                sqlTxt.AppendLine(" AND com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                sqlTxt.AppendLine(" AND kanri_cd = " & SqlHelper.GetSqlCharForString(kanri_cd))

                ''SQL実行オブジェクト生成
                query.Dispose()
                query = Nothing
                query = dAccess.CreatePreparedQuery(sqlTxt.ToString())
                query.ExecuteNoQuery()

            Catch ex As Exception
                ' On any failure the caller's transaction is rolled back before the exception
                ' propagates, so other pending work on the same DataAccess is undone too.
                dAccess.Rollback()
                Throw ex
            Finally
                If Not query Is Nothing Then
                    query.Dispose()
                End If
            End Try
            Return no
        End Function

        ''' <summary>
        ''' 管理番号採番処理
        ''' </summary>
        Public Shared Function GetNo(ByVal kanri_cd As String) As Integer
            Dim dAccess As DataAccess = Connection.ConnectionUtility.GetDataAccessAlone()
            dAccess.BeginTransaction()
            ' Commit is reached only when GetNo returns normally; if it throws, GetNo has already
            ' rolled back and the exception passes straight through. A -1 result is still
            ' committed, but nothing was updated.
            Dim no As Integer = GetNo(dAccess, kanri_cd)
            dAccess.Commit()
            Return no
        End Function

    End Class

End Namespace

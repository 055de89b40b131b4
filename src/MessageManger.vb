' Looks up a message text by ID in the T070MsgMst table over the shared DataAccess connection,
' fills its placeholders from the caller's arguments, writes the pair to the trace log and returns
' the text.
Imports Byd.Connection

Namespace Utility

''' <summary>
''' メッセージマスタより対象メッセージを取得する
''' </summary>
''' <remarks> </remarks>
Public Class MessageManger
    ''' <summary>
    ''' 対象メッセージを取得する
    ''' </summary>
    ''' <remarks>メッセージマスタより対象メッセージを取得する
    ''' ダイナミック埋め込み<br/>
    ''' </remarks>
    Public Shared Function GetMessage(ByVal argMessageId As String, _
                                      ByVal ParamArray Params() As String) As String
        Dim dtbTblValue As DataRow
        Dim strBuffer As New System.Text.StringBuilder
        Dim access As DataAccess
        Dim pq As PreparedQuery = Nothing
        Dim msg As String
        access = DataAccess.GetInstance
        access.Connect()

        strBuffer.Append(" SELECT")
        strBuffer.Append("       message_nm ")
        strBuffer.Append(" FROM")
        strBuffer.Append("       T070MsgMst")
        strBuffer.Append(" WHERE message_id = " + SqlHelper.GetSqlCharForString(argMessageId))

        Try
            pq = access.CreatePreparedQuery(strBuffer.ToString)
            dtbTblValue = pq.GetFirstRow
            If dtbTblValue Is Nothing Then
                ' An ID with no matching row returns this fixed prompt instead of throwing, and it
                ' skips the trace log.
                GetMessage = "メッセージIDが正しいか確認してください。"
                Exit Function
            End If
            ' message_nm is used as a composite format string, so "{0} is required" with Params
            ' ("Name") gives "Name is required". A placeholder past the end of Params throws
            ' FormatException into the Catch below.
            msg = String.Format(CStr(dtbTblValue.Item("message_nm")), Params)
            WriteTraceLog.k(argMessageId, msg)
            Return msg
        Catch ex As Exception
            ' Errors are shown in a modal box before being rethrown, and Finally still disposes
            ' the query.
            MsgBox(ex.ToString, MsgBoxStyle.Critical, "警告")
            Throw ex
        Finally
            If pq IsNot Nothing Then
                pq.Dispose()
            End If
        End Try


    End Function
End Class

End Namespace

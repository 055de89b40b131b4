' Resolves a postal code, an address or a post office name to one data row, querying
' T021PostalCodeList or T021Office. When more than one row comes back, it lets the user pick one
' in SubJyusyoForm or SubYubingyoForm. Each method starts from a newly constructed row and returns
' it when nothing is found or the dialog is not closed with OK, so callers get a row object rather
' than Nothing.
Namespace Utility

    Public Class JISUtility

        ''' <summary>
        ''' 郵便番号からJISコードを取得
        ''' </summary>
        Public Shared Function ConvertZipToJis(ByVal zip As String) As Entity.T021PostalCodeList.PostalRow
            ' Passing True means a selection dialog is shown whenever several rows match.
            Return ConvertZipToJis(zip, True)
        End Function

        ''' <summary>
        ''' 郵便番号からJISコードを取得
        ''' </summary>
        Public Shared Function ConvertZipToJis(ByVal zip As String, ByVal showdialog As Boolean) As Entity.T021PostalCodeList.PostalRow

            ' 郵便番号の郵便データ行を空で初期化
            Dim ret As New Entity.T021PostalCodeList.PostalRow

            ' 郵便番号の郵便データを取得
            Dim JyuSyouTable As DataTable = Entity.T021PostalCodeList.GetJyuSyou("", "", zip, "2")

            ' 3桁以上7桁未満であれば先頭3桁で検索する
            If (zip.Length < 7) AndAlso (zip.Length >= 3) Then
                ' GetJyuSyou has already been queried with the full value, so this shortening
                ' affects only the code handed to SubJyusyoForm. For example, 12345 is queried as
                ' 12345, and the dialog receives 123.
                zip = zip.Substring(0, 3)
            End If

            ' 郵便番号の郵便データが取得できた場合
            If (JyuSyouTable.Rows.Count > 0) Then
                If (JyuSyouTable.Rows.Count = 1) Then
                    ' 郵便番号が1件なら、即戻り値として返却
                    ret = SubJyusyoForm.GetPostRow(JyuSyouTable.Rows(0))
                Else
                    If Not showdialog Then
                        ' Without the dialog, the first row of the result is used.
                        ret = SubJyusyoForm.GetPostRow(JyuSyouTable.Rows(0))
                    Else
                        ' 郵便番号が1件でない場合、住所候補を表示します。
                        Dim frm As New SubJyusyoForm( _
                            SubJyusyoForm.SEARCH_TYPE.YUBIAN _
                            , zip _
                            )
                        ' Any result other than OK, such as Cancel, leaves ret as the empty row.
                        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            ret = frm.JISData
                        End If
                    End If
                End If
            End If

            ' 郵便番号の郵便データ行を戻り値として返却
            Return ret
        End Function

        ''' <summary>
        ''' 住所からJISコードを取得
        ''' </summary>
        Public Shared Function ConvertJisToZip(ByVal jyusho1 As String, ByVal jyusho2 As String, ByVal jyusho3 As String) As Entity.T021PostalCodeList.PostalRow

            Dim ret As New Entity.T021PostalCodeList.PostalRow

            ' 住所候補を表示します。
            Dim frm As New SubJyusyoForm( _
                SubJyusyoForm.SEARCH_TYPE.JYUSHO, String.Empty, jyusho1, jyusho2, jyusho3)
            ' The dialog is always shown here, even when the address would match only one row.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ret = frm.JISData
            End If

            Return ret
        End Function

        ''' <summary>
        ''' 郵便局名称から郵便局データを取得
        ''' </summary>
        ''' <returns>郵便局データ</returns>
        Public Shared Function GetYubingyoJis(ByVal yubingyoNM As String) As Entity.T021Office.OfficeRow

            Dim ret As New Entity.T021Office.OfficeRow

            ' 郵便局データを取得
            Dim dt As DataTable = Entity.T021Office.GetOfficeList("0", yubingyoNM)
            ' Follows the same rule as ConvertZipToJis. A single row is used directly, several
            ' rows open SubYubingyoForm, and no rows returns the empty row.
            If dt.Rows.Count > 0 Then
                If dt.Rows.Count = 1 Then
                    ret = SubYubingyoForm.GetPostRow(dt.Rows(0))
                Else
                    Dim frm As New SubYubingyoForm(yubingyoNM)
                    If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ret = frm.JISData
                    End If
                End If
            End If

            Return ret
        End Function

    End Class

End Namespace

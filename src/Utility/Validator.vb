Namespace Utility
    ''' <summary>
    ''' 入力文字の種類判定
    ''' </summary>
    ''' <remarks>バイト列は Core.Encoding（Shift-JIS）で変換したもの</remarks>
    Public Class Validator

        ''' <summary>
        ''' 郵便番号に使える文字（数字とハイフン）
        ''' </summary>
        Public Shared Function IsZip(ByVal c As Char) As Boolean
            ' Compares code points, so only the ASCII digits and '-' pass; full-width digits and
            ' the full-width hyphen give False.
            Return (c >= "0"c AndAlso c <= "9"c) OrElse c = "-"c
        End Function

        ''' <summary>
        ''' 電話番号に使える文字（数字、ハイフン、括弧）
        ''' </summary>
        Public Shared Function IsTel(ByVal c As Char) As Boolean
            ' Adds only the ASCII parentheses to IsZip's set, so '(03)1234-5678' passes character
            ' by character while a space does not.
            Return IsZip(c) OrElse c = "("c OrElse c = ")"c
        End Function

        ''' <summary>
        ''' 全角文字（2バイト文字の第1バイトが Shift-JIS の範囲）
        ''' </summary>
        Public Shared Function IsFullWidth(ByVal bytes As Byte()) As Boolean
            ' Only a two-byte encoding can be full width, so Nothing or any other length, such as
            ' a one-byte half-width character, gives False.
            If bytes Is Nothing OrElse bytes.Length <> 2 Then Return False
            Return (bytes(0) >= &H81 AndAlso bytes(0) <= &H9F) OrElse (bytes(0) >= &HE0 AndAlso bytes(0) <= &HFC)
        End Function

        ''' <summary>
        ''' 全角文字
        ''' </summary>
        Public Shared Function IsFullWidth(ByVal c As Char) As Boolean
            ' The result depends on Core.Encoding, and a char it cannot encode is judged by
            ' whatever bytes the encoder's fallback produces.
            Return IsFullWidth(Core.Encoding.GetBytes(c.ToString))
        End Function

        ''' <summary>
        ''' 半角カナ（Shift-JIS の &HA1～&HDF の1バイト）
        ''' </summary>
        Public Shared Function IsHalfKana(ByVal bytes As Byte()) As Boolean
            If bytes Is Nothing OrElse bytes.Length <> 1 Then Return False
            Return bytes(0) >= &HA1 AndAlso bytes(0) <= &HDF
        End Function

        ''' <summary>
        ''' 半角数字のみ
        ''' </summary>
        Public Shared Function IsDigit(ByVal value As String) As Boolean
            ' Nothing or empty gives False, and '-1', '1.5' and full-width digits also give False,
            ' since each char must be an ASCII 0 to 9.
            If String.IsNullOrEmpty(value) Then Return False
            For Each c As Char In value
                If c < "0"c OrElse c > "9"c Then Return False
            Next
            Return True
        End Function

    End Class
End Namespace

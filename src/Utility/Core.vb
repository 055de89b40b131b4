Option Strict On
Option Explicit On

Imports System.Text
Imports System.Threading

Namespace Utility
''' <summary>
''' 汎用関数クラス
''' </summary>
''' <remarks></remarks>
Public Class Core

    ''' <summary>
    ''' Serves both as the attempt count and, through Thread.Sleep, as the wait in milliseconds. At
    ''' 100, a file operation that keeps failing is tried 100 times with 100 ms between tries, about
    ''' 10 seconds in all, before its method returns False.
    ''' </summary>
    Private Const RETRY_LIMIT As Integer = 100

    ''' <summary>
    ''' One shared field for the whole process. Assigning the Encoding property replaces it for
    ''' every caller at once, with no locking.
    ''' </summary>
    Private Shared m_Encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift-jis")

    Public Shared Property Encoding() As System.Text.Encoding
        Set(value As System.Text.Encoding)
            m_Encoding = value
        End Set
        Get
            Return m_Encoding
        End Get
    End Property

    ''' <summary>
    ''' 数値型へ変換
    ''' </summary>
    ''' <param name="val">変換元の文字</param>
    ''' <returns>変換後数値</returns>
    Public Shared Function ConvertToDecimal(val As String) As Decimal
        ' Convert.ToDecimal parses with the current culture and turns a null string into 0. Any
        ' parse failure is caught, and Nothing becomes 0D for a Decimal, so "abc" and "0" both
        ' give 0.
        Try
            Return Convert.ToDecimal(val)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Null値を置換(String)
    ''' </summary>
    ''' <param name="databaseValue">置換する値</param>
    ''' <param name="replaceString">DBNULL時の置換文字</param>
    ''' <returns>置換後の値</returns>
    ''' <remarks></remarks>
    Public Shared Function ReplaceNullValueAsString(databaseValue As Object, replaceString As String) As String
        ' Or evaluates both operands, which is harmless here because Convert.IsDBNull(Nothing)
        ' simply returns False. An empty string is not null, so it comes back as "" rather than as
        ' replaceString.
        If Convert.IsDBNull(databaseValue) = True Or databaseValue Is Nothing Then
            Return replaceString
        End If

        'ヌルコードが含まれている場合除去
        Dim stringValue As String = String.Empty

        stringValue = Convert.ToString(databaseValue)

        ' The text is cut at the first NUL character. For example, "AB" & NUL & "CD" returns "AB",
        ' and a string that starts with NUL returns "".
        If stringValue.Length > 0 And stringValue.IndexOf(ControlChars.NullChar) <> -1 Then
            stringValue = stringValue.Substring(0, stringValue.IndexOf(ControlChars.NullChar))
        End If

        Return stringValue
    End Function


    '--------------------------------------------------------------------------------
    '   関数名  ReplaceNullValueAsInteger
    '   機能    Null値を置換(int)
    '   返値    変換後の値
    '   引数    databaseValue As Object - 置換する値
    '           replaceValue As Integer - DBNULL時の置換値
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function ReplaceNullValueAsInteger(databaseValue As Object, replaceValue As Integer) As Integer
        Dim intValue As Integer = 0

        ' Unlike the Long and Double versions, this method does not treat an empty string as null.
        ' An empty string therefore reaches Convert.ToInt32 and raises FormatException.
        If Convert.IsDBNull(databaseValue) = True Or databaseValue Is Nothing Then
            intValue = replaceValue
        Else
            ' Convert.ToInt32 rounds a Double or Decimal to the nearest even integer, so 2.5
            ' becomes 2 and 3.5 becomes 4. A non-numeric string throws.
            intValue = Convert.ToInt32(databaseValue)
        End If

        Return intValue
    End Function

    '--------------------------------------------------------------------------------
    '   関数名  ReplaceNullValueAsLong
    '   機能    Null値を置換(Long)
    '   返値    変換後の値
    '   引数    databaseValue As Object - 置換する値
    '           replaceValue As Long - DBNULL時の置換値
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function ReplaceNullValueAsLong(databaseValue As Object, replaceValue As Long) As Long
        If Convert.IsDBNull(databaseValue) = True Or databaseValue Is Nothing Then
            Return replaceValue
        End If

        ' An empty string counts as null here, after the DBNull and Nothing check. Whitespace such
        ' as " " still reaches Convert.ToInt64 and throws.
        If databaseValue.ToString = "" Then
            Return replaceValue
        End If

        Return Convert.ToInt64(databaseValue)
    End Function

    '--------------------------------------------------------------------------------
    '   関数名  ReplaceNullValueAsDouble
    '   機能    Null値を置換(Double)
    '   返値    変換後の値
    '   引数    databaseValue As Object - 置換する値
    '           replaceValue As Double - DBNULL時の置換値
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function ReplaceNullValueAsDouble(databaseValue As Object, replaceValue As Double) As Double
        If Convert.IsDBNull(databaseValue) = True Or databaseValue Is Nothing Then
            Return replaceValue
        End If

        If databaseValue.ToString = "" Then
            Return replaceValue
        End If

        ' A string is parsed with the current culture, so the decimal separator that is accepted
        ' depends on the thread's locale.
        Return Convert.ToDouble(databaseValue)
    End Function

    '--------------------------------------------------------------------------------
    '   関数名  SubstringB
    '   機能    StrConvをモチーフにした関数
    '           ※サロゲートペア対応
    '　          ※データが一部欠落する場合があります
    '   返値    内容を文字列として返す
    '   引数    argStr As String    - 処理を行う文字列
    '           argStartIndex As Integer - 取得開始位置（0ベース）
    '           argLength As Integer - サイズ
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function SubstringB(ByVal argStr As String, ByVal argStartIndex As Integer, ByVal argLength As Integer) As String
        '配列のサイズ数を設定
        Dim sjis As System.Text.Encoding = System.Text.Encoding.Unicode
        Dim newsjis() As Byte
        ' Byte positions are measured in UTF-16 (Encoding.Unicode), two bytes per char, not in the
        ' shared Encoding. For example, "ABCD" gives 8 bytes.
        Dim wstrAry() As Byte = sjis.GetBytes(argStr)

        ' The length is clipped to the end of the byte array. With "ABCD", a start of 6 and a
        ' length of 10 become a length of 2, which yields "D".
        If argStartIndex + argLength > wstrAry.Length Then argLength = wstrAry.Length - argStartIndex
        ' A length covering at least the whole byte array returns the input unchanged. For
        ' example, start 0 with length 8 or more on "ABCD" returns "ABCD".
        If argLength >= wstrAry.Length Then
            Return argStr
        Else
            ReDim newsjis(argLength - 1)
        End If
        Dim x As Integer
        ' Copies bytes argStartIndex through argStartIndex + argLength - 1. With "ABCD", start 2
        ' and length 4 copy bytes 2 to 5, which decode to "BC".
        For x = argStartIndex To (argStartIndex + argLength - 1) Step 1
            newsjis(x - argStartIndex) = wstrAry(x)
        Next x

        Dim result As String = sjis.GetString(newsjis)

        ' An odd start or length splits a UTF-16 unit, and a cut can split a surrogate pair, so
        ' the decoded ends may be characters that never appeared in argStr. The first and last
        ' characters are each dropped if argStr does not contain them, which is why output can be
        ' shorter than requested.
        If result.Length > 0 Then
            If argStr.IndexOf(result.Substring(0, 1)) < 0 Then
                result = result.Substring(1)
            End If
            If result.Length > 0 Then
                If argStr.IndexOf(result.Substring(result.Length - 1, 1)) < 0 Then
                    result = result.Substring(0, result.Length - 1)
                End If
            End If
        End If

        Return result.ToString
    End Function

    '--------------------------------------------------------------------------------
    '   関数名  GetLpcString
    '   機能    与えられたコード位置にある文字を返します
    '   返値    char文字列
    '   引数    charInt As Integer
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function GetLpcString(charInt As Integer) As String
        Dim uni As Integer, hex As Integer = 0
        ' Splits a code point above the Basic Multilingual Plane into a UTF-16 surrogate pair. For
        ' 128512: 128512 - 65536 = 62976, and 62976 / 1024 = 61.5, floored to 61, giving a high
        ' unit of 55296 + 61 = 55357. The low unit is 62976 Mod 1024 = 512, plus 56320, giving
        ' 56832.
        charInt = charInt - 65536
        ' In VB, / on Integers yields a Double, so Math.Floor and CInt are needed to get a whole
        ' quotient.
        uni = CInt(Math.Floor(CDbl(charInt / 1024)))
        uni = uni + 55296
        hex = charInt Mod 1024
        hex = hex + 56320
        Dim hexChar As Char = ChrW(uni)
        Dim uniChar As Char = ChrW(hex)
        Return hexChar & uniChar

    End Function

    '--------------------------------------------------------------------------------
    '   関数名  LpcLengthB
    '   機能    文字列をバイト列にエンコードした時のバイト列の長さを返します
    '   返値    バイト数
    '   引数    argExpression    必須。Stringオブジェクト。
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function LpcLengthB(argExpression As String) As Integer

        Dim str As New Global.System.Data.SqlTypes.SqlString(argExpression)

        ' The count comes from the non-Unicode code page tied to the SqlString's locale, not from
        ' the Encoding property. The same text can therefore give different counts under different
        ' cultures.
        Dim data As Byte() = str.GetNonUnicodeBytes

        Return data.Length

    End Function

    '--------------------------------------------------------------------------------
    '   関数名  SubstringB
    '   機能    Unicodeコード用に調整
    '   返値    内容を文字列として返す
    '   引数    argStr As String    - 処理を行う文字列
    '           argStartIndex As Integer - 取得開始位置
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function SubstringB(ByVal argStr As String, ByVal argStartIndex As Integer) As String
        Dim sjis As System.Text.Encoding = System.Text.Encoding.Unicode
        Dim b As Byte()
        b = sjis.GetBytes(argStr)

        ' Passes the remaining byte count, so the substring always runs to the end. A start of 0
        ' returns argStr unchanged through the three-argument overload's early return.
        Return SubstringB(argStr, argStartIndex, b.Length - argStartIndex)
    End Function

    '--------------------------------------------------------------------------------
    '   関数名  psmd5
    '   機能    文字列をMD5でハッシュし、Base64でエンコードして返す
    '   返値    Base64エンコードした文字列
    '   引数    password    必須。MD5で計算する文字列
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function psmd5(ByVal password As String) As String
        '文字列をMD5で計算する
        'MD5オブジェクトを作成
        Dim md5 As System.Security.Cryptography.MD5 =
            System.Security.Cryptography.MD5.Create()
        'ComputeHashはバイト型配列を受け取るため、変換
        Dim enc As System.Text.ASCIIEncoding =
            New System.Text.ASCIIEncoding()

        'ハッシュ値を計算する
        Dim hash As Byte() = md5.ComputeHash(enc.GetBytes(password))

        '計算したハッシュ値をBase64で表現
        Return Convert.ToBase64String(hash)
    End Function

    Public Shared Function GetInt(ByVal argValue As Integer) As Integer
        If argValue > Integer.MaxValue Then
            Return Integer.MaxValue
        Else
            Return argValue
        End If
    End Function

    '--------------------------------------------------------------------------------
    '   関数名  strVistaMojiOkikaeru
    '   機能    文字列内の一部の文字（サロゲートペア文字を含む）を、
    '           従来の字形の文字に置換する。
    '           それ以外の文字は、置換せずそのままとする。
    '   返値    文字列
    '   引数    strInput    必須。文字列。
    '               置換したい文字を含んだ文字列を指定します。
    '   機能説明
    '   備考
    '
    '--------------------------------------------------------------------------------
    Public Shared Function strVistaMojiOkikaeru(ByVal strInput As String) As String
        ' Each single-char code compared below maps to the code of another constant, following a
        ' fixed chain of pairs. Any char not in the chain is copied unchanged.
        Dim Vistamoji As Integer = 20465
        Dim nNowa1 As Integer, nNowa2 As Integer
        Dim YenJIS90 As Integer = 21085
        Dim Shinya1() As Integer = {&HD842, &HDF9F}
        Dim 波線JIS90A As Integer = 21534
        Dim 双RJIS90 As Integer = 22099
        Dim 因JIS90 As Integer = 23032
        Dim 囚JIS90 As Integer = 23643
        Dim ｶJIS90A As Integer = 24183
        Dim 痢JIS90 As Integer = 30246
        Dim 錙JIS90 As Integer = 32363

        Dim 円MARKJIS0208 As Integer = 20534
        Dim 波線JIS0208A As Integer = 21093
        Dim 司超JIS0208 As Integer = 21489
        Dim 双RJIS0208 As Integer = 21585
        Dim 因JIS0208 As Integer = 22040
        Dim ｶJIS0208A As Integer = 22925
        Dim 痢JIS0208 As Integer = 23631
        Dim 囚JIS0208 As Integer = 24182
        Dim ｶJIS0208B As Integer = 30185
        Dim 錙JIS0208 As Integer = 32331
        ' These inclusive ranges test whether a char is a high or a low surrogate, so that a pair
        ' can be handled as one unit.
        Dim Nakaten1() As Integer = {55296, 56191}              'サロゲートペア上位の範囲
        Dim Nakaten2() As Integer = {56320, 57343}              'サロゲートペア下位の範囲
        Dim Tsuika As String = ""
        Dim JIS90Moji As String = ""
        Dim Vistaenc As System.Text.Encoding = System.Text.Encoding.GetEncoding("unicode")
        Dim Vistachar() As Char = strInput.ToCharArray()
        nNowa1 = 0
        nNowa2 = 0

        ' The loop variable is advanced inside the body when a pair is consumed. A For loop in VB
        ' re-reads it on each pass, so the low surrogate is not visited again.
        For nHHH = 0 To strInput.Length - 1

            nNowa1 = 0
            nNowa2 = 0

            If AscW(Vistachar(nHHH)) >= Nakaten1(0) And AscW(Vistachar(nHHH)) <= Nakaten1(1) Then
                'サロゲートペア文字（上位16bit・連続）
                If nHHH + 2 <= Vistachar.Length Then

                    If AscW(Vistachar(nHHH + 1)) >= Nakaten2(0) And AscW(Vistachar(nHHH + 1)) <= Nakaten2(1) Then

                        '[サロゲートペア文字（下位16bit）・連続]
                        nNowa1 = AscW(Vistachar(nHHH))
                        nNowa2 = AscW(Vistachar(nHHH + 1))
                        nHHH = nHHH + 1                                '比較した文字は加算（２）

                        ' Only the single surrogate pair held in Shinya1 is replaced, by one
                        ' non-surrogate char. Every other valid pair is copied as its two original
                        ' chars.
                        If nNowa1 = Shinya1(0) And nNowa2 = Shinya1(1) Then
                            JIS90Moji = JIS90Moji & ChrW(司超JIS0208)
                        Else
                            JIS90Moji = JIS90Moji & strInput.Substring(nHHH - 1, 2)
                        End If
                    End If
                Else
                    If nHHH = Vistachar.Length - 1 Then
                    End If
                End If
            Else
                'サロゲートペア文字以外
                nNowa1 = AscW(Vistachar(nHHH))

                If nNowa1 = Vistamoji Then
                    JIS90Moji = JIS90Moji & ChrW(円MARKJIS0208)
                ElseIf nNowa1 = YenJIS90 Then
                    JIS90Moji = JIS90Moji & ChrW(波線JIS0208A)
                ElseIf nNowa1 = 波線JIS90A Then
                    JIS90Moji = JIS90Moji & ChrW(双RJIS0208)
                ElseIf nNowa1 = 双RJIS90 Then
                    JIS90Moji = JIS90Moji & ChrW(因JIS0208)
                ElseIf nNowa1 = 因JIS90 Then
                    JIS90Moji = JIS90Moji & ChrW(ｶJIS0208A)
                ElseIf nNowa1 = 囚JIS90 Then
                    JIS90Moji = JIS90Moji & ChrW(痢JIS0208)
                ElseIf nNowa1 = ｶJIS90A Then
                    JIS90Moji = JIS90Moji & ChrW(囚JIS0208)
                ElseIf nNowa1 = 痢JIS90 Then
                    JIS90Moji = JIS90Moji & ChrW(ｶJIS0208B)
                ElseIf nNowa1 = 錙JIS90 Then
                    JIS90Moji = JIS90Moji & ChrW(錙JIS0208)
                Else
                    ' The default branch keeps the original char, so an input with no listed codes
                    ' comes back identical.
                    JIS90Moji = JIS90Moji & strInput.Substring(nHHH, 1)
                End If
            End If
        Next nHHH

        Return JIS90Moji
    End Function


    ''' <summary>
    ''' 空白、NULLを判定
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsNullOrWhiteSpace(ByVal value As String) As Boolean
        ' Trim removes all leading and trailing whitespace. Nothing, "" and "   " therefore return
        ' True, and "a" returns False.
        If Not String.IsNullOrEmpty(value) AndAlso Not String.IsNullOrEmpty(value.Trim()) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' ファイルコピー
    ''' </summary>
    ''' <param name="sourceFileName"></param>
    ''' <param name="destFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CopyFile(ByVal sourceFileName As String, ByVal destFileName As String) As Boolean
        Dim ret As Boolean = False
        ' The same retry pattern is used by every file and directory helper below. Exceptions are
        ' swallowed, and after the last failed try the method returns False without saying why.
        For i = 1 To Core.RETRY_LIMIT
            Try
                ' Without overwrite, File.Copy throws while the destination exists. An existing
                ' target therefore uses up all retries and returns False.
                IO.File.Copy(sourceFileName, destFileName)
                ret = True
            Catch ex As Exception
                Thread.Sleep(RETRY_LIMIT)
                ret = False
                Continue For
            End Try
            ' Reached only after a successful call, so a success ends the loop at once with ret
            ' True.
            Exit For
        Next
        Return ret
    End Function

    ''' <summary>
    ''' ファイルコピー
    ''' </summary>
    ''' <param name="sourceFileName"></param>
    ''' <param name="destFileName"></param>
    ''' <param name="overwrite"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CopyFile(ByVal sourceFileName As String, ByVal destFileName As String, ByVal overwrite As Boolean) As Boolean
        Dim ret As Boolean = False
        For i = 1 To Core.RETRY_LIMIT
            Try
                IO.File.Copy(sourceFileName, destFileName, overwrite)
                ret = True
            Catch ex As Exception
                Thread.Sleep(RETRY_LIMIT)
                ret = False
                Continue For
            End Try
            Exit For
        Next
        Return ret
    End Function

    ''' <summary>
    ''' ファイル削除
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteFile(ByVal path As String) As Boolean
        Dim ret As Boolean = False
        For i = 1 To Core.RETRY_LIMIT
            Try
                ' File.Delete does not throw for a file that does not exist, so a missing file
                ' returns True on the first try.
                IO.File.Delete(path)
                ret = True
            Catch ex As Exception
                Thread.Sleep(RETRY_LIMIT)
                ret = False
                Continue For
            End Try
            Exit For
        Next
        Return ret
    End Function

    ''' <summary>
    ''' ファイル削除
    ''' </summary>
    ''' <param name="flInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteFile(ByVal flInfo As IO.FileInfo) As Boolean
        Dim ret As Boolean = False
        For i = 1 To Core.RETRY_LIMIT
            Try
                flInfo.Delete()
                ret = True
            Catch ex As Exception
                Thread.Sleep(RETRY_LIMIT)
                ret = False
                Continue For
            End Try
            Exit For
        Next
        Return ret
    End Function

    ''' <summary>
    ''' ファイル移動
    ''' </summary>
    ''' <param name="sourceFileName"></param>
    ''' <param name="destFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MoveFile(ByVal sourceFileName As String, ByVal destFileName As String) As Boolean
        Dim ret As Boolean = False
        For i = 1 To Core.RETRY_LIMIT
            Try
                ' File.Move throws while the destination exists, so that case also exhausts the
                ' retries.
                IO.File.Move(sourceFileName, destFileName)
                ret = True
            Catch ex As Exception
                Thread.Sleep(RETRY_LIMIT)
                ret = False
                Continue For
            End Try
            Exit For
        Next
        Return ret
    End Function


    ''' <summary>
    ''' ディレクトリ削除
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteDirectory(ByVal path As String) As Boolean
        Dim ret As Boolean = False
        For i = 1 To Core.RETRY_LIMIT
            Try
                ' Without the recursive flag, Directory.Delete throws on a directory that is not
                ' empty, so such a directory is retried until the limit.
                IO.Directory.Delete(path)
                ret = True
            Catch ex As Exception
                Thread.Sleep(RETRY_LIMIT)
                ret = False
                Continue For
            End Try
            Exit For
        Next
        Return ret
    End Function

    ''' <summary>
    ''' ディレクトリ削除
    ''' </summary>
    ''' <param name="path"></param>
    ''' <param name="recursive"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteDirectory(ByVal path As String, ByVal recursive As Boolean) As Boolean
        Dim ret As Boolean = False
        For i = 1 To Core.RETRY_LIMIT
            Try
                IO.Directory.Delete(path, recursive)
                ret = True
            Catch ex As Exception
                Thread.Sleep(RETRY_LIMIT)
                ret = False
                Continue For
            End Try
            Exit For
        Next
        Return ret
    End Function
    ''' <summary>
    '''   内税税額計算
    ''' </summary>
    ''' <param name="Kingaku">   処理金額 </param>
    ''' <param name="TaxRate">   税率(%) </param>
    ''' <param name="TaxCalcKbn">消費税算出区分</param>
    ''' <returns>内税税額</returns>
    Public Shared Function In_Tax_Calc(Kingaku As Decimal, TaxRate As Decimal, TaxCalcKbn As String) As Decimal
        Dim In_Tax_Calc_R As Decimal = 0

        Try

            ' A code of Nothing or blank is treated as "0", rounding down. A code other than "0",
            ' "1" or "2" matches none of the cases, so the result stays 0.
            If ReplaceNullValueAsString(TaxCalcKbn, "").Trim() = "" Then
                TaxCalcKbn = "0"
            End If

            ' Computes the tax already included in Kingaku as Kingaku * TaxRate / (100 + TaxRate).
            ' For 1000 at 10%, that is 10000 / 110 = 90.909…, which gives 90 for code "0", 91 for
            ' code "1" and 91 for code "2". For 1100 at 10%, the result is exactly 100 under all
            ' three codes.
            Select Case TaxCalcKbn

                ' Int floors toward negative infinity, so a negative amount rounds away from zero.
                ' For example, -90.909… becomes -91.
                Case "0"
                    '切り捨て

                    In_Tax_Calc_R = Int((Kingaku * TaxRate) / (100 + TaxRate))

            End Select

            Select Case TaxCalcKbn

                ' Adding 0.5 and flooring rounds halves upward. For example, 90.5 becomes 91, and
                ' -90.5 becomes -90.
                Case "1"
                    '四捨五入

                    In_Tax_Calc_R = Int((Kingaku * TaxRate) / (100 + TaxRate) + 0.5D)


            End Select

            Select Case TaxCalcKbn

                ' Decimal.Ceiling rounds toward positive infinity, so -90.909… becomes -90.
                Case "2"
                    '切り上げ

                    In_Tax_Calc_R = Decimal.Ceiling((Kingaku * TaxRate) / (100 + TaxRate))

            End Select

        Catch ex As Exception

            ' A TaxRate of -100 makes the divisor zero. The resulting DivideByZeroException, like
            ' any other error, reaches the caller through this rethrow.
            Throw ex

        End Try
        Return In_Tax_Calc_R

    End Function


End Class
End Namespace

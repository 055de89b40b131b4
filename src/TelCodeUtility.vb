' Looks up a name and address for a telephone number through the external TELCDCAL function in
' TELCD56a.DLL. TELCDCALL builds a 15-character fixed-width input from the number and branch, and
' passes a 455-character space-filled buffer for the output. Only when the call returns 0 does
' SET_OUT_REC_TYPE cut that buffer into an OUT_REC_TYPE_AXS_STR at fixed byte offsets. The
' remaining private helpers convert between strings and UTF-16 byte arrays or coerce objects to
' strings.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Public Class TelCodeUtility


    ''' <summary>
    ''' SET_OUT_REC_TYPE fills only the number, branch, postal, JIS, kanji name and three kanji
    ''' address members; the kana members, Sex and Kojin_Houjin keep whatever the caller's value
    ''' held.
    ''' </summary>
    Public Structure OUT_REC_TYPE_AXS_STR '電話帳検索結果　
        Public Telno As String '電話番号
        Public Tel_Eda As String    '電話番号枝番号
        Public Post_No As String     '郵便局番号
        Public Jis_Cd As String     'ＪＩＳコード
        Public Name_Kj As String     '名称漢字
        Public Adrs1_Kj As String    '住所１漢字
        Public Adrs2_Kj As String    '住所２漢字
        Public Adrs3_Kj As String    '住所３漢字
        Public Name_Kn As String     '名称カナ
        Public Adrs1_Kn As String    '住所１カナ
        Public Adrs2_Kn As String    '住所２カナ
        Public Adrs3_Kn As String    '住所３カナ
        Public Sex As String         '性別
        Public Kojin_Houjin As String  '個人法人区分
    End Structure


    ''' <summary>
    ''' TELCDCALL calls this with the 15-character input and the 455-character output buffer, and
    ''' reads the result back from that buffer; 0 is the only return value it treats as success.
    ''' </summary>
    Public Declare Function TELCDCAL Lib "TELCD56a.DLL" (ByVal INP_BELL As String, ByVal OUT_BELL As String) As Int32
    Public OUT_REC As OUT_REC_TYPE_AXS_STR
    ''' <summary>
    ''' Both members must be non-Nothing, because TELCDCALL calls PadRight on them before its Try
    ''' block.
    ''' </summary>
    Public Structure IN_REC_TYPE_AXS_STR  '電話帳検索入力
        Public Telno As String '電話番号
        Public Tel_Eda As String   '電話番号枝番号
    End Structure

    ''' <summary>
    ''' 電話番号
    ''' </summary>
    ''' <param name="pInput">入力データ</param>
    ''' <param name="pOnput">戻り　住所名称を取得します</param>
    ''' <returns>Integer 戻り値</returns>
    ''' <remarks></remarks>
    Public Shared Function TELCDCALL(ByVal pInput As IN_REC_TYPE_AXS_STR, ByRef pOnput As OUT_REC_TYPE_AXS_STR) As Integer

        ' Starts at 1 so that if the DLL call throws, the method returns a nonzero code and pOnput
        ' is left as the caller passed it.
        Dim rtn As Integer = 1
        Dim strInput As IN_REC_TYPE_AXS_STR
        strInput = pInput

        Dim str_Input As String = ""
        Dim str_Output As String = ""
        ' Each part is padded and then cut to an exact width: a Telno of 0312345678 becomes
        ' 0312345678 plus two spaces, and a Tel_Eda of 1 becomes 1 plus two spaces, giving 15
        ' characters.
        str_Input = pInput.Telno.PadRight(12).Substring(0, 12) & pInput.Tel_Eda.PadRight(3).Substring(0, 3)

        str_Output = " "
        ' SET_OUT_REC_TYPE reads byte offsets up to 323 from this buffer, so it must stay at least
        ' that long.
        str_Output = str_Output.PadRight(455, " "c)

        Try
            rtn = TELCDCAL(str_Input, str_Output)
        Catch ex As Exception
            WriteErrLog.i(ex, False)
            Return rtn
        End Try

        If rtn = 0 Then
            SET_OUT_REC_TYPE(str_Output, pOnput)
        End If

        Return rtn

    End Function
    ''' <summary>
    ''' 戻り値の１データ分を変数へ
    ''' </summary>
    ''' <param name="strOUT_BELL"></param>
    ''' <param name="OUT_REC"></param>
    ''' <remarks></remarks>
    Private Shared Sub SET_OUT_REC_TYPE(ByVal strOUT_BELL As String, ByRef OUT_REC As OUT_REC_TYPE_AXS_STR)

        ' Offsets below count bytes in Encoding.Default, not characters, so a double-byte
        ' character uses two bytes of a field's width.
        Dim bytData As Byte() = System.Text.Encoding.Default.GetBytes(strOUT_BELL)

        OUT_REC.Telno = System.Text.Encoding.Default.GetString(bytData, 0, 12)
        OUT_REC.Tel_Eda = System.Text.Encoding.Default.GetString(bytData, 12, 3)
        OUT_REC.Post_No = System.Text.Encoding.Default.GetString(bytData, 15, 7)
        OUT_REC.Jis_Cd = System.Text.Encoding.Default.GetString(bytData, 22, 11)
        OUT_REC.Name_Kj = System.Text.Encoding.Default.GetString(bytData, 33, 70).Trim()
        ' Every space is removed from the address fields, not only the padding at the ends,
        ' whereas the name is only trimmed.
        OUT_REC.Adrs1_Kj = System.Text.Encoding.Default.GetString(bytData, 103, 40).Replace(" ", String.Empty)
        OUT_REC.Adrs2_Kj = System.Text.Encoding.Default.GetString(bytData, 143, 40).Replace(" ", String.Empty)
        ' Address 2 joins four segments covering bytes 143 to 322 (40 + 40 + 40 + 60 = 180 bytes).
        OUT_REC.Adrs2_Kj = OUT_REC.Adrs2_Kj & System.Text.Encoding.Default.GetString(bytData, 183, 40).Replace(" ", String.Empty)
        OUT_REC.Adrs2_Kj = OUT_REC.Adrs2_Kj & System.Text.Encoding.Default.GetString(bytData, 223, 40).Replace(" ", String.Empty)
        OUT_REC.Adrs2_Kj = OUT_REC.Adrs2_Kj & System.Text.Encoding.Default.GetString(bytData, 263, 60).Replace(" ", String.Empty)
        OUT_REC.Adrs3_Kj = String.Empty
        ' Address 2 is capped at 50 characters and the rest moves to address 3: a joined address
        ' of 62 characters keeps the first 50 in Adrs2_Kj and puts the last 12 in Adrs3_Kj.
        If OUT_REC.Adrs2_Kj.Length > 50 Then
            OUT_REC.Adrs3_Kj = OUT_REC.Adrs2_Kj.Substring(50)
            OUT_REC.Adrs2_Kj = OUT_REC.Adrs2_Kj.Substring(0, 50)
        End If

    End Sub
    ''' <summary>
    ''' 文字列をバイト配列へ変換する
    ''' </summary>
    ''' <param name="strInString"></param>
    ''' <returns>バイト配列</returns>
    ''' <remarks></remarks>
    Private Shared Function StrToByteArr(ByVal strInString As String) As Byte()
        ' Encodes as UTF-16, two bytes per char; on an exception the result is Nothing.
        Dim unicd As UnicodeEncoding = New UnicodeEncoding
        Try
            '文字列をバイト配列に変換
            StrToByteArr = unicd.GetBytes(strInString)
        Catch ex As Exception
            StrToByteArr = Nothing
        End Try
    End Function

    ''' <summary>
    ''' バイト配列を文字列に変換する
    ''' </summary>
    ''' <param name="bytInByte">バイト配列</param>
    ''' <returns>文字列</returns>
    ''' <remarks></remarks>
    Private Shared Function ByteArrtoStr(ByVal bytInByte() As Byte) As String
        Dim strTemp As String = String.Empty
        Dim unicd As UnicodeEncoding = New UnicodeEncoding
        Dim arrChar As Char() 'バイト配列を格納するchar型配列
        Dim chrTemp As Char

        Try
            ' Decodes the bytes as UTF-16; if decoding throws, the method returns Nothing instead
            ' of an empty string.
            arrChar = unicd.GetChars(bytInByte)
        Catch ex As Exception
            arrChar = Nothing
        End Try

        If Not arrChar Is Nothing Then
            'char型変数を文字列にする
            For Each chrTemp In arrChar
                strTemp &= chrTemp
            Next
        Else
            strTemp = Nothing
        End If

        Return strTemp

    End Function

    ''' <summary>
    ''' 出力用文字配列にデータがあるかチェック
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns>文字列データ</returns>
    ''' <remarks></remarks>
    Private Shared Function CheckNothing(ByVal obj As Object) As String

        ' Nothing maps to an empty string; values that CType can convert to String are returned in
        ' string form, and a failed conversion also gives an empty string.
        If obj Is Nothing Then Return String.Empty

        Dim rtn As String
        Try
            Dim str As String = CType(obj, String)
            rtn = str
        Catch ex As Exception
            rtn = String.Empty
        End Try
        Return rtn

    End Function
End Class

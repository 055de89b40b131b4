' Measures and cuts strings by display width instead of character count, where half-width
' characters count 1 and full-width ones count 2. It encodes Text with EncMode and walks the bytes
' two at a time. CheckUTF16 classifies each 16-bit unit, LpcLength sums those widths, and GetPos
' turns a width position into a byte offset; the substringB overloads combine them to slice the
' encoded bytes and decode the slice back. Subclasses supply the storage behind Text, and EncMode
' is set at construction through the protected setter.
Namespace Utility

    Public MustInherit Class LpcBase
        '1BYTEの定数
        Public Const CON_1BYTE As Integer = 1

        '2BYTEの定数
        Public Const CON_2BYTE As Integer = 2

        '4BYTEの定数
        Public Const CON_4BYTE As Integer = 4

        'BOMの定数
        Public Const CON_BOM As Integer = 0

        'エンコード変数
        Private _EncMode As System.Text.Encoding

        ''' <summary>テキスト</summary>
        Public MustOverride Property Text As String

        ''' <summary>
        ''' デフォルトコンストラクタ
        ''' </summary>
        ''' <remarks>文字列をstringEmptyで初期化します<br />
        ''' Unicode (UTF-16) Encodingにて変換します。</remarks>
        Public Sub New()
            Me.New(String.Empty, System.Text.Encoding.Unicode)
        End Sub

        ''' <summary>
        ''' コンストラクタ（文字コード変換対応)
        ''' </summary>
        ''' <param name="enc">エンコード設定</param>
        ''' <remarks>文字列をstringEmptyで初期化します</remarks>
        Public Sub New(ByVal enc As System.Text.Encoding)
            Me.New(String.Empty, enc)
        End Sub

        ''' <summary>
        ''' コンストラクタ（文字コード変換対応)
        ''' </summary>
        ''' <param name="text">文字列設定</param>
        ''' <param name="enc">エンコード設定</param>
        ''' <remarks>Default Textencodeにて変換します。</remarks>
        Public Sub New(ByVal text As String, ByVal enc As System.Text.Encoding)
            ' Text is overridable, so this runs the subclass setter before the subclass
            ' constructor body and before EncMode is assigned; the setter must work without
            ' relying on either.
            Me.Text = text
            EncMode = enc
        End Sub

        ''' <summary>エンコードモードプロパティ</summary>
        Public Property EncMode As System.Text.Encoding
            Get
                Return _EncMode
            End Get
            Protected Set(ByVal value As System.Text.Encoding)
                _EncMode = value
            End Set
        End Property

        ''' <summary>
        ''' バイト文字数を判定するプロパティー
        ''' </summary>
        ''' <value></value>
        ''' <returns>バイト文字数</returns>
        ''' <remarks>
        ''' 1バイト,2バイト,4バイトの文字を判定し<br/>
        ''' バイト文字数を返します
        ''' </remarks>
        Public ReadOnly Property LpcLength() As Integer
            Get
                ' Each character is read as one two-byte unit, which matches UTF-16. For example,
                ' "Aあ" gives units 0041 and 3042 with widths 1 and 2, so LpcLength is 3.
                Dim utfChrbt() As Byte = _EncMode.GetBytes(Text)
                Dim count As Integer = 0
                Dim length As Integer = 0

                While count < utfChrbt.Count
                    Dim lengthSet As Integer = 2
                    Dim Chrbt(1) As Byte
                    Array.Copy(utfChrbt, count, Chrbt, 0, 2)
                    ' Width 2 is the default. A byte-order mark adds 0, and a surrogate keeps
                    ' width 2 but also skips the following low surrogate, so a pair counts 2 in
                    ' total.
                    Select Case CheckUTF16(_EncMode, Chrbt)
                        Case 0
                            lengthSet = 0
                        Case 1
                            lengthSet = 1
                        Case 4
                            count += 2
                    End Select

                    length += lengthSet

                    count += 2
                End While

                Return length
            End Get
        End Property

        ''' <summary>
        ''' 文字が1～4バイト対象なのか判別するメソッド
        ''' </summary>
        ''' <param name="Chrbt">文字のバイト配列</param>
        ''' <returns>
        ''' 0:制御文字,全角スペース,不明<br/>
        ''' 1:1BYTE文字<br/>
        ''' 2:2Byte(日本語)<br/>
        ''' 4:4バイト文字(ユニコード文字)<br/>
        ''' </returns>
        Public Function CheckUTF16(ByVal Chrbt As Byte()) As Integer
            Return CheckUTF16(EncMode, Chrbt)
        End Function

        ''' <summary>
        ''' 文字が1～4バイト対象なのか判別するメソッド
        ''' </summary>
        ''' <param name="Enc">エンコード設定</param>
        ''' <param name="Chrbt">文字のバイト配列</param>
        ''' <returns>
        ''' 0:制御文字,全角スペース,不明<br/>
        ''' 1:1BYTE文字<br/>
        ''' 2:2Byte(日本語)<br/>
        ''' 4:4バイト文字(ユニコード文字)<br/>
        ''' </returns>
        Public Shared Function CheckUTF16(ByVal Enc As System.Text.Encoding, ByVal Chrbt As Byte()) As Integer
            Dim Chrbt2 As Byte()
            Dim Chr As Integer
            ' Chrbt2 is the caller's array, not a copy, so the reversal changes the caller's
            ' bytes; LpcLength and GetPos pass a new array on each call for this reason.
            Chrbt2 = Chrbt

            ' For an encoding named "Unicode" the unit is taken as little-endian and reversed, so
            ' index 0 holds the high byte.
            If Enc.EncodingName = "Unicode" Then
                Array.Reverse(Chrbt2)
            End If

            ' Multiplying by 16 * 16 shifts the high byte left by eight bits. "あ", stored as 42
            ' 30, becomes 30 42 and Chr = &H3042, which falls to Case Else and returns 2.
            Chr = Chrbt2(0) * 16 * 16 + Chrbt2(1)
            ' Width 1 covers space through &H7D, the overline &H203E and half-width katakana
            ' &HFF61 to &HFF9F. Every other value that is not a byte-order mark or a surrogate
            ' returns 2.
            Select Case Chr
                Case &HFEFF
                    Return 0
                Case &HFFFE
                    Return 0
                Case &H20 To &H7D
                    Return 1
                Case &H203E
                    Return 1
                Case &HFF61 To &HFF9F
                    Return 1
                Case &HD800 To &HDFFF 'ユニコード文字(サロゲートペア)
                    Return 4
                Case Else
                    Return 2
            End Select
        End Function

        ''' <summary>
        ''' バイト配列の中に文字列が何バイト目にあるのか返す
        ''' </summary>
        ''' <param name="bt">バイト配列</param>
        ''' <param name="pos">文字数</param>
        ''' <returns>バイト数</returns>
        Public Function GetPos(ByVal bt As Byte(), ByVal pos As Integer) As Integer
            Return GetPos(EncMode, bt, pos)
        End Function

        ''' <summary>
        ''' バイト配列の中に文字列が何バイト目にあるのか返す
        ''' </summary>
        ''' <param name="Enc">エンコード設定</param>
        ''' <param name="bt">バイト配列</param>
        ''' <param name="pos">文字位置</param>
        ''' <returns>バイト数</returns>
        Public Shared Function GetPos(ByVal Enc As System.Text.Encoding, ByVal bt As Byte(), ByVal pos As Integer) As Integer
            Dim Byte_loc As Integer = 0
            Dim Count As Integer = pos

            ' Count holds the width still to skip; it is bounded by the byte length, and the loop
            ' also stops at the end of the array.
            If Count > bt.Count Then
                Count = bt.Count
            End If

            While Byte_loc < bt.Count

                Dim Chrbt(1) As Byte
                Array.Copy(bt, Byte_loc, Chrbt, 0, 2)

                If Count = 0 Then
                    Exit While
                End If
                Select Case CheckUTF16(Enc, Chrbt)
                    Case 0
                    Case 1
                        Count -= 1
                    Case 2
                        ' A character wider than the remaining width stops the walk at its first
                        ' byte, so a position inside it rounds down. For "Aあb", pos 2 returns byte
                        ' 2 (the start of あ) and pos 3 returns byte 4 (the start of b).
                        If Count < 2 Then Exit While
                        Count -= 2
                    Case 4
                        If Count < 2 Then Exit While
                        Count -= 2
                        ' The extra 2 bytes step past the low surrogate, so a pair advances 4
                        ' bytes for width 2.
                        Byte_loc += 2
                End Select
                Byte_loc += 2
            End While
            Return Byte_loc
        End Function

        ''' <summary>
        ''' 文字列の指定のバイト数から最後を返す
        ''' </summary>
        ''' <param name="startIndex">バイト目数</param>
        ''' <returns>指定のバイト数から最後を返す</returns>
        ''' <remarks>1.2.4バイト関係なく指定のバイト目から最後まで返す</remarks>
        Public Function substringB(ByVal startIndex As Integer) As String
            Dim utfChar As Byte()
            Dim backVal As Integer
            Dim getStartVal As Integer
            Dim strBackVal As Byte()
            Dim i As Integer
            Dim textLength As Integer

            textLength = LpcLength

            ' A negative start, or one at or past the total width, gives an empty result; an empty
            ' Text always does.
            If startIndex < 0 OrElse startIndex > textLength - 1 Then
                Return String.Empty
            End If

            utfChar = EncMode.GetBytes(Text)
            ' The start rounds down to the beginning of a character, so for "Aあb" both
            ' substringB(1) and substringB(2) return "あb".
            getStartVal = Me.GetPos(utfChar, startIndex)
            backVal = utfChar.Count - 1

            ReDim strBackVal(backVal - getStartVal)
            For i = 0 To backVal - getStartVal
                strBackVal(i) = utfChar(getStartVal + i)
            Next
            Return EncMode.GetString(strBackVal)
        End Function

        ''' <summary>
        ''' 文字列の指定のバイト数に数を加えて返す
        ''' </summary>
        ''' <param name="startIndex">バイト目数</param>
        ''' <param name="length">文字数</param>
        ''' <returns>文字列の指定のバイト数に数を加えて返す</returns>
        ''' <remarks>1.2.4バイト関係なく指定のバイト目から数を加えて返す</remarks>
        Public Function substringB(ByVal startIndex As Integer, ByVal length As Integer) As String
            Dim utfChar As Byte()
            Dim strBack As Byte()
            Dim backVal As Integer
            Dim getStartVal As Integer
            Dim strBackVal() As Byte
            Dim i As Integer
            Dim textLength As Integer
            Dim strpostmp As String

            textLength = LpcLength
            strpostmp = Text

            If startIndex < 0 Or startIndex > textLength - 1 Then
                Return ""
            Else
                ' When length exceeds the total width, a copy of Text is right-padded with spaces
                ' to length characters, so the result is filled with trailing spaces.
                If length > textLength Then strpostmp = Text.PadRight(length, Convert.ToChar(" "))
            End If

            Dim o2 As Integer = startIndex
            utfChar = EncMode.GetBytes(strpostmp)
            getStartVal = Me.GetPos(utfChar, startIndex)
            backVal = utfChar.Count - 1
            ReDim strBack(backVal - getStartVal)

            For i = 0 To backVal - getStartVal
                strBack(i) = utfChar(getStartVal + i)
            Next

            getStartVal = 0
            ' The end is measured as width from the start of the tail and rounds down in the same
            ' way, so a full-width character crossing the end is dropped, not split. For "Aあb",
            ' substringB(0, 2) gives "A" and substringB(0, 3) gives "Aあ". A length of 0 makes
            ' backVal -1, which gives an empty array and an empty string.
            backVal = Me.GetPos(strBack, length) - 1

            ReDim strBackVal(backVal - getStartVal)
            For i = 0 To backVal - getStartVal
                strBackVal(i) = strBack(getStartVal + i)
            Next

            Return EncMode.GetString(strBackVal)
        End Function

        ''' <summary>
        ''' TextをOverrideし返す
        ''' </summary>
        ''' <returns>Text</returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            Return Text
        End Function

    End Class

End Namespace

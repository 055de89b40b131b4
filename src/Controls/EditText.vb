' A text box that filters characters by a rule held in its Tag, both as keys are typed and when
' its whole text changes. HandleText is the one test, and it returns True to reject a character.
' OnKeyPress copies that result into Handled, and OnTextChanged rebuilds the text from accepted
' characters within the MaxLength byte limit. OnKeyDown flags Delete and Backspace so the rebuild
' leaves the caret alone, and OnLostFocus rewrites a number with Format while isFormatting makes
' the rebuild keep it.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.Core.Encoding

Namespace Controls

    ''' <summary>
    ''' テキストボックスコントロール
    ''' </summary>
    ''' <remarks>入力規則をサポート</remarks>
    Partial Public Class EditText

        ''' <summary>
        ''' Lets a plain space through HandleText; without it a space, which matches no character
        ''' class, is rejected.
        ''' </summary>
        Private m_AllowSpace As Boolean = False

        Public Sub New()
            MyBase.New()

            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            '初期化を InitializeComponent() 呼び出しの後で追加します。

        End Sub

#Region " プロパティ "
#Region "Value"
        ''' <summary>
        ''' 値を取得、設定する
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Property Value() As Object
            Get
                Return Me.Text
            End Get
            Set(ByVal Value As Object)
                Me.Text = CStr(Value)
            End Set
        End Property
#End Region

#Region "AllowSpace"
        ''' <summary>
        '''    取得、設定する。
        ''' </summary>
        ''' <remarks>
        '''    スペースの入力を許すかどうか
        ''' </remarks>
        Public Property [AllowSpace]() As Boolean
            Get
                Return m_AllowSpace
            End Get
            Set(ByVal Value As Boolean)
                m_AllowSpace = Value
            End Set
        End Property
#End Region

#End Region

        ''' <summary>
        ''' Set by OnKeyDown for Delete or Backspace and cleared by the next OnTextChanged, which
        ''' then leaves the caret where the edit put it.
        ''' </summary>
        Private isKeyDelete As Boolean

        ''' <summary>
        ''' Set by OnLostFocus while it writes the formatted number, so OnTextChanged keeps it
        ''' whole, with the separators that Format puts in.
        ''' </summary>
        Private isFormatting As Boolean

        ''' <summary>
        '''    キーを御した時
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks>
        ''' 
        ''' </remarks>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            ' HandleText returns True for a rejected character, so Handled = True drops the key
            ' before the box takes it.
            e.Handled = HandleText(e.KeyChar)
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>
        '''    テキスト変わった時
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            ' Re-checks the whole text, so pasted or assigned text obeys the same rules as typed
            ' keys. Rejected characters are dropped, and the text is cut at the first character
            ' that would push the Core.Encoding byte count past MaxLength; MaxLength 0 means no
            ' byte limit. A ReadOnly box keeps every character of assigned text. The number that
            ' OnLostFocus formats is kept whole, separators included.
            Dim _array() As Char = Me.Text.ToCharArray
            Dim _txt As String = String.Empty
            Dim _len As Int32
            Dim I As Char
            For Each I In _array
                ' A character is skipped when HandleText rejects it, unless the box is ReadOnly
                ' (HandleText then rejects everything) or a formatted number is being written.
                If HandleText(I) And Not MyBase.ReadOnly And Not isFormatting Then
                    Continue For
                Else
                    ' The byte count covers the text built so far plus this character, so a
                    ' character that would overflow is dropped whole. Example: with MaxLength 4
                    ' and characters of two bytes each, the counts run 2, 4, then 6, so the text
                    ' stops after two characters.
                    _len = Core.Encoding.GetBytes(_txt & I.ToString).Length

                    If _len > MyBase.MaxLength And MyBase.MaxLength > 0 And Not isFormatting Then
                        Exit For
                    End If
                    _txt &= I.ToString
                End If
            Next
            Me.Text = _txt
            ' Otherwise a caret at the start or at or past the end is moved to the end of the
            ' rebuilt text.
            If isKeyDelete Then
                isKeyDelete = False
            Else
                If MyBase.SelectionStart >= Me.Text.Length Or MyBase.SelectionStart = 0 Then
                    MyBase.SelectionStart = Me.Text.Length
                End If
            End If
            MyBase.OnTextChanged(e)
        End Sub

        ''' <summary>
        ''' カンマ区切りの数値形式設定
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns>フォーマット済み文字列</returns>
        ''' <remarks></remarks>
        Protected Function NumbericFormat(ByVal text As String) As String
            If Format Is String.Empty Then Return text
            If text Is String.Empty Then Return text

            Dim tempText As String

            Try
                ' The text is converted by Core.ConvertToDecimal and rendered with the Format
                ' string; for example "1234567" with "#,##0" gives "1,234,567". Any failure is
                ' rethrown with a message naming the format, so it escapes from OnLostFocus.
                tempText = Core.ConvertToDecimal(text).ToString(Format)
            Catch ex As Exception
                Throw New Exception(String.Format("このテキストはフォーマット形「{0}」を変換することができません。", Format))
            End Try

            Return tempText
        End Function

        ''' <summary>
        ''' Returns True when pressChar must be rejected and False when it may stay. ReadOnly
        ''' rejects everything, while Chr(0), an empty or unreadable Tag, and backspace, Ctrl+V,
        ''' Ctrl+C, Ctrl+X and Ctrl+Z are accepted before any class test.
        ''' </summary>
        Private Function HandleText(ByVal pressChar As Char) As Boolean

            Dim _cur As String = Me.Text

            If MyBase.ReadOnly Then
                Return True
            End If

            If pressChar = Chr(0) Then Return False

            Dim _tag As String
            Try
                _tag = Convert.ToString(Tag)
                If _tag Is String.Empty Then
                    Return False
                End If
            Catch
                Return False
            End Try

            '2009/11/26 ADD-BEGIN 文字列記号の禁止機能B対応
            If pressChar = "\b" Or pressChar = ChrW(8) Then
                'BackSpaceだったらOK
                Return False
            ElseIf pressChar = ChrW(22) Then
                'CTRL+V（貼り付け）だったらOK 　2月2日項目名決定後追加
                Return False
            ElseIf pressChar = ChrW(3) Then
                'CTRL+C（コピー貼り付け）だったらOK 　2月2日項目名決定後追加
                Return False
            ElseIf pressChar = ChrW(24) Then
                'CTRL+X（カット）だったらOK 　2月2日項目名決定後追加
                Return False
            ElseIf pressChar = ChrW(26) Then
                'CTRL+Z（アンドゥ）だったらOK 　2月2日項目名決定後追加
                Return False
            End If
            '2009/11/26 ADD-END 文字列記号の禁止機能B対応

            Dim _bytes() As Byte = Nothing
            Dim _current As String = String.Empty


            Try
                _bytes = Core.Encoding.GetBytes(pressChar.ToString)
            Catch
            End Try

            ' The tags "Zip" and "Tel" must match exactly and hand the test to Validator; any
            ' other tag is a set of class letters.
            If _tag.Equals("Zip") Then
                Return Not Validator.IsZip(pressChar)
            ElseIf _tag.Equals("Tel") Then
                Return Not Validator.IsTel(pressChar)
            Else


                '全角1文字
                ' 全角フォームの表示文字
                '@Q；[ＡＺａｚ０-９［］＆％＿｡「」、．・‐～＜＞（）]
                If _bytes.Length = 2 Then
                    If Validator.IsFullWidth(_bytes) Then
                        _current = "Ｎ"
                    End If
                    '半角1文字
                ElseIf Validator.IsHalfKana(_bytes) Then
                    _current = "N"
                    'ISO8859-1
                    ' 半角ローマ文字の表示文字
                    '@      [Ａ-Ｚa-z0-9!*#$%&('+-.,;<>=^_`{/|}~@()"]
                Else
                    ' Other characters are classed "A" for upper-case letters, "a" for lower-case,
                    ' "9" for digits or "S" for punctuation and symbols.
                    If Char.IsUpper(pressChar) And Char.IsLetter(pressChar) Then
                        _current = "A"
                    ElseIf Char.IsLower(pressChar) And Char.IsLetter(pressChar) Then
                        _current = "a"
                    ElseIf Char.IsDigit(pressChar) Then
                        _current = "9"
                    ElseIf Char.IsPunctuation(pressChar) Or Char.IsSymbol(pressChar) Then
                        _current = "S"
                    End If
                End If

                If _current = String.Empty Then
                    '' 入力はスペースだすでに後、スペース可能なコントロールには
                    If pressChar = " " And m_AllowSpace Then
                        Return False
                    End If
                    Return True
                End If

                ' Example: with Tag "A9", a character classed "A" or "9" is accepted, while a
                ' lower-case letter classed "a" is rejected.
                If _tag.IndexOf(_current) >= 0 Then
                    Return False
                End If

                Return True

            End If



        End Function

        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            If Not Me.Format Is String.Empty Then
                ' Only a Tag of exactly "9" with some text is formatted. isFormatting stops
                ' OnTextChanged from dropping the separators, which class as "S" and are not in
                ' "9", and from cutting the result at MaxLength.
                If CStr(Me.Tag) = "9" And Me.Text <> String.Empty Then
                    isFormatting = True
                    Try
                        Me.Text = Me.NumbericFormat(Me.Text)
                    Finally
                        ' Finally clears the flag even when NumbericFormat throws, so later edits
                        ' are filtered again.
                        isFormatting = False
                    End Try
                End If
            End If
            MyBase.SelectionLength = 0
            MyBase.OnLostFocus(e)
        End Sub


        Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
            If e.KeyCode = Windows.Forms.Keys.Delete Or e.KeyCode = Windows.Forms.Keys.Back Then
                isKeyDelete = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

    End Class

End Namespace

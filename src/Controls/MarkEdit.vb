' Text box that shows its text grouped by a separator character when it is not focused, and as
' bare characters while it is being edited. The focus handlers strip or add the separators. Before
' rewriting the text they set a one-shot flag, so OnTextChanged does not clean up that change
' again. Key presses are filtered against the separator and against the character kinds listed in
' the Tag string. MarkFormat derives the group lengths from the Format pattern, and Value and
' FormatedValue read the text back without or with separators.
Option Strict On
Option Explicit On

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Namespace Controls
    ''' <summary>
    ''' 選り分けマークTextBox(マスクに""があり)
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class MarkEdit
        Inherits EditBase

#Region "定数・メンバー定義"
        'デフォルト区切り文字
        Private DEFAULT_FORMAT_SIGN As Char = "-"c

        'フォーカス変更後、テキスト変更カスタマイズをベースでやるかどうか
        'クラスを設計する時に考慮して、複雑にならないよう簡素化のため追加したフラグ。
        '他クラスに影響しないよう修正のみで拡張シナリオ点に極力影響しないよう追加したメンバー
        Private m_IsTextChangedAfterFocusChanged As Boolean = False
#End Region

#Region "コンストラクタ"
        ''' <summary>デフォルトコンストラクタ</summary>
        ''' <remarks>初期化処理大文字ひらがな設定に</remarks>
        Public Sub New()
            MyBase.New()
            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            'デフォルトがひらがないと入力できない！
            Me.ImeMode = Windows.Forms.ImeMode.Off

        End Sub
#End Region

#Region "MaskedTextBox再定義"
        ''' <summary>Text再定義：OnValidating()内で直前にTextプロパティ取得して加工するため、この時点で決定する必要あり</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Property Text() As String
            Get
                '返す値をきめる
                Return MyBase.Text

            End Get
            Set(ByVal value As String)
                'focusを持ってるかどうかによってテキスト変換方法が違う！

                If MyBase.Focused = False Then
                    '=====入力検査済みのデータをうつしてフォーマット形式にする
                    MyBase.Text = Me.MarkFormat(value)
                Else
                    '=====入力中のデータなのでフォーマット形式を取り除く
                    If Me.FormatSign <> "" AndAlso value IsNot Nothing Then
                        ' While focused, every separator is removed, so "123-4567" is stored as
                        ' "1234567"; a Nothing value skips the Replace and is passed through
                        ' unchanged.
                        MyBase.Text = value.Replace(Me.FormatSign, "")
                    Else
                        MyBase.Text = value
                    End If
                End If

            End Set
        End Property

        ''' <summary>Value再定義:フォーカス有無に関わらず区切り文字はない状態に</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Property Value() As Object
            Get
                '=====フォーカスの有無にかかわらず、純粋なデータ（区切り文字なし）
                If (Me.FormatSign <> "") Then
                    ' Reads Text through the override above and removes separators, so the value
                    ' is the same whether or not the control is focused.
                    Return Me.Text.Replace(Me.FormatSign, "")
                Else
                    Return Me.Text
                End If
            End Get
            Set(ByVal Value As Object)
                '=====フォーカスの有無にかかわらず、純粋なデータ（区切り文字なし）
                If (Me.FormatSign <> "") Then
                    ' The stripped string then passes through the Text setter, which regroups it
                    ' with MarkFormat when the control is not focused; Convert.ToString turns
                    ' Nothing into an empty string.
                    Me.Text = Convert.ToString(Value).Replace(Me.FormatSign, "")
                Else
                    Me.Text = Convert.ToString(Value)
                End If
            End Set
        End Property

        ''' <summary>フォーマット済みのデータを返します</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FormatedValue() As Object
            Get
                ' Regroups from the bare characters on every read, so the result has separators
                ' even while the control is focused and Text holds the stripped form.
                If (Me.FormatSign <> "") Then
                    'NOTE 区切り文字があると返されたときここで区切り文字抜くためにTextのセットタイミング増えちゃう。
                    Return MarkFormat(Text.Replace(Me.FormatSign, ""))
                Else
                    Return MarkFormat(Text)
                End If
            End Get
        End Property

#End Region

#Region "オーバーライドイベント"
        ''' <summary>フォーカスゲット再定義</summary>
        ''' <param name="e">イベント引数</param>
        ''' <remarks>フォーカスゲット時には、区切り文字がある場合はそれを取り除いて返します</remarks>
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            '区切り文字を取り除く：区切り文字を持ってる場合のみ
            If (Me.FormatSign <> "") Then
                '区切り文字取り除いた文字リスト
                Dim newStr As String = Me.Text.Replace(Me.FormatSign, String.Empty)

                ' Only rewrites when separators were actually present, so the flag is set only
                ' when a rewrite follows.
                If (Me.Text <> newStr) Then
                    '====テキスト変わったので、OnValidated()イベントはさせないフラグをセット
                    Me.m_IsTextChangedAfterFocusChanged = True

                    ' When this assignment raises OnTextChanged, the flag set just before makes it
                    ' return early instead of running its cleanup.
                    Me.Text = newStr
                End If
            End If

            ' The base handler runs after the text is stripped, so any GotFocus work it does sees
            ' the bare characters.
            MyBase.OnGotFocus(e)
        End Sub

        ''' <summary>フォーカスロスト再定義</summary>
        ''' <param name="e">イベント引数</param>
        ''' <remarks>フォーカスロスト時には、</remarks>
        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            '区切り文字をつけてテキストを置き換えるにどうか：区切り文字がある、マスク属性ある場合のみ
            If (Me.FormatSign <> "") Then
                '区切り文字つけてるのチェック：マスクがある、区切り文字がある場合のみ
                Dim newStr As String

                '区切り文字が取り去ってから区切りを付与することで一貫性を保持
                '(データ取得中に直接書き換えると何度やっても同じにならないのでOnValidated()で処理する)
                newStr = MarkFormat(Me.Text.Replace(Me.FormatSign, String.Empty))

                ' Separators are removed before MarkFormat so repeated focus loss gives the same
                ' grouping, e.g. with Format "###-####" the text "12-34567" is first reduced to
                ' "1234567" and then regrouped.
                If (Me.Text <> newStr) Then
                    '====テキスト変わったので、OnValidated()イベントはさせないフラグをセット
                    Me.m_IsTextChangedAfterFocusChanged = True

                    ' Same one-shot flag as in OnGotFocus, so OnTextChanged does not strip the
                    ' newly added separators back out.
                    Me.Text = newStr
                End If
            End If

            ' The base handler runs last, after the displayed text has been regrouped.
            MyBase.OnLostFocus(e)
        End Sub

        ''' <summary>キー入力再定義</summary>
        ''' <param name="e">イベント引数</param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

            '区切り文字割り込ませず抑制
            If (Me.FormatSign <> "") Then
                ' A typed separator is always discarded; separators enter the text only through
                ' the formatting code.
                If (e.KeyChar = Me.FormatSign) Then
                    e.Handled = True
                End If
            End If

            ' HandleText returns True to reject, so its result goes straight into Handled.
            If e.Handled = False Then
                '文字属性がマッチしてなかったら破棄
                e.Handled = Me.HandleText(e.KeyChar)
            End If

            ' The base is still called for rejected keys, with Handled already True.
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>
        ''' テキスト変更イベント再定義
        ''' </summary>
        ''' <param name="e"></param>
        ''' <remarks></remarks>
        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

            '区切り文字にフォーマットに反応してテキスト変更が入った場合のチェック
            If Me.m_IsTextChangedAfterFocusChanged = True Then
                '一度反応が入ったらリセットしておく
                Me.m_IsTextChangedAfterFocusChanged = False

                ' Returning here also skips MyBase.OnTextChanged, so TextChanged is not raised for
                ' a change made by a focus handler.
                Return
            End If

            'フォーカス変更後などにテキスト変換されたときに区切り文字がいたら抜く

            '文字列を1コづつ調べ、全角文字,区切り文字があればそれを取り除く
            Dim txts() As Char = Me.Text.ToCharArray
            Dim tmpTxt As Char
            ' Works on a copy of Text; Replace drops every occurrence of a character at once, so
            ' later duplicates in the loop change nothing further.
            Dim newStr As String = Me.Text

            For Each tmpTxt In txts
                ' Full-width characters are removed however they reached Text.
                If Validator.IsFullWidth(tmpTxt) Then
                    newStr = newStr.Replace(CType(tmpTxt, String), String.Empty)

                ElseIf tmpTxt = Me.DEFAULT_FORMAT_SIGN Then
                    ' Separators are removed too, so text that arrives with '-' ends up bare
                    ' before the write-back.
                    newStr = newStr.Replace(CType(tmpTxt, String), String.Empty)

                End If
            Next

            ' Writes back through the Text setter, which regroups the value with MarkFormat when
            ' the control is not focused and strips separators when it is.
            Me.Text = newStr

            MyBase.OnTextChanged(e)
        End Sub
#End Region

#Region "メソッド"
        ''' <summary>フォーマット区切り文字を取得します</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FormatSign() As String
            Get
                Return Me.DEFAULT_FORMAT_SIGN.ToString
            End Get
        End Property

        ''' <summary>
        ''' フォーマット形式に
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function MarkFormat(ByVal text As String) As String
            If Me.FormatSign = "" Then
                Return text
            End If
            ' Nothing and "" both compare equal to "" in Visual Basic string comparison, so a
            ' missing or empty Format returns the text unchanged.
            If Me.Format Is String.Empty Or Me.Format = "" Then
                Return text
            End If
            ' Empty or Nothing text is returned as is, so Nothing stays Nothing.
            If text Is String.Empty Or text = "" Then
                Return text
            End If
            Dim aftStr As String
            Dim strFormat() As String
            Dim lens() As Integer

            'テキストの区切り文字を取り除いてから
            text = text.Replace(Me.FormatSign, String.Empty)

            'フォーマット形式から文字数、区切り位置割り出し
            strFormat = Me.Format.Split(New Char() {CType(Me.FormatSign, Char)})

            'フォーマット形式から文字数、区切り位置割り出し
            ReDim lens(strFormat.Length - 1)

            ' Each segment length becomes one group size: "###-####" splits into "###" and "####",
            ' giving lens {3, 4}; a Format without a separator gives a single length.
            For i As Integer = 0 To strFormat.Length - 1
                lens(i) = strFormat(i).Length
            Next

            Try
                'フォーマット文字列に整える
                aftStr = FormatUtility.AddSign(text, CType(Me.FormatSign, Char), lens)
            Catch ex As Exception
                ' Any failure inside FormatUtility.AddSign is replaced by a new Exception naming
                ' the Format; the original exception is not attached.
                Throw New Exception(String.Format("このテキストはフォーマット形「{0}」を変換することができません。", Me.Format))
            End Try

            Return aftStr
        End Function

        ''' <summary>
        ''' テキスト操作
        ''' </summary>
        ''' <param name="pressChar"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function HandleText(ByVal pressChar As Char) As Boolean
            ' Returns True to reject the key and False to accept it, because OnKeyPress copies the
            ' result into Handled. Read-only state, the null character and the separator are
            ' decided before the Tag is read.
            Dim okChars As String
            Dim orgStr As String = Me.Text
            If Me.ReadOnly = True Then Return True
            If pressChar = ControlChars.NullChar Then Return False
            If pressChar = Me.DEFAULT_FORMAT_SIGN Then Return True

            '許されている文字の種類を取得
            Try
                ' The Tag holds the allowed kinds: either the whole word "Zip" or "Tel", or a
                ' string of kind codes such as "A9" for uppercase letters and digits.
                okChars = Convert.ToString(Me.Tag)

                If okChars Is String.Empty Then Return False
            Catch ex As Exception
                ' An empty Tag, or any failure converting it, accepts the key.
                Return False
            End Try

            '=====特殊キーは別処理として返す
            If CStr(pressChar) = "\b" Or pressChar = Chr(Keys.Back) Or pressChar = Chr(22) Or pressChar = Chr(3) Or pressChar = Chr(24) Or pressChar = Chr(26) Then
                ' Backspace and the control characters listed in the condition are accepted before
                ' the kind checks, so editing keys work in any box.
                Return False
            End If

            '=====このキーへの入力を許していいかジャッジ
            Dim baChar As Byte() = Nothing 'NOTE:エラー処理前の初期化
            Try
                ' The byte length under the shared encoding decides between full-width (two bytes)
                ' and single-byte handling below; an encoding failure leaves baChar as Nothing.
                baChar = Utility.Core.Encoding.GetBytes(pressChar.ToString)
            Catch ex As Exception
            End Try

            ' "Zip" and "Tel" are matched as whole Tag values and hand the decision entirely to
            ' Validator, before any kind code is derived.
            If okChars.Equals("Zip") Then
                Return Not Validator.IsZip(pressChar)
            End If
            If okChars.Equals("Tel") Then
                Return Not Validator.IsTel(pressChar)
            End If

            Dim charKind As String = String.Empty

            ' A two-byte character can only be kind "Ｎ" (full-width). A single-byte character is
            ' tested as half-width katakana, then uppercase, lowercase, digit, and punctuation or
            ' symbol, and the first match wins.
            If baChar.Length = 2 Then
                '=====全角カタカナ
                If Validator.IsFullWidth(baChar) Then charKind = "Ｎ"
            Else
                '=====半角カタカナ
                If Validator.IsHalfKana(baChar) Then
                    charKind = "N"
                ElseIf Char.IsUpper(pressChar) And Char.IsLetter(pressChar) Then
                    '=====大文字英字
                    charKind = "A"
                ElseIf Char.IsLower(pressChar) And Char.IsLetter(pressChar) Then
                    '=====小文字英字
                    charKind = "a"
                ElseIf Char.IsDigit(pressChar) Then
                    '=====数値
                    charKind = "9"
                ElseIf Char.IsPunctuation(pressChar) Or Char.IsSymbol(pressChar) Then
                    '=====記号
                    charKind = "S"
                End If
            End If


            ' A character that matches no kind is rejected.
            If charKind = String.Empty Then Return True

            ' Example: with Tag "A9", the key 'b' gives kind "a", which is not found in "A9", so
            ' the key is rejected; the key '7' gives "9" and is accepted.
            If okChars.IndexOf(charKind) >= 0 Then Return False
            Return True
        End Function

        ''' <summary>フォーマットからフォーマット入力区切り文字を取得します</summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetFormatSign() As String
            ' Scans Format for its first character other than '#', so "###-####" gives "-"; an
            ' empty Format or one made only of '#' gives "".
            Dim ix As Integer
            Dim sign As String = String.Empty
            If Me.Format Is String.Empty Or Me.Format = "" Then
                Return ""
            End If
            For ix = 0 To Me.Format.Length - 1
                'NOTE '#'は0からのインデックスなのでここに必ず入ってる
                If Me.Format.Substring(ix, 1) <> "#" Then
                    sign = Me.Format.Substring(ix, 1)
                    Exit For
                End If
            Next

            Return sign

        End Function

#End Region

    End Class
End Namespace

' Turns the edit box into a numeric field limited by sign permission, a number of decimal places,
' and a minimum and maximum. IsNeedKeyNumeric screens each typed character against the text as it
' would look after the key. Backspace, Delete, cut and paste go to handlers that build the
' prospective text and pass it to CheckValueByText, which applies length, range and decimal-place
' rules. On focus the grouping commas are removed for editing, and on leaving NumericFormat
' redisplays the value with the Format string. The m_IsTextChangedAfterFocusChanged flag keeps
' those rewrites from raising TextChanged, and text beginning with a minus is drawn in red.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.ValidateUtility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.SystemUtility
Imports System
Imports System.ComponentModel

Namespace Controls

    Public Class EditNumber
        Inherits EditBase

        Private Const WM_KEYDOWN As Integer = &H100
        Private m_IsTextChangedAfterFocusChanged As Boolean = False

        ''' <summary>
        ''' The range limits are whole-number Longs. CheckMinAndMax widens a non-negative maximum,
        ''' and any negative bound, by 0.99… with DecPlaces nines, so DecMaxValue 100 with DecPlaces
        ''' 2 accepts up to 100.99.
        ''' </summary>
        Private m_AllowMinus As Boolean = False
        Private m_DecMaxValue As Long = 999999999999999999
        Private m_DecMinValue As Long = -999999999999999999
        Private m_DecPlaces As Integer = 2
        Private m_Sign As Boolean = False


        Public Sub New()
            MyBase.New()
            InitializeComponent()
            Me.ImeMode = Windows.Forms.ImeMode.Disable
        End Sub

        Private components As System.ComponentModel.IContainer

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub

        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                ' Text assigned from code while the box is unfocused passes through NumericFormat,
                ' and a value that cannot be converted makes this setter throw. Assignments made
                ' while focused, including those from the key handlers, are stored as given.
                If Not (MyBase.Focused) Then
                    If Not (Me.Format Is String.Empty) Or Not (Me.Format = "") Then
                        MyBase.Text = Me.NumericFormat(value)
                    Else
                        MyBase.Text = value
                    End If
                   
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the displayed text, grouping included; the setter converts with CStr, so Nothing
        ''' becomes an empty string before reaching Text.
        ''' </summary>
        Public Overrides Property Value() As Object
            Get
                Return Me.Text
            End Get
            Set(ByVal value As Object)
                Me.Text = CStr(value)
            End Set
        End Property

        <Description("")> _
        Public Property AllowMinus() As Boolean
            Get
                Return Me.m_AllowMinus
            End Get
            Set(ByVal Value As Boolean)
                Me.m_AllowMinus = Value
            End Set
        End Property

        <Description("")> _
        Public Property DecMaxValue() As Long
            Get
                Return Me.m_DecMaxValue
            End Get
            Set(ByVal Value As Long)
                Me.m_DecMaxValue = Value
            End Set
        End Property

        <Description("")> _
        Public Property DecMinValue() As Long
            Get
                Return Me.m_DecMinValue
            End Get
            Set(ByVal Value As Long)
                Me.m_DecMinValue = Value
            End Set
        End Property

        <Description("")> _
        Public Property DecPlaces() As Integer
            Get
                Return Me.m_DecPlaces
            End Get
            Set(ByVal Value As Integer)
                Me.m_DecPlaces = Value
            End Set
        End Property

        <Description("")> _
        Public Property Sign() As Boolean
            Get
                Return Me.m_Sign
            End Get
            Set(ByVal Value As Boolean)
                Me.m_Sign = Value
            End Set
        End Property

        ''' <summary>
        ''' On a Delete key-down, Del_Syori checks the text that would remain. When it rejects the
        ''' deletion, the message is reported as processed, so the TextBox never deletes.
        ''' </summary>
        Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
            If (msg.Msg = WM_KEYDOWN) Then
                With msg.WParam
                    Dim key As Integer = .ToInt32()
                    If key = System.Convert.ToInt32(Keys.Delete) Then
                        If Not (Me.Del_Syori()) Then
                            Return True
                        End If
                    End If
                    GoTo Label0
                End With
            End If
        Label0:
            Return MyBase.PreProcessMessage(msg)
        End Function

        ''' <summary>
        ''' Control characters are blocked when their handler returns False; every other character
        ''' is blocked unless IsNeedKeyNumeric approves it.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
            If Me.IsControlKey(e) Then
                e.Handled = Not (Me.ListenControlKey(Me, e))
            Else
                e.Handled = Not (Me.IsNeedKeyNumeric(e.KeyChar))
            End If
            MyBase.OnKeyPress(e)
        End Sub

        'フォーカス取得、「，」削除
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            ' Stripping commas lets the user edit bare digits, so "1,234.50" becomes "1234.50";
            ' the flag keeps this rewrite away from TextChanged.
            Dim tmpText As String = Me.Text.Replace(",", "")

            If Me.Text <> tmpText Then
                m_IsTextChangedAfterFocusChanged = True
                Me.Text = tmpText
            End If

            MyBase.OnGotFocus(e)
        End Sub

        'フォーカス消失
        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)

            '数値整形する
            If Not (Me.Format Is String.Empty) Or Not (Me.Format = "") Then
                ' NumericFormat throws for text it cannot convert; such text is left as typed.
                Try
                    Dim strNumeric As String = Me.NumericFormat(Me.Text)

                    ' The flag is set only on a real change, since an identical assignment raises
                    ' no TextChanged and would leave the flag to swallow the next edit. For
                    ' example, with Format "#,##0.00" and a culture that groups with commas,
                    ' "1234.5" becomes "1,234.50".
                    If Me.Text <> strNumeric Then
                        m_IsTextChangedAfterFocusChanged = True
                        Me.Text = strNumeric
                    End If
                Catch
                End Try
            End If

            MyBase.OnLostFocus(e)
        End Sub

        '値が変わった場合
        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            'フラグのチェック
            If Me.m_IsTextChangedAfterFocusChanged Then
                m_IsTextChangedAfterFocusChanged = False
                Return
            End If
            ' Text starting with "-" is drawn red and anything else black; the colour is not
            ' recomputed for the flagged internal rewrites.
            If Me.Text.StartsWith("-") Then
                Me.ForeColor = System.Drawing.Color.Red
            Else
                Me.ForeColor = System.Drawing.Color.Black
            End If
            MyBase.OnTextChanged(e)
        End Sub

        ''' <summary>
        ''' フォーマットを変換する。
        ''' </summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function NumericFormat(ByVal text As String) As String
            'フォーマットが空の場合
            If Me.Format Is String.Empty Or Me.Format = "" Then
                Return text
            End If
            'テキストが空の場合
            If text Is String.Empty Or text = "" Then
                ' A Nothing Format or text compares equal to "" in Visual Basic, so both count as
                ' empty here and are returned unchanged.
                Return text
            End If
            ' Utility.Core.ConvertToDecimal produces the number, and Decimal.ToString applies
            ' Format under the current culture. Any failure is replaced by a plain Exception whose
            ' message names the format, and the original exception is not kept.
            Try
                Return Utility.Core.ConvertToDecimal(text).ToString(Me.Format)
            Catch
                Throw New Exception(String.Format("このテキストはフォーマット形「{0}」を変換することができません。", Me.Format))
            End Try
        End Function

        ''' <summary>
        ''' イベント中に数値、数値範囲が入力されたかを判断 (vbCtrlCの組み合わせキーはコンストラクトメソッドで組み込み)
        ''' </summary>
        ''' <param name="e"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IsNeedKeyNumeric(ByVal pressedChar As Char) As Boolean
            Dim selectionStart As Long
            Dim strvalue As String

            '編集文字列中に小数点を含んでいるか判断
            Dim bolContainSeparator As Boolean
            '編集文字列の文字長を取得
            Dim valueLength As Long

            '小数点の位置
            Dim separatorIndex As Long
            Dim decimalSeparator As Char

            ' The return value means allow the key. Read-only boxes are passed through here
            ' because a ReadOnly TextBox ignores typed characters itself.
            If Me.ReadOnly Then
                Return True
            End If

            ' A minus sign is refused outright unless AllowMinus is set.
            If Me.AllowMinus = False And CStr(pressedChar) = "-" Then
                Return False
            End If

            ' The decimal separator comes from the current culture, and Convert.ToChar requires
            ' that string to be exactly one character.
            decimalSeparator = Convert.ToChar(System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)

            strvalue = Text

            bolContainSeparator = strvalue.IndexOf(decimalSeparator) > (-1)

            valueLength = strvalue.Length

            'カーソルの位置を取得
            selectionStart = Me.SelectionStart
            '小数点の位置を取得
            separatorIndex = strvalue.IndexOf(decimalSeparator)

            ' After this step, strvalue and valueLength describe the text with the selection
            ' removed, while separatorIndex and bolContainSeparator still describe the text before
            ' removal.
            If Me.SelectionLength > 0 Then
                strvalue = strvalue.Remove(Me.SelectionStart, Me.SelectionLength)
                valueLength = strvalue.Length
            End If

            If Char.IsDigit(pressedChar) Then

                ' A digit cannot go in front of an existing minus: with "-5" and the caret at 0,
                ' the minus index 0 is greater than -1, so the digit is refused; at caret 1 it is
                ' allowed.
                If strvalue.IndexOf("-") > (-1) And strvalue.IndexOf("-") > (selectionStart - 1) Then
                    Return False
                End If

                ' Nothing may be typed right after a leading zero, so "0" with the caret at 1
                ' refuses the digit and "05" cannot form; "-0" at caret 2 is treated the same way.
                If (strvalue.StartsWith("0") And selectionStart = 1) _
                    Or (strvalue.StartsWith("-0") And selectionStart = 2) Then
                    Return False
                End If

                '小数点の後
                If bolContainSeparator And (selectionStart > (separatorIndex)) Then
                    '小数点の後の入力桁数が、定義の小数点位置を超えていない場合：入れ可
                    If (selectionStart - separatorIndex) > Me.DecPlaces Then
                        ' Caret positions too far past the separator are refused. With DecPlaces 2
                        ' and "1.23" at caret 4, 4 - 1 = 3 exceeds 2.
                        Return False
                    End If

                    '小数点の後の入力桁数が、定義の小数点位置を超えている場合：置換
                    If (valueLength - separatorIndex) > Me.DecPlaces Then
                        ' When the decimals are already full, the digit overwrites the one after
                        ' the caret instead of being inserted. For example, "1.23" with the caret
                        ' at 3 and key "7" becomes "1.27", the caret moves to 4, and the key
                        ' itself is then blocked. This path does not run the range check.
                        Dim strNew As String = strvalue.Remove(selectionStart, 1)
                        strNew = strNew.Insert(selectionStart, pressedChar.ToString)
                        '値を再設定
                        Me.Text = strNew
                        '置換後、キャレット位置を編集中のキャレット位置の次のキャレット位置に設定
                        Me.SelectionStart = selectionStart + 1
                        Return False
                    End If
                End If

                ' A "0" is refused right after a minus that has more characters following it, and
                ' at position 0 of non-empty text, so "-5" cannot become "-05" and "5" cannot
                ' become "05".
                If CStr(pressedChar) = "0" Then

                    If strvalue.StartsWith("-") And valueLength > 1 _
                        And selectionStart = 1 Then
                        Return False
                    End If

                    If valueLength > 0 And selectionStart = 0 Then
                        Return False
                    End If
                End If

                ' The final check inserts the digit at the caret and tests the range. With
                ' DecMaxValue 99, DecPlaces 0 and text "99" at caret 2, "999" exceeds 99 and the
                ' key is refused.
                If Me.CheckMinAndMax(strvalue.Insert(selectionStart, pressedChar.ToString)) = False Then
                    Return False
                End If

                Return True
            End If

            '小数点入力判断
            If (pressedChar = decimalSeparator) And (Not bolContainSeparator) And (Me.DecPlaces > 0) Then
                '小数点がない時は、入力完了により小数点をテキストボックスに追加
                '小数点の後の、整数部の最大長が、定義された「小数点位置」と等しい場合は、
                '小数点を追加不可にする
                If (valueLength - selectionStart) > Me.DecPlaces Then
                    ' A separator is accepted only when the original text has none and DecPlaces
                    ' is above zero, and only where at most DecPlaces digits follow it. For
                    ' "12345" with DecPlaces 2, caret 3 gives 5 - 3 = 2 and is accepted, while
                    ' caret 2 gives 3 and is refused.
                    Return False
                End If
                Return True
            End If

            ' A minus is accepted only at caret 0 when the text does not already start with one;
            ' every other character falls through to False.
            If CStr(pressedChar) = "-" Then
                If (strvalue.StartsWith("-") = False) And (selectionStart = 0) Then
                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Builds the accepted range from the bounds plus the largest fraction DecPlaces allows.
        ''' DecMaxValue 100, DecMinValue -100 and DecPlaces 2 give -100.99 to 100.99, while a
        ''' non-negative minimum such as 5 is used as it stands.
        ''' </summary>
        Private Function CheckMinAndMax(ByVal argText As String) As Boolean
            Dim decValue As Decimal
            Dim decValueMax As Decimal
            Dim decValueMin As Decimal
            decValue = Utility.Core.ConvertToDecimal(argText)

            If Me.m_DecMaxValue >= 0 Then
                decValueMax = Me.m_DecMaxValue + Me.GetDecMaxValue(Me.m_DecPlaces)
            Else
                decValueMax = Me.m_DecMaxValue - Me.GetDecMaxValue(Me.m_DecPlaces)
            End If

            If Me.m_DecMinValue >= 0 Then
                decValueMin = Me.m_DecMinValue
            Else
                decValueMin = Me.m_DecMinValue - Me.GetDecMaxValue(Me.m_DecPlaces)
            End If
            If decValue > decValueMax Or decValue < decValueMin Then
                Return False
            End If
            Return True
        End Function


        ''' <summary>
        ''' Appends argDecimalLengh nines after "0." and converts the result, so 3 gives 0.999 and 0
        ''' returns zero directly.
        ''' </summary>
        Private Function GetDecMaxValue(ByVal argDecimalLengh As Integer) As Decimal
            Dim intIndex As Integer = 0
            Dim strValue As String = String.Empty
            Dim returnDecValue As Decimal = Nothing
            If argDecimalLengh = 0 Then
                Return Decimal.Zero
            End If
            For intIndex = 0 To argDecimalLengh - 1
                strValue += "9"
            Next
            returnDecValue = Convert.ToDecimal("0." & strValue)
            Return returnDecValue
        End Function

        Protected Overrides Sub OnImeModeChanged(ByVal e As System.EventArgs)
            Me.ImeMode = Windows.Forms.ImeMode.Disable
        End Sub

        ''' <summary>
        ''' Recognises the same control characters as EditDate: Backspace and the codes for Ctrl+C,
        ''' V, X and Z.
        ''' </summary>
        Private Function IsControlKey(ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
            '-----------------------------------------------------------
            'KeyPressイベント中にコントロール文字が入力されたかを判断する
            'コントロール文字入力されている場合、Trueを返す。
            '-----------------------------------------------------------
            'パラメタ
            '   e               KeyPressEventArgs
            '-----------------------------------------------------------

            If e.KeyChar = "\b" Or e.KeyChar = ControlChars.Back Or e.KeyChar = ChrW(22) _
                    Or e.KeyChar = ChrW(3) Or e.KeyChar = ChrW(24) _
                    Or e.KeyChar = ChrW(26) Then
                Return True
            End If

            Return False
        End Function
        ''' <summary>
        ''' Returns the handler's verdict for a recognised control character, where False blocks the
        ''' key; anything else gets True.
        ''' </summary>
        Private Function ListenControlKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) As Boolean
            '-----------------------------------------------------------
            'KeyPressイベント中にコントロール文字が入力された場合の適切処理を行う
            '-----------------------------------------------------------
            'パラメタ
            '   e               KeyPressEventArgs
            '-----------------------------------------------------------

            If Me.IsControlKey(e) Then
                Select Case e.KeyChar
                    Case "\b", ControlChars.Back
                        Return Me.BackSpace_Syori()
                    Case ChrW(3)
                        Return Me.Ctrl_C_Syori()
                    Case ChrW(22)
                        Return Me.Ctrl_V_Syori()
                    Case ChrW(24)
                        Return Me.Ctrl_X_Syori()
                    Case ChrW(26)
                        Return Me.Ctrl_Z_Syori()
                End Select
            End If

            Return True

        End Function
        ''' <summary>
        ''' Builds the text as it would be after Backspace, either with the selection removed or
        ''' with the character before the caret removed, and validates it. An empty result or a
        ''' caret at 0 skips the check, so emptying the box is always allowed. With DecMinValue 10
        ''' and "15" at caret 1, the result "5" is below 10 and the key is refused.
        ''' </summary>
        Private Function BackSpace_Syori() As Boolean
            '編集があったかを判断するするローカル変数
            Dim changedValue As String = String.Empty
            'Backspaceキーのときの処理を行う

            '選択テキストのが存在場合
            If (Me.SelectionLength > 0) Then
                'テキストボックス内容を取得
                '選択した文字列は削除する場合の値を取得
                changedValue = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
            Else
                If Me.SelectionStart > 0 Then
                    changedValue = Me.Text.Remove(Me.SelectionStart - 1, 1)
                End If
            End If

            If changedValue <> String.Empty Then
                'データ検証（検証失敗の場合、Falseを返す。）
                If Me.CheckValueByText(changedValue) = False Then
                    Return False
                End If
            End If

            Return True
        End Function

        Private Function Ctrl_C_Syori() As Boolean

            Return True
        End Function

        Protected Function Ctrl_V_Syori() As Boolean
            Dim intCarletPosition As Integer
            ' Commas are removed because a copied value may carry grouping. The clipboard text is
            ' then checked for allowed characters and for AllowMinus, inserted at the caret after
            ' any selection is removed, and the whole result is validated.
            Dim strClipText As String = Utility.ClipboardUtility.GetClipboardText
            Dim editText As String = String.Empty

            'クリップボード内がカンマ付きの数値であるため、Replaceメソッドでカンマを取り除く
            strClipText = Replace(Utility.ClipboardUtility.GetClipboardText, ",", "")

            ' Read-only boxes block the paste by returning False.
            If Me.ReadOnly Then
                Return False
            End If

            '数値の場合
            If Not IsNumberText(strClipText) Then
                Return False
            End If

            If Me.AllowMinus = False And strClipText.IndexOf("-") > (-1) Then
                Return False
            End If

            '選択テキストのが存在場合
            '選択した文字、貼り付けた後の文字列を作り直す
            If (Me.SelectionLength > 0) Then
                editText = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
            Else
                editText = Me.Text
            End If
            'キャレット位置
            intCarletPosition = Me.SelectionStart

            If editText = String.Empty Then
                editText = strClipText
            Else
                editText = editText.Insert(intCarletPosition, strClipText)
            End If
            'データ検証（検証失敗の場合、Falseを返す。）
            If Me.CheckValueByText(editText) = False Then
                Return False
            End If

            '貼り付け値をテキストボックスに表示
            Me.Text = editText
            ' Returns False even on success because the text has already been set here, so the key
            ' is marked handled rather than passed on for the TextBox's own paste.
            Return False
        End Function

        ''' <summary>
        ''' Only a selection can be cut. The remainder is validated, and an empty remainder is
        ''' always allowed; returning True leaves the copy and removal to the TextBox.
        ''' </summary>
        Private Function Ctrl_X_Syori() As Boolean
            'カット
            'データ検証（検証失敗の場合、Falseを返す。）
            Dim strResult As String = String.Empty

            '選択テキストのが存在場合
            If (Me.SelectionLength > 0) Then
                'テキストボックス内容を取得
                '選択した文字列は削除する場合の値を取得
                strResult = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
                If strResult <> String.Empty Then
                    'データ検証（検証失敗の場合、Falseを返す。）
                    If Me.CheckValueByText(strResult) = False Then
                        Return False
                    End If
                End If
            End If

            Return True
        End Function

        Private Function Ctrl_Z_Syori() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Works like BackSpace_Syori but removes the character at the caret. It is reached through
        ''' PreProcessMessage because Delete produces no KeyPress character, and empty text or a
        ''' caret at the end needs no check.
        ''' </summary>
        Private Function Del_Syori() As Boolean
            '編集があったかを判断するするローカル変数
            Dim changedValue As String = String.Empty

            If Me.Text = String.Empty Then
                Return True
            End If

            '選択テキストのが存在場合
            If (Me.SelectionLength > 0) Then
                'テキストボックス内容を取得
                '選択した文字列は削除する場合の値を取得
                changedValue = Me.Text.Remove(Me.SelectionStart, Me.SelectionLength)
            Else
                If Me.SelectionStart < Me.Text.Length Then
                    changedValue = Me.Text.Remove(Me.SelectionStart, 1)
                End If
            End If

            If changedValue <> String.Empty Then
                'データ検証（検証失敗の場合、Falseを返す。）
                If Me.CheckValueByText(changedValue) = False Then
                    Return False
                End If
            End If

            Return True
        End Function

        ''' <summary>
        ''' Accepts empty text and any mix of characters that Utility.Validator.IsDigit accepts, "-"
        ''' and "."; even "-.-" passes here and is left for CheckValueByText's conversion to judge.
        ''' </summary>
        Private Function IsNumberText(ByVal argText As String) As Boolean
            Dim arrChar As Char()
            Dim char_Renamed As Char
            Dim errChar As String = String.Empty
            '空の場合
            If argText = String.Empty Then
                Return True
            End If
            arrChar = argText.ToCharArray
            For Each char_Renamed In arrChar
                'デジットではなく数点でない場合
                If Utility.Validator.IsDigit(char_Renamed.ToString) = False And CStr(char_Renamed) <> "-" And CStr(char_Renamed) <> "." Then
                    Return False
                End If
            Next
            Return True
        End Function

        Private Function CheckValueByText(ByVal argText As String) As Boolean
            Dim val As Decimal

            '入力値=-の場合
            If argText = "-" Then
                'テキストがマイナス記号のみが、マイナス許可かつ、DecMinValueは０以下の場合
                If Me.AllowMinus = True And Me.DecMinValue <= 0 Then
                    ' A lone minus is a valid intermediate state when negatives are allowed and
                    ' DecMinValue is zero or less.
                    Return True
                End If
                Return False
            End If
            Try
                ' Convert.ToDecimal under the current culture decides whether the text is numeric;
                ' then the raw length, including "-" and ".", is compared with MaxLength.
                val = Convert.ToDecimal(argText)
            Catch ex As Exception
                Return False
            End Try

            '長さのチェック
            If argText.Length > Me.MaxLength Then
                Return False
            End If
            '値の範囲チェック
            If Me.CheckMinAndMax(argText) = False Then
                Return False
            End If
            '小数点以下の長さのチエック
            Dim pointIndex As Integer = argText.IndexOf(".")
            ' Decimal places are counted after a literal ".", so "1.234" has 5 - (1 + 1) = 3 and
            ' is refused when DecPlaces is 2.
            If pointIndex <> -1 Then
                If argText.Length - (pointIndex + 1) > Me.DecPlaces Then
                    Return False
                End If
            End If
            Return True

        End Function
    End Class

End Namespace

' Turns the edit box into a date field typed as bare digits in one of four layouts, chosen by
' DateFormat. Key presses admit digits and a few control characters only. On focus, the slashes
' are stripped so the user edits digits. On validation, FormatDate puts the slashes back and
' parses the result; when it is not a real date, a warning is shown and validation is cancelled.
' m_IsTextChangedAfterFocusChanged lets these internal rewrites of Text skip one TextChanged
' notification, and m_IsDateERR carries a parse failure from FormatDate to OnValidating.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility.ValidateUtility
Imports System
Imports System.ComponentModel

Namespace Controls

    Public Class EditDate
        Inherits EditBase

        ''' <summary>
        ''' Windows message for a key going down; PreProcessMessage checks for it to catch Delete
        ''' before the TextBox acts on it.
        ''' </summary>
        Private Const WM_KEYDOWN As Integer = &H100

        ''' <summary>
        ''' Set just before the control rewrites its own Text; the next OnTextChanged consumes it
        ''' and returns without raising TextChanged.
        ''' </summary>
        Private m_IsTextChangedAfterFocusChanged As Boolean = False

        Private m_IsDateDelete As Boolean = False

        Private m_ZDateFormat As NH_DateTimeFormat = NH_DateTimeFormat.YYYYMMDD

        ''' <summary>
        ''' Set by FormatDate when parsing fails and cleared when parsing succeeds; OnValidating
        ''' reads it to cancel validation and then resets it.
        ''' </summary>
        Private m_IsDateERR As Boolean = False

        Public Sub New()
            MyBase.New()
            InitializeComponent()
            ' The IME stays disabled so only direct keyboard characters arrive; OnImeModeChanged
            ' forces it back if anything changes it.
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
                ' Text assigned from code while the box is unfocused goes through FormatDate, so
                ' an eight-digit string in yyyyMMdd order is shown as yyyy/MM/dd. While focused,
                ' the value is stored raw so the digit-only editing form is kept.
                If Not (MyBase.Focused) Then
                    MyBase.Text = FormatDate(value)
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the displayed text, slashes included; a value that is not a DateTime is
        ''' converted with CStr and then passes through the Text setter.
        ''' </summary>
        Public Overrides Property Value() As Object
            Get
                Return Me.Text
            End Get
            Set(ByVal value As Object)
                ' A DateTime is written in the form DateFormat shows.
                If TypeOf value Is DateTime Then
                    Me.Text = CDate(value).ToString(Choose(m_ZDateFormat - 1, "yyyy/MM/dd", "yy/MM/dd", "yyyy/MM", "yy/MM"))
                Else
                    Me.Text = CStr(value)
                End If

            End Set
        End Property

        <Description("")> _
        Public Property DateFormat() As NH_DateTimeFormat
            Get
                Return Me.m_ZDateFormat
            End Get
            Set(ByVal Value As NH_DateTimeFormat)
                ' MaxLength caps typing at the bare digit count of the layout: 4 for YYMM, 6 for
                ' YYYYMM and YYMMDD, 8 for YYYYMMDD. Any other value leaves MaxLength unchanged.
                Me.m_ZDateFormat = Value
                Select Case Me.m_ZDateFormat
                    Case NH_DateTimeFormat.YYMM
                        Me.MaxLength = 4
                    Case NH_DateTimeFormat.YYYYMM
                        Me.MaxLength = 6
                    Case NH_DateTimeFormat.YYMMDD
                        Me.MaxLength = 6
                    Case NH_DateTimeFormat.YYYYMMDD
                        Me.MaxLength = 8
                End Select
            End Set
        End Property

        Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean
            ' Only a Delete key-down is examined; Del_Syori returns True in this class, so Delete
            ' always continues into base processing.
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

        Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)

            'キーがコントロールキーでない場合
            e.Handled = Me.HandleNum(e.KeyChar)

            'キーがコントロールキーである場合
            If Me.IsControlKey(e) Then
                ' Control characters are blocked only when their handler returns False; every
                ' handler in this class returns True, so Backspace and Ctrl+C, V, X and Z reach
                ' the TextBox.
                e.Handled = Not (Me.ListenControlKey(Me, e))
            Else
                ' Any other character is blocked unless HandleNum reports a digit; for example '/'
                ' or 'a' is swallowed and '5' is let through.
                e.Handled = Me.HandleNum(e.KeyChar)
            End If

            MyBase.OnKeyPress(e)

        End Sub

        'フォーカス取得、「/」削除
        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            ' Removes the separators for editing, so a value shown as yyyy/MM/dd becomes its eight
            ' bare digits, which fits MaxLength.
            Dim tmpText As String = Me.Text.Replace("/", "")

            ' The flag is set only when the text really changes, because an identical assignment
            ' raises no TextChanged and would leave the flag waiting to swallow the next genuine
            ' edit.
            If Me.Text <> tmpText Then
                m_IsTextChangedAfterFocusChanged = True
                Me.Text = tmpText
            End If

            ' Runs after the rewrite so the base class colours the box and selects the digit-only
            ' text.
            MyBase.OnGotFocus(e)
        End Sub

        'フォーカス消失
        Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
            MyBase.OnLostFocus(e)
        End Sub

        'データ検証
        Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
            'フォーマットした日付データを取得
            Dim strDate As String = Me.FormatDate(Me.Text)

            'テキストが変わった時は、「 / 」を付ける
            If Me.Text <> strDate Then
                ' FormatDate both adds slashes and parses. An invalid entry comes back empty, so
                ' the box is cleared, and m_IsDateERR is left set for the check below.
                m_IsTextChangedAfterFocusChanged = True
                Me.Text = strDate
            End If

            ' Cancelling keeps focus in the box after the warning; the flag is reset so the next
            ' validation starts clean.
            If m_IsDateERR Then
                e.Cancel = True
                m_IsDateERR = False
            End If

            '親クラスはOnValidatingメソッドを呼び出す
            MyBase.OnValidating(e)
        End Sub

        '値が変わった場合
        Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
            'フラグのチェック
            If Me.m_IsTextChangedAfterFocusChanged Then
                ' Each flag consumes exactly one change, so handlers of TextChanged never see the
                ' control's own slash insertions or removals.
                m_IsTextChangedAfterFocusChanged = False
                Return
            End If

            MyBase.OnTextChanged(e)
        End Sub

        ''' <summary>
        ''' Forces the IME off again and does not call the base, so ImeModeChanged handlers are not
        ''' notified.
        ''' </summary>
        Protected Overrides Sub OnImeModeChanged(ByVal e As System.EventArgs)
            Me.ImeMode = Windows.Forms.ImeMode.Disable
        End Sub

        ''' <summary>
        ''' 数字が入力されたか判断
        ''' </summary>
        ''' <param name="pressChar"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function HandleNum(ByVal pressChar As Char) As Boolean
            '編集文字列を取得
            Dim strText As String = Me.Text

            Dim strNum As String = "9"
            Dim strInput As String = String.Empty

            ' The return value means block the key. Read-only boxes block everything, and a null
            ' character is allowed. Otherwise, only a Char.IsDigit character becomes "9", which
            ' strNum contains, so it returns False and is allowed. Char.IsDigit also accepts
            ' non-ASCII decimal digits.
            If Me.ReadOnly Then
                Return True
            End If

            ' Comparing a Char with Nothing tests for the null character, code 0.
            If pressChar = Nothing Then
                Return False
            End If

            '数値、小数点の場合
            If Char.IsDigit(pressChar) Then
                strInput = "9"
            End If

            '取得文字列が空白の場合
            If strInput = String.Empty Then
                Return True
            End If

            '入力した文字が文字列に含まない場合
            If strNum.IndexOf(strInput) >= 0 Then
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' 日付を変える
        ''' </summary>
        ''' <param name="argText"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function FormatDate(ByVal argText As String) As String
            ' Empty text returns at once without parsing, so a cleared box passes validation and
            ' m_IsDateERR keeps its previous value.
            If argText = String.Empty Then
                Return String.Empty
            End If

            ' strDate is the text to display, and strValidDate2 is what gets parsed. Year-month
            ' layouts append "/01" for the parse, so YYMM input "1234" is shown as "12/34" and
            ' parsed as "12/34/01", which fails because there is no month 34.
            Dim strDate As String = argText
            Dim strValidDate2 As String = argText
            Select Case m_ZDateFormat
                Case NH_DateTimeFormat.YYMM
                    ' A length other than the exact digit count, or for year-month layouts the
                    ' digit count plus one slash, is passed to Date.Parse as it stands.
                    If strDate.Length = 4 Then
                        '該当フォーマット通りの入力の場合
                        '年月の区切り文字付け実施
                        strDate = strDate.Substring(0, 2) & "/" & strDate.Substring(2, 2)
                        strValidDate2 = strDate & "/01"

                    ElseIf strDate.Length = 5 Then
                        '該当フラグがたっており、かつ、
                        '既に区切り文字が付与済みなの場合
                        '有効チェック時用のデータは年月のあとにday固定で01をセットする
                        strValidDate2 = strDate & "/01"
                    End If
                Case NH_DateTimeFormat.YYYYMM
                    If strDate.Length = 6 Then
                        '該当フォーマット通りの入力の場合
                        '年月の区切り文字付け実施
                        strDate = strDate.Substring(0, 4) & "/" & strDate.Substring(4, 2)
                        strValidDate2 = strDate & "/01"

                    ElseIf strDate.Length = 7 Then
                        '該当フラグがたっており、かつ、
                        '既に区切り文字が付与済みなの場合
                        '有効チェック時用のデータは年月のあとにday固定で01をセットする
                        strValidDate2 = strDate & "/01"
                    End If
                ' Day layouts reformat only the exact digit count; anything else, including an
                ' already slashed value, is parsed unchanged.
                Case NH_DateTimeFormat.YYMMDD
                    If strDate.Length = 6 Then
                        '該当フォーマット通りの入力の場合
                        '年月の区切り文字付け実施
                        strDate = strDate.Substring(0, 2) & "/" & strDate.Substring(2, 2) & "/" & strDate.Substring(4, 2)
                        strValidDate2 = strDate

                    End If
                Case NH_DateTimeFormat.YYYYMMDD
                    If strDate.Length = 8 Then
                        '該当フォーマット通りの入力の場合
                        '年月の区切り文字付け実施
                        strDate = strDate.Substring(0, 4) & "/" & strDate.Substring(4, 2) & "/" & strDate.Substring(6, 2)
                        strValidDate2 = strDate

                    End If
            End Select

            ' Date.Parse follows the current culture's rules, so the order in which it reads the
            ' year, month and day parts depends on that culture.
            Try
                If strValidDate2 <> String.Empty Then
                    Date.Parse(strValidDate2)
                End If
                ' Clearing the flag on success means a later valid entry undoes a failure that
                ' OnValidating has not yet consumed.
                Me.m_IsDateERR = False

                '問題ないので、何もしない

            Catch
                ' The Text setter also calls this while unfocused. An invalid value set from code
                ' therefore shows the same warning and clears the text.
                strDate = String.Empty
                '元々のテキストボックスに入っていた値が有効な値でない場合
                '画面側でなんらかのメッセージングにより、ユーザーに警告するしてフォーカスを外す
                MessageBox.Show("正しい日付を入力して下さい。",
                                "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
                '「Enter」キーイベントを上位へ通知しない
                Me.m_IsDateERR = True
            End Try
            ' Returns the slashed form, the input unchanged when no layout rule applied, or an
            ' empty string after a failed parse.
            Return strDate

        End Function

        ''' <summary>
        ''' Treats Backspace and the characters produced by Ctrl+C (3), Ctrl+V (22), Ctrl+X (24) and
        ''' Ctrl+Z (26) as control keys; ListenControlKey maps these same codes to handlers.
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
        ''' Sends each recognised control character to its handler and returns that handler's
        ''' verdict, where True lets the TextBox process the key; unrecognised characters also get
        ''' True.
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
        ''' Each handler in this class returns True, so recognised control keys keep the TextBox's
        ''' default editing; EditNumber has its own versions that validate the result.
        ''' </summary>
        Private Function BackSpace_Syori() As Boolean
            Return True
        End Function

        Private Function Ctrl_C_Syori() As Boolean
            Return True
        End Function

        Protected Function Ctrl_V_Syori() As Boolean
            Return True
        End Function

        Private Function Ctrl_X_Syori() As Boolean
            Return True
        End Function

        Private Function Ctrl_Z_Syori() As Boolean

            Return True

        End Function

        Private Function Del_Syori() As Boolean
            Return True
        End Function

    End Class

End Namespace

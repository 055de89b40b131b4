' Wraps a System.Text.StringBuilder so text can be built with the usual Append, Insert, Remove and
' Replace calls while keeping LpcBase's width-based LpcLength and substringB. Each Append,
' AppendFormat, AppendLine, Insert, Remove and Replace overload forwards to the one private
' builder and returns Me, so calls can be chained. Text reads the builder's current contents on
' every access, so width measurements see the latest edits, while assigning Text replaces the
' contents. Constructors without an encoding use the class-wide DefaultEncoding, and the builder
' itself is created by the Text setter during base construction.
Namespace Utility
    ''' <summary>
    ''' LpcLength and substringB go through Text, so each call converts and re-encodes the whole
    ''' contents, and its cost grows with the text length.
    ''' </summary>
    Public Class LpcStringBuilder : Inherits LpcBase

        ''' <summary>
        ''' StringBuilderにてバイト文字計算を行う
        ''' </summary>
        ''' <remarks></remarks>
        Private _LpcStringBuilder As System.Text.StringBuilder

        ''' <summary>
        ''' Default用変換配列
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared _DefaultEncoding As System.Text.Encoding = System.Text.Encoding.Unicode

        ''' <summary>
        ''' デフォルトコンストラクタ
        ''' </summary>
        ''' <remarks>文字列をstringEmptyで初期化します<br/>
        ''' _DefaultEncodingにて変換します</remarks>
        Public Sub New()
            ' DefaultEncoding is read only when an instance is built, so changing it later leaves
            ' existing instances on their own EncMode.
            Me.New(String.Empty, _DefaultEncoding)
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="text">文字列設定</param>
        ''' <remarks>Default Encodingにて変換します</remarks>
        Public Sub New(ByVal text As String)
            Me.New(text, _DefaultEncoding)
        End Sub

        ''' <summary>
        ''' コンストラクタ(Encode対応)
        ''' </summary>
        ''' <param name="enc">エンコード設定</param>
        ''' <remarks>文字列はstringEmptyで初期化します</remarks>
        Public Sub New(ByVal enc As System.Text.Encoding)
            Me.New(String.Empty, enc)
        End Sub

        ''' <summary>
        ''' コンストラクタ(Encode対応)
        ''' </summary>
        ''' <param name="text">文字列設定</param>
        ''' <param name="enc">エンコード設定</param>
        Public Sub New(ByVal text As String, ByVal enc As System.Text.Encoding)
            ' The base constructor assigns Text, which runs the overridden setter below and
            ' creates the builder holding text before this call returns.
            MyBase.New(text, enc)
            ' The setter has already created the builder at this point, so this check only creates
            ' one when it is still Nothing and never discards the text just set.
            If _LpcStringBuilder Is Nothing Then
                _LpcStringBuilder = New System.Text.StringBuilder
            End If
        End Sub

        ''' <summary>
        ''' Default用変換プロパティー
        ''' </summary>
        ''' <value>DefaultEncoding</value>
        ''' <returns>DefaultEncoding(共通)</returns>
        ''' <remarks></remarks>
        Public Shared Property DefaultEncoding As System.Text.Encoding
            Get
                Return _DefaultEncoding
            End Get
            Set(ByVal value As System.Text.Encoding)
                ' The value is shared by all LpcStringBuilder instances, and it is separate from
                ' LpcString's own default.
                _DefaultEncoding = value
            End Set
        End Property

        ''' <summary>
        ''' テキスト
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks> StringBuilder系クラスとのオーバーロード調整用プロパティー<br />
        ''' Set処理(Text = "aaa") はStringBuilderクラスでは完全に破棄処理となっているため<br/>
        ''' _LpcStringBuilder.Append(text) にて追加処理とする<br/>
        ''' ただし、この処理は<br />
        ''' LpcStringBuilderをStringの代わりに使用する場合であり、<br />
        ''' この処理で問題となる<br />
        ''' LpcStringBuilder型変数へset処理を行った場合には<br />
        ''' メモリーリークをする恐れがあるため推奨しない</remarks>
        Public Overrides Property Text As String
            Get
                ' A new string is built on every read. substringB reads Text once through
                ' LpcLength and again for the bytes, so one call converts the builder at least
                ' twice.
                Return _LpcStringBuilder.ToString
            End Get
            Set(ByVal value As String)
                ' オブジェクトされていない場合にnewする
                If _LpcStringBuilder Is Nothing Then
                    ' Lazy creation is needed because this setter first runs from LpcBase's
                    ' constructor, before any LpcStringBuilder code has set the field.
                    _LpcStringBuilder = New System.Text.StringBuilder
                End If

                ' 生成されている内容を解放する
                If _LpcStringBuilder.Length > 0 Then
                    ' Clearing and then appending keeps the same builder instance, so assignment
                    ' replaces the contents: after Append("ab"), setting Text to "c" leaves "c",
                    ' not "abc".
                    _LpcStringBuilder.Remove(0, _LpcStringBuilder.Length)
                End If

                ' Appending Nothing adds no characters, so assigning Nothing leaves the builder
                ' empty.
                _LpcStringBuilder.Append(value)
            End Set
        End Property

        ''' <summary>LpcStringBuilder インスタンスの最大容量を取得または設定します。</summary>
        ''' <returns></returns>
        Public Property Capacity As Integer
            Get
                Return _LpcStringBuilder.Capacity
            End Get
            Set(ByVal value As Integer)
                ' Capacity counts characters, not the width units of LpcLength. A value below
                ' Length makes StringBuilder throw ArgumentOutOfRangeException.
                _LpcStringBuilder.Capacity = value
            End Set
        End Property

        ''' <summary>LpcStringBuilder インスタンスの最大容量を取得します。</summary>
        ''' <returns></returns>
        Public ReadOnly Property MaxCapacity As Integer
            Get
                Return _LpcStringBuilder.MaxCapacity
            End Get
        End Property

        ''' <summary>指定現在の LpcStringBuilder オブジェクト内のインデックス位置にある文字を取得または設定します。</summary>
        ''' <param name="index"></param>
        ''' <returns></returns>
        Default Public Property Chars(ByVal index As Integer) As Char
            Get
                ' index is a character index, not a width position as in substringB, and a
                ' surrogate pair occupies two indexes.
                Return _LpcStringBuilder.Chars(index)
            End Get
            Set(ByVal value As Char)
                _LpcStringBuilder.Chars(index) = value
            End Set
        End Property

        ''' <summary> LpcStringBuilder 内の現在の文字列の長さを取得します。</summary>
        Public ReadOnly Property Length As Integer
            Get
                ' Length counts UTF-16 characters and can differ from LpcLength: for "Aあ", Length
                ' is 2 while LpcLength is 3.
                Return _LpcStringBuilder.Length
            End Get
        End Property

        ''' <summary>LpcStringBuilder の末尾に情報を追加します。</summary>
        ''' <typeparam name="T"></typeparam>
        ''' <param name="value">追加する任意の型の値。</param>
        ''' <returns></returns>
        ''' <remarks>値ではなく、複数の文字列に使用した場合の挙動未検証</remarks>
        Public Function Append(Of T)(ByVal value As T) As LpcStringBuilder
            ' T has no constraint, so inside this generic body the call resolves to
            ' StringBuilder.Append(Object), which appends value.ToString(). An Integer 5 appends
            ' "5", and a Char array appends its type name, not its characters.
            _LpcStringBuilder.Append(value)
            Return Me
        End Function

        ''' <summary>LpcStringBuilder の末尾に繰り返しの string 表現を追加します。</summary>
        ''' <param name="c">string に追加する Unicode 文字。</param>
        ''' <param name="cnt">語尾に表示する繰り返し数。</param>
        ''' <returns></returns>
        Public Function Append(ByVal c As Char, ByVal cnt As Integer) As LpcStringBuilder
            ' This appends cnt copies of c. A cnt of 0 appends nothing, and a negative cnt makes
            ' StringBuilder throw.
            _LpcStringBuilder.Append(c, cnt)
            Return Me
        End Function

        ''' <summary>LpcStringBuilder の末尾に、複数の文字の文字列のように文字配列を追加します。</summary>
        ''' <param name="c">追加する文字の文字列を表す文字の配列。</param>
        ''' <param name="startIndex">最初に使用する文字のインデックス位置。</param>
        ''' <param name="charCount">使用する文字数。</param>
        ''' <returns></returns>
        Public Function Append(ByVal c() As Char, ByVal startIndex As Integer, ByVal charCount As Integer) As LpcStringBuilder
            _LpcStringBuilder.Append(c, startIndex, charCount)
            Return Me
        End Function

        ''' <summary>LpcStringBuilder の末尾に、複数の文字の文字列のように文字配列を追加します。</summary>
        ''' <param name="text">追加する文字列の文字部分文字列。</param>
        ''' <param name="startIndex">最初に使用する文字のインデックス位置。</param>
        ''' <param name="charCount">使用する文字数。</param>
        ''' <returns></returns>
        Public Function Append(ByVal text As String, ByVal startIndex As Integer, ByVal charCount As Integer) As LpcStringBuilder
            ' Append("abcdef", 2, 3) adds "cde"; the range must lie inside text or StringBuilder
            ' throws.
            _LpcStringBuilder.Append(text, startIndex, charCount)
            Return Me
        End Function

        ''' <summary>現在の文字列に、1 つまたは複数のオブジェクトの文字列表現に書式設定を適用したテキストを末尾に追加します。</summary>
        ''' <param name="formatStr"></param>
        ''' <param name="values"></param>
        ''' <returns></returns>
        Public Function AppendFormat(ByVal formatStr As String, ByVal ParamArray values() As Object) As LpcStringBuilder
            ' values is passed on as one array, so AppendFormat("{0}-{1}", 1, 2) adds "1-2". A
            ' placeholder past the array end throws FormatException.
            _LpcStringBuilder.AppendFormat(formatStr, values)
            Return Me
        End Function

        ''' <summary>既定の行終端記号を LpcStringBuilder の末尾に追加します。</summary>
        ''' <returns></returns>
        Public Function AppendLine() As LpcStringBuilder
            ' The terminator is Environment.NewLine, which on Windows is CR and LF; CheckUTF16
            ' sends each to Case Else, so the pair adds 4 to LpcLength.
            _LpcStringBuilder.AppendLine()
            Return Me
        End Function

        ''' <summary>既定の行終端記号が後に続く指定した文字列の LpcStringBuilder の末尾にコピーを追加します。改行コードが入る</summary>
        ''' <param name="text"></param>
        ''' <returns></returns>
        Public Function AppendLine(ByVal text As String) As LpcStringBuilder
            ' This matches Append(text) followed by AppendLine().
            _LpcStringBuilder.AppendLine(text)
            Return Me
        End Function

        ''' <summary>指定したインデックス位置に情報を挿入します。</summary>
        ''' <typeparam name="T">型</typeparam>
        ''' <param name="index">文字の挿入を開始する位置。</param>
        ''' <param name="value">挿入するオブジェクト。</param>
        ''' <returns></returns>
        ''' <remarks>型の違う値や、文字列を挿入した場合の挙動不明</remarks>
        Public Function Insert(Of T)(ByVal index As Integer, ByVal value As T) As LpcStringBuilder
            ' As in Append(Of T), the call resolves to StringBuilder.Insert(Integer, Object) and
            ' inserts value.ToString(). index must be between 0 and Length.
            _LpcStringBuilder.Insert(index, value)
            Return Me
        End Function

        ''' <summary> 指定した文字を LpcStringBuilder に、指定したインデックス位置から複数回挿入します。</summary>
        ''' <param name="index"> 挿入を開始するインデックス位置。</param>
        ''' <param name="c">挿入する Unicode 文字。</param>
        ''' <param name="cnt">挿入する回数。</param>
        ''' <returns></returns>
        Public Function Insert(ByVal index As Integer, ByVal c As Char, ByVal cnt As Integer) As LpcStringBuilder
            ' Char widens to String here, so this uses StringBuilder's repeat-insert: Insert(0,
            ' "*"c, 3) on "ab" gives "***ab".
            _LpcStringBuilder.Insert(index, c, cnt)
            Return Me
        End Function

        ''' <summary>指定した文字配列部分文字列を LpcStringBuilder に挿入します。</summary>
        ''' <param name="index">挿入を開始するインデックス位置。</param>
        ''' <param name="c">挿入する文字の文字列を表す文字の配列。</param>
        ''' <param name="startIndex">使用する文字配列部分文字列の開始インデックス位置。</param>
        ''' <param name="charCount">挿入する文字の数。</param>
        ''' <returns></returns>
        Public Function Insert(ByVal index As Integer, ByVal c() As Char, ByVal startIndex As Integer, ByVal charCount As Integer) As LpcStringBuilder
            ' Insert(1, {"x"c, "y"c, "z"c}, 1, 2) on "ab" gives "ayzb".
            _LpcStringBuilder.Insert(index, c, startIndex, charCount)
            Return Me
        End Function

        ''' <summary>指定した文字列部分文字列を LpcStringBuilder に挿入します。</summary>
        ''' <param name="index">挿入の開始位置。</param>
        ''' <param name="text">挿入する文字列。</param>
        ''' <param name="startIndex">使用する文字列部分文字列の開始文字位置。</param>
        ''' <returns></returns>
        Public Function Insert(ByVal index As Integer, ByVal text As String, ByVal startIndex As Integer) As LpcStringBuilder
            ' The third argument is a start position within text, and everything from there to the
            ' end is inserted: Insert(0, "hello", 3) on "ab" gives "loab". text must not be
            ' Nothing because Substring is called on it.
            _LpcStringBuilder.Insert(index, text.Substring(startIndex))
            Return Me
        End Function

        ''' <summary>
        ''' LpcStringBuilder の現在の最大容量を確認します。
        ''' </summary>
        ''' <param name="capacity"></param>
        ''' <returns></returns>
        Public Function EnsureCapacity(ByVal capacity As Integer) As Integer
            ' Returns the resulting capacity, which is at least capacity; the buffer only grows.
            Return _LpcStringBuilder.EnsureCapacity(capacity)
        End Function

        ''' <summary>指定したインデックス位置にある文字列から始まって、文字列内の指定した文字数を削除します。</summary>
        ''' <param name="startIndex"></param>
        ''' <param name="length"></param>
        ''' <returns></returns>
        Public Function Remove(ByVal startIndex As Integer, ByVal length As Integer) As LpcStringBuilder
            ' Both arguments are character positions, not widths, so Remove(1, 1) on "Aあb" leaves
            ' "Ab".
            _LpcStringBuilder.Remove(startIndex, length)
            Return Me
        End Function

        ''' <summary>この LpcStringBuilder オブジェクトの各 oldChar 文字をダミー文字で置き換えます。</summary>
        ''' <param name="oldChar"></param>
        ''' <param name="newChar"></param>
        ''' <returns></returns>
        Public Function Replace(ByVal oldChar As Char, ByVal newChar As Char) As LpcStringBuilder
            _LpcStringBuilder.Replace(oldChar, newChar)
            Return Me
        End Function

        ''' <summary> この LpcStringBuilder オブジェクト内にある各文字列オカレンスを、別の文字列で置き換えます。</summary>
        ''' <param name="oldValue"></param>
        ''' <param name="newValue"></param>
        ''' <returns></returns>
        Public Function Replace(ByVal oldValue As String, ByVal newValue As String) As LpcStringBuilder
            ' A newValue of Nothing deletes each occurrence, and an oldValue of Nothing makes
            ' StringBuilder throw.
            _LpcStringBuilder.Replace(oldValue, newValue)
            Return Me
        End Function

        ''' <summary>文字列内の、指定した 1 つの範囲内で発生する文字を置換します。</summary>
        ''' <param name="oldChar"></param>
        ''' <param name="newChar"></param>
        ''' <param name="startIndex"></param>
        ''' <param name="count"></param>
        ''' <returns></returns>
        Public Function Replace(ByVal oldChar As Char, ByVal newChar As Char, ByVal startIndex As Integer, ByVal count As Integer) As LpcStringBuilder
            ' Only characters from startIndex through startIndex + count - 1 are examined, so
            ' Replace("a"c, "x"c, 1, 2) on "aaaa" gives "axxa".
            _LpcStringBuilder.Replace(oldChar, newChar, startIndex, count)
            Return Me
        End Function

        ''' <summary>文字列内の、指定した 1 つの範囲内で発生する文字列を置換します。</summary>
        ''' <param name="oldValue"></param>
        ''' <param name="newValue"></param>
        ''' <param name="startIndex"></param>
        ''' <param name="count"></param>
        ''' <returns></returns>
        Public Function Replace(ByVal oldValue As String, ByVal newValue As String, ByVal startIndex As Integer, ByVal count As Integer) As LpcStringBuilder
            ' A match must lie wholly inside the range. Replace("ab", "X", 0, 3) on "abab" gives
            ' "Xab" because the second "ab" ends outside the first three characters.
            _LpcStringBuilder.Replace(oldValue, newValue, startIndex, count)
            Return Me
        End Function

        ''' <summary>文字列の指定のバイト数から最後をSystem.Text.StringBuilderで返す</summary>
        ''' <param name="startIndex">文字列の開始のバイトを設定</param>
        ''' <returns>文字列の指定のバイト数から最後を返す</returns>
        Public Overloads Function substringSB(ByVal startIndex As Integer) As System.Text.StringBuilder
            Dim textLength As Integer = LpcLength
            Dim newsb As New System.Text.StringBuilder
            ' The width-based slice is copied into a new StringBuilder, so editing the result does
            ' not change this instance.
            newsb.Append(substringB(startIndex))
            Return newsb
        End Function

        ''' <summary>文字列の指定のバイト数にプラスをSystem.Text.StringBuilderで返す</summary>
        ''' <param name="startIndex">開始のバイト数</param>
        ''' <param name="length">実質の長さ</param>
        ''' <returns>文字列の指定のバイト数にプラスを返す</returns>
        Public Overloads Function substringSB(ByVal startIndex As Integer, ByVal length As Integer) As System.Text.StringBuilder
            Dim newsb As New System.Text.StringBuilder
            ' This has the same rounding and padding as substringB(startIndex, length); on "Aあb",
            ' substringSB(0, 2) holds "A", and any padding applies only to the copy.
            newsb.Append(substringB(startIndex, length))
            Return newsb
        End Function

    End Class
End Namespace

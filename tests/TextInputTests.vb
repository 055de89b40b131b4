Imports System.Windows.Forms
Imports Xunit
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

''' <summary>
''' Character rules: which characters EditText takes for its Tag kinds, its Shift-JIS byte
''' limit and Zip/Tel through Validator; which keys EditNumber takes (digits, decimals, minus).
''' </summary>
Public Class TextInputTests

    ''' <summary>
    ''' This is the per-test set-up shared with the other test classes: the database is made once
    ''' per run and the login context is set each time.
    ''' </summary>
    Public Sub New()
        TestDb.Init()
    End Sub

    ' A typed key as the form's message loop delivers it to the control's OnKeyPress: True when the control takes it.
    Private Shared Function Takes(ByVal onKeyPress As Action(Of KeyPressEventArgs), ByVal c As Char) As Boolean
        ' Handled starts False and the control sets it to reject the key, so Takes returns True
        ' only when it is left False.
        Dim e As New KeyPressEventArgs(c)
        onKeyPress(e)
        Return Not e.Handled
    End Function

    ''' <summary>
    ''' OnKeyPress is protected, so only a subclass can pass it to Takes as a delegate.
    ''' </summary>
    Private Class NumberBox
        Inherits EditNumber
        Public Function Takes(ByVal c As Char) As Boolean
            Return TextInputTests.Takes(AddressOf OnKeyPress, c)
        End Function
    End Class

    Private Class TextBoxUnderTest
        Inherits EditText
        Public Function Takes(ByVal c As Char) As Boolean
            Return TextInputTests.Takes(AddressOf OnKeyPress, c)
        End Function
    End Class

    ''' <summary>
    ''' Tag and AllowSpace are set before Text so the filtering done on assignment already uses
    ''' them; the value read back is what the control kept.
    ''' </summary>
    Private Shared Function Filtered(ByVal tag As String, ByVal text As String, Optional ByVal allowSpace As Boolean = False) As String
        Using box As New EditText()
            box.Tag = tag
            box.AllowSpace = allowSpace
            box.Text = text
            Return box.Text
        End Using
    End Function

    <Fact>
    Public Sub EditText_TagKindsKeepOnlyTheirCharacters()
        Assert.Equal("12", Filtered("9", "a1b2"))
        Assert.Equal("AB", Filtered("A", "AaBb1"))
        Assert.Equal("ab", Filtered("a", "AaBb1"))
        Assert.Equal("-!", Filtered("S", "a-1!"))
        ' Full-width Ｎ keeps the full-width あ and Ａ and drops the half-width a and ｱ; the
        ' half-width N on the next line keeps only the half-width kana.
        Assert.Equal("あＡ", Filtered("Ｎ", "aあｱＡ"))
        Assert.Equal("ｱｲ", Filtered("N", "aｱあｲ"))
        Assert.Equal("A1", Filtered("A9", "A1a-"))
        Assert.Equal("a b!", Filtered("", "a b!"))                  ' no Tag: everything
        Assert.Equal("AB", Filtered("A", "A B"))                    ' space only with AllowSpace
        Assert.Equal("A B", Filtered("A", "A B", True))
    End Sub

    <Fact>
    Public Sub EditText_TypedKeysFollowTheTag()
        Using box As New TextBoxUnderTest()
            box.Tag = "9"
            Assert.True(box.Takes("5"c))
            Assert.False(box.Takes("x"c))
            Assert.True(box.Takes(ChrW(8)))                        ' Backspace and Ctrl+V stay usable
            Assert.True(box.Takes(ChrW(22)))
            ' With MaxLength 7 and seven digits, formatting on leaving the field adds two commas
            ' for nine characters, and the test expects all of them kept.
            box.Format = "#,##0"
            box.MaxLength = 7
            box.Text = "1234567"
            CallProtected(box, "OnLostFocus", EventArgs.Empty)
            Assert.Equal("1,234,567", box.Text)                 ' the formatted number stays whole
        End Using
    End Sub

    <Fact>
    Public Sub EditText_MaxLengthCountsShiftJisBytes()
        Using box As New EditText()
            box.MaxLength = 5
            ' The limit is five bytes: あいう needs 6, so う is cut; ab plus あ is 4, and い would make
            ' 6; six half-width kana are 6 bytes, so the last one goes.
            box.Text = "あいう"
            Assert.Equal("あい", box.Text)
            box.Text = "abあい"
            Assert.Equal("abあ", box.Text)
            box.Text = "ｱｲｳｴｵｶ"                                   ' half-width kana: 1 byte each
            Assert.Equal("ｱｲｳｴｵ", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EditText_ZipAndTelThroughValidator()
        ' Zip keeps digits and the hyphen, dropping 〒 and a; Tel also keeps the parentheses and
        ' drops the space and the trailing text.
        Assert.Equal("123-4567", Filtered("Zip", "〒123-4567a"))
        Assert.Equal("(03)1234-5678", Filtered("Tel", "(03)1234-5678 内線"))
        ' Zip drops the parentheses and does not reformat what is left, so no hyphen is added.
        Assert.Equal("0312", Filtered("Zip", "(03)12"))
    End Sub

    <Fact>
    Public Sub EditNumber_TakesDigitsNotLetters()
        Using box As New NumberBox()
            Assert.True(box.Takes("7"c))
            Assert.False(box.Takes("a"c))
            Assert.False(box.Takes(" "c))
            ' With the caret after a lone 0, another digit would give a number with a leading
            ' zero.
            box.Text = "0"
            box.SelectionStart = 1
            Assert.False(box.Takes("5"c))                           ' no digit after a leading 0
        End Using
    End Sub

    <Fact>
    Public Sub EditNumber_DecimalPlaces()
        Using box As New NumberBox()
            ' With DecPlaces 2, a separator is taken after 12; with 1.23 and the caret at the end,
            ' a third decimal and a second separator are refused; with 0 places, no separator is
            ' taken.
            box.DecPlaces = 2
            box.Text = "12"
            box.SelectionStart = 2
            Assert.True(box.Takes("."c))
            box.Text = "1.23"
            box.SelectionStart = 4
            Assert.False(box.Takes("4"c))                           ' a third decimal
            Assert.False(box.Takes("."c))                           ' a second separator
            box.DecPlaces = 0
            box.Text = "12"
            box.SelectionStart = 2
            Assert.False(box.Takes("."c))
        End Using
    End Sub

    <Fact>
    Public Sub EditNumber_MinusOnlyWhenAllowedAndFirst()
        Using box As New NumberBox()
            ' A minus is refused until AllowMinus is set, and then it is taken only at position 0
            ' while the text has no minus yet.
            box.Text = "5"
            box.SelectionStart = 0
            Assert.False(box.Takes("-"c))
            box.AllowMinus = True
            Assert.True(box.Takes("-"c))
            box.SelectionStart = 1
            Assert.False(box.Takes("-"c))
            box.Text = "-5"
            box.SelectionStart = 0
            Assert.False(box.Takes("-"c))                           ' only once
            Assert.False(box.Takes("3"c))                           ' no digit before the minus
        End Using
    End Sub

End Class

''' <summary>
''' キー文字列保持クラス
''' </summary>
''' <remarks></remarks>
Public Class KeyMap

    ''' <summary>
    ''' キーコードに対応するキーコード文字列を取得します。
    ''' </summary>
    ''' <param name="keyname"> 実キーコード文字列</param>
    ''' <returns>キーコード文字列 </returns>
    ''' <remarks></remarks>
    Public Shared Function GetKeyCode(ByVal keyname As String) As Integer

        ' The result is the Integer value of a System.Windows.Forms.Keys member. Control, Alt and
        ' Shift are modifier flag bits above the key-code range, so a modifier result can be
        ' combined with Or and a letter or function-key result into one shortcut value.
        Dim rValue As Integer

        ' Each case label must match the whole keyname as written: modifiers are spelled "Ctrl",
        ' "Alt" and lower-case "shift", letters are single upper-case characters, and function
        ' keys run from "F1" to "F12".
        Select Case keyname
            Case "Ctrl"
                rValue = Keys.Control
            Case "Alt"
                rValue = Keys.Alt
            Case "shift"
                rValue = Keys.Shift
            Case "A"
                rValue = Keys.A
            Case "B"
                rValue = Keys.B
            Case "C"
                rValue = Keys.C
            Case "D"
                rValue = Keys.D
            Case "E"
                rValue = Keys.E
            Case "F"
                rValue = Keys.F
            Case "G"
                rValue = Keys.G
            Case "H"
                rValue = Keys.H
            Case "I"
                rValue = Keys.I
            Case "J"
                rValue = Keys.J
            Case "K"
                rValue = Keys.K
            Case "L"
                rValue = Keys.L
            Case "M"
                rValue = Keys.M
            Case "N"
                rValue = Keys.N
            Case "O"
                rValue = Keys.O
            Case "P"
                rValue = Keys.P
            Case "Q"
                rValue = Keys.Q
            Case "R"
                rValue = Keys.R
            Case "S"
                rValue = Keys.S
            Case "T"
                rValue = Keys.T
            Case "U"
                rValue = Keys.U
            Case "V"
                rValue = Keys.V
            Case "W"
                rValue = Keys.W
            Case "X"
                rValue = Keys.X
            Case "Y"
                rValue = Keys.Y
            Case "Z"
                rValue = Keys.Z
            Case "F1"
                rValue = Keys.F1
            Case "F2"
                rValue = Keys.F2
            Case "F3"
                rValue = Keys.F3
            Case "F4"
                rValue = Keys.F4
            Case "F5"
                rValue = Keys.F5
            Case "F6"
                rValue = Keys.F6
            Case "F7"
                rValue = Keys.F7
            Case "F8"
                rValue = Keys.F8
            Case "F9"
                rValue = Keys.F9
            Case "F10"
                rValue = Keys.F10
            Case "F11"
                rValue = Keys.F11
            Case "F12"
                rValue = Keys.F12
            ' Any name not listed, including Nothing, yields 0, which is the value of Keys.None,
            ' so callers can test for zero to detect an unmapped name.
            Case Else
                rValue = 0
        End Select

        ' For example, "A" returns 65 and "F5" returns 116, the Keys values of those keys.
        Return rValue

    End Function

End Class

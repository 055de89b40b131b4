Imports System.Windows.Forms

Namespace Utility
    ''' <summary>
    ''' クリップボード操作
    ''' </summary>
    Public Class ClipboardUtility

        ''' <summary>
        ''' クリップボードのテキストを取得する（テキストがない場合は空文字）
        ''' </summary>
        Public Shared Function GetClipboardText() As String
            ' Text on the clipboard is returned as is, and image-only or file-only content gives
            ' an empty string. The calling thread must be STA, as the Windows Forms Clipboard
            ' requires.
            If Clipboard.ContainsText() Then
                Return Clipboard.GetText()
            End If
            Return String.Empty
        End Function

    End Class
End Namespace

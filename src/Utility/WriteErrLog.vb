Imports System.IO

Namespace Utility
    ''' <summary>
    ''' 例外ログ出力（起動フォルダの yprdat、一定サイズで yprdat2 へ切替）
    ''' </summary>
    Public Class WriteErrLog

        ''' <summary>
        ''' 例外をログに出力する
        ''' </summary>
        ''' <param name="ex">例外</param>
        ''' <param name="withStackTrace">スタックトレースも出力するか</param>
        Public Shared Sub i(ByVal ex As Exception, Optional ByVal withStackTrace As Boolean = True)
            ' Type name and message form the first line. The stack trace, if requested and present
            ' (it is Nothing for an exception never thrown), follows on further lines.
            Dim text As String = ex.GetType().FullName & " " & ex.Message
            If withStackTrace AndAlso ex.StackTrace IsNot Nothing Then
                text &= Environment.NewLine & ex.StackTrace
            End If
            LogFile.Write("yprdat", text)
        End Sub

    End Class

    ''' <summary>
    ''' トレースログ出力（起動フォルダの yprtrc、一定サイズで yprtrc2 へ切替）
    ''' </summary>
    Public Class WriteTraceLog

        ''' <summary>
        ''' トレースをログに出力する
        ''' </summary>
        Public Shared Sub k(ByVal label As String, ByVal text As String)
            LogFile.Write("yprtrc", label & " " & text)
        End Sub

    End Class

    ''' <summary>
    ''' ログファイルへの追記
    ''' </summary>
    Friend Class LogFile

        ''' <summary>
        ''' 1024 * 1024 = 1,048,576 bytes. A log past this size is copied to its name plus '2',
        ''' overwriting the older copy, and then deleted, so each log has at most two files.
        ''' </summary>
        Private Const MAX_SIZE As Long = 1024 * 1024
        ''' <summary>
        ''' A single lock for both logs keeps the rollover and the append of concurrent threads in
        ''' this process from interleaving.
        ''' </summary>
        Private Shared ReadOnly _lock As New Object

        Friend Shared Sub Write(ByVal name As String, ByVal text As String)
            Dim path As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, name)
            SyncLock _lock
                Try
                    ' The size is checked before appending, so a file may exceed MAX_SIZE by one
                    ' entry.
                    If File.Exists(path) AndAlso New FileInfo(path).Length > MAX_SIZE Then
                        File.Copy(path, path & "2", True)
                        File.Delete(path)
                    End If
                    ' AppendAllText creates the file when it is missing, and each entry is one
                    ' line starting with the local time to the second.
                    File.AppendAllText(path, DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & text & Environment.NewLine, Core.Encoding)
                Catch
                    ' ログ出力の失敗で処理を止めない
                End Try
            End SyncLock
        End Sub

    End Class
End Namespace

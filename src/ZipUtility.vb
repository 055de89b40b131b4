' Wraps the C1Zip library for three jobs: packing the files of one folder into a new archive,
' compressing a string into a single-entry archive as UTF-16 text with a byte order mark, and
' extracting the first entry of an archive into memory. Each shared method creates its own
' C1ZipFile, so no state is shared between calls.
Imports C1.C1Zip
Imports System.IO

Public Class ZipUtility

    Public Shared Sub FastCreateZip(ByVal zipPath As String, ByVal folderPath As String, ByVal fileFilter As String, ByVal password As String)
        'Zipファイルを生成
        Dim zipFile As New C1ZipFile()
        zipFile.Create(zipPath)
        ' In Visual Basic a string compared with Nothing also matches an empty string, so both
        ' Nothing and an empty password leave Password unset.
        If password <> Nothing Then
            zipFile.Password = password
        End If

        'zipファイルに追加するファイルを列挙
        Dim files As String() = If(String.IsNullOrEmpty(fileFilter), System.IO.Directory.GetFiles(folderPath), System.IO.Directory.GetFiles(folderPath, fileFilter))
        ' Only the top level of folderPath is added, since GetFiles does not search subfolders; an
        ' empty fileFilter takes every file.
        For Each file As String In files
            zipFile.Entries.Add(file)
        Next
    End Sub
    ''' <summary>
    ''' Shortcut with no filter and no password, so every top-level file is added without a
    ''' password.
    ''' </summary>
    Public Shared Sub FastCreateZip(ByVal zipPath As String, ByVal folderPath As String)
        FastCreateZip(zipPath, folderPath, "", Nothing)
    End Sub

    ''' <summary>
    ''' 文字列を圧縮してファイルに格納する
    ''' </summary>
    ''' <param name="stringToZip">文字列</param>
    '''<param name="ZipedFile">圧縮されたファイル名および格納されたディレクトリ</param>
    '''<param name="ZipEntryName">エントリー上の名前</param>
    ''' <remarks>Encoding.UTF8.GetStringで圧縮dataを戻すとdata版が壊れる</remarks>
    Public Shared Sub ZipFile(ByVal stringToZip As String, ByVal ZipedFile As String, ByVal ZipEntryName As String, _
                           ByVal CompressionLevel As Integer, ByVal password As String)
        Dim c1Zip As New C1ZipFile

        c1Zip.Create(ZipedFile)
        c1Zip.CompressionLevel = CType(CompressionLevel, CompressionLevelEnum)
        c1Zip.Password = password

        ' UNICODE用Streamを作る
        Dim inputStream As New MemoryStream
        Try

            ' 文字列をバイト列にする
            Dim s As Byte() = System.Text.Encoding.Unicode.GetBytes(stringToZip)
            ' BOM付きUNICODEヘッダー
            Dim header As Byte() = New Byte() {&HFF, &HFE}

            ' byte列書き込み
            inputStream.Write(header, 0, header.Length)
            ' Encoding.Unicode.GetBytes emits UTF-16 little-endian without a preamble, so the FF
            ' FE mark is written first by hand; "ab" becomes FF FE 61 00 62 00.
            inputStream.Write(s, 0, s.Length)
            inputStream.Flush()

            ' Rewinds after writing; otherwise Entries.Add would start reading at the end of the
            ' stream.
            inputStream.Position = 0
            c1Zip.Entries.Add(inputStream, ZipEntryName)

        Catch ex As Exception
            Throw ex
        Finally
            inputStream.Close()

        End Try

    End Sub

    ''' <summary>
    ''' 解凍処理
    ''' </summary>
    ''' <param name="zipedFile">圧縮されたファイル名をフルパス</param>
    ''' <returns>解凍されたデータのストリーム</returns>
    Public Shared Function UnZip(ByVal zipedFile As String, ByVal password As String) As MemoryStream

        Dim c1Zip As New C1ZipFile

        c1Zip.Password = password
        c1Zip.Open(zipedFile)

        Dim outputStream As New MemoryStream

        ' Visual Basic array bounds are inclusive, so the buffer holds 1001 bytes; a 2500-byte
        ' entry is copied in reads of up to that size until Read returns 0.
        Dim buff(1000) As Byte

        Dim xls01Stream As Stream = Nothing
        Try
            ' Only the first entry is extracted; an archive with no entries makes Item(0) throw,
            ' and the exception is rethrown after Finally closes the archive.
            Dim fname As String = c1Zip.Entries.Item(0).FileName
            Dim c1Ent As C1ZipEntry = c1Zip.Entries.Item(fname)
            xls01Stream = c1Ent.OpenReader()

            If Not xls01Stream Is Nothing Then
                Do
                    Dim size As Integer = xls01Stream.Read(buff, 0, buff.Length)
                    If size = 0 Then
                        Exit Do
                    End If
                    outputStream.Write(buff, 0, size)
                Loop
            End If

            outputStream.Flush()
            ' Rewinds so the caller reads from the start; the caller owns the returned stream.
            outputStream.Position = 0

        Catch ex As Exception
            Throw ex
        Finally
            c1Zip.Close()
            If Not xls01Stream Is Nothing Then
                xls01Stream.Dispose()
                xls01Stream.Close()
            End If
        End Try

        Return outputStream
    End Function

End Class

' Stand-in for ComponentOne C1Zip (C1.C1Zip: C1ZipFile, C1ZipEntryCollection, C1ZipEntry, CompressionLevelEnum).
' Real zip files through SharpZipLib: each Add is written to the file at once (callers do not always Close),
' entries are encrypted (classic zip encryption) when a password is set, entry names are plain file names.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

Namespace C1.C1Zip

    Public Enum CompressionLevelEnum
        DefaultCompression = -1
        NoCompression = 0
    End Enum

    Public Class C1ZipFile

        Private _fileName As String
        Private _entries As C1ZipEntryCollection

        Public Sub New()
            _entries = New C1ZipEntryCollection(Me)
        End Sub

        ''' <summary>Password for the entries added or read; Nothing or "" means none.</summary>
        Public Property Password As String

        Public Property CompressionLevel As CompressionLevelEnum = CompressionLevelEnum.DefaultCompression

        Public ReadOnly Property Entries As C1ZipEntryCollection
            Get
                Return _entries
            End Get
        End Property

        ''' <summary>Writes a new empty zip file at path (an old file there is replaced).</summary>
        Public Sub Create(ByVal path As String)
            Using zs As New ZipOutputStream(File.Create(path))
                zs.Finish()
            End Using
            _fileName = path
        End Sub

        ''' <summary>Opens an existing zip file; throws when it is missing or not a zip.</summary>
        Public Sub Open(ByVal path As String)
            Using zf As New ZipFile(path)
            End Using
            _fileName = path
        End Sub

        Public Sub Close()
            _fileName = Nothing
        End Sub

        ' Opens the current file for reading or updating, with the password set.
        Friend Function OpenZip() As ZipFile
            If _fileName Is Nothing Then
                Throw New InvalidOperationException("No zip file is open.")
            End If
            Dim zf As New ZipFile(_fileName)
            If Not String.IsNullOrEmpty(Password) Then
                zf.Password = Password
            End If
            Return zf
        End Function

        ' Adds one entry to the file and writes it at once.
        Friend Sub AddEntry(ByVal source As IStaticDataSource, ByVal entryName As String, ByVal time As DateTime)
            Using zf As ZipFile = OpenZip()
                Dim entry As New ZipEntry(entryName)
                entry.DateTime = time
                entry.IsCrypted = Not String.IsNullOrEmpty(Password)
                If CompressionLevel = CompressionLevelEnum.NoCompression Then
                    entry.CompressionMethod = CompressionMethod.Stored
                Else
                    entry.CompressionMethod = CompressionMethod.Deflated
                End If
                zf.BeginUpdate()
                zf.Add(source, entry)
                zf.CommitUpdate()
            End Using
        End Sub

    End Class

    Public Class C1ZipEntryCollection

        Private _owner As C1ZipFile

        Friend Sub New(ByVal owner As C1ZipFile)
            _owner = owner
        End Sub

        ''' <summary>Adds a file under its plain file name.</summary>
        Public Sub Add(ByVal fileName As String)
            _owner.AddEntry(New StaticDiskDataSource(fileName), Path.GetFileName(fileName), File.GetLastWriteTime(fileName))
        End Sub

        Public Sub Add(ByVal fileNames As String())
            For Each fileName As String In fileNames
                Add(fileName)
            Next
        End Sub

        ''' <summary>Adds the rest of the stream (from its current position) as entryName.</summary>
        Public Sub Add(ByVal stream As Stream, ByVal entryName As String)
            Dim data As New MemoryStream()
            stream.CopyTo(data)
            _owner.AddEntry(New BytesSource(data.ToArray()), entryName, DateTime.Now)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As C1ZipEntry
            Get
                Using zf As ZipFile = _owner.OpenZip()
                    Return New C1ZipEntry(_owner, zf(index).Name)
                End Using
            End Get
        End Property

        ''' <summary>The entry of that name, or Nothing.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As C1ZipEntry
            Get
                Using zf As ZipFile = _owner.OpenZip()
                    Dim index As Integer = zf.FindEntry(name, True)
                    If index < 0 Then
                        Return Nothing
                    End If
                    Return New C1ZipEntry(_owner, zf(index).Name)
                End Using
            End Get
        End Property

        Private Class BytesSource
            Implements IStaticDataSource

            Private _data As Byte()

            Public Sub New(ByVal data As Byte())
                _data = data
            End Sub

            Public Function GetSource() As Stream Implements IStaticDataSource.GetSource
                Return New MemoryStream(_data)
            End Function
        End Class

    End Class

    Public Class C1ZipEntry

        Private _owner As C1ZipFile
        Private _fileName As String

        Friend Sub New(ByVal owner As C1ZipFile, ByVal fileName As String)
            _owner = owner
            _fileName = fileName
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return _fileName
            End Get
        End Property

        ''' <summary>The entry's uncompressed (and decrypted) data, read whole.</summary>
        Public Function OpenReader() As Stream
            Dim data As New MemoryStream()
            Using zf As ZipFile = _owner.OpenZip()
                Using input As Stream = zf.GetInputStream(zf.GetEntry(_fileName))
                    input.CopyTo(data)
                End Using
            End Using
            data.Position = 0
            Return data
        End Function

    End Class

End Namespace

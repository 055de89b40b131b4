' Stand-in for the framework's System.Management (WMI): the Win32 classes that SystemContext reads, answered
' from this Linux machine.
'   Win32_LogicalDisk.VolumeSerialNumber: the id of the filesystem that holds the drive (statvfs f_fsid,
'     read with `stat -f -c %i`), folded to 8 hex digits like a Windows volume serial. The drive is a folder
'     path; "C:" stands for the system drive, i.e. "/". Any other drive letter, or a missing folder, is not
'     found, as WMI reports an unknown drive.
'   Win32_OperatingSystem: Caption from /etc/os-release, ServicePackMajorVersion 0 (Linux has none),
'     TotalVisibleMemorySize (KB) from /proc/meminfo.
'   Win32_Processor: one instance per physical CPU in /proc/cpuinfo, AddressWidth the OS's bit width.
Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions

Namespace System.Management

    Friend Module Win32Classes

        ' An instance by path: only Win32_LogicalDisk="<drive>" is used.
        Function GetInstance(ByVal path As String) As Dictionary(Of String, Object)
            Dim m As Match = Regex.Match(path, "^Win32_LogicalDisk=""(.*)""$", RegexOptions.IgnoreCase)
            If Not m.Success Then
                Throw New ManagementException("Invalid object path")
            End If
            Return LogicalDisk(m.Groups(1).Value)
        End Function

        Function GetInstances(ByVal className As String) As List(Of Dictionary(Of String, Object))
            Select Case className.ToLower()
                Case "win32_operatingsystem"
                    Return New List(Of Dictionary(Of String, Object)) From {OperatingSystem()}
                Case "win32_processor"
                    Return Processors()
                Case Else
                    Throw New ManagementException("Invalid class")
            End Select
        End Function

        Private Function LogicalDisk(ByVal drive As String) As Dictionary(Of String, Object)
            Dim folder As String = drive.TrimEnd("\"c)
            If Regex.IsMatch(folder, "^[A-Za-z]:$") Then
                If folder.ToUpper() <> "C:" Then
                    Throw New ManagementException("Not found")
                End If
                folder = "/"
            End If
            If folder = String.Empty OrElse Not Directory.Exists(folder) Then
                Throw New ManagementException("Not found")
            End If

            Dim psi As New ProcessStartInfo("stat", "-f -c %i -- """ & folder & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            Dim fsid As String
            Using p As Process = Process.Start(psi)
                fsid = p.StandardOutput.ReadToEnd().Trim()
                p.WaitForExit()
                If p.ExitCode <> 0 Then
                    Throw New ManagementException("Not found")
                End If
            End Using

            ' 16 hex digits (two 32-bit words) folded into one word; a filesystem without an id has no serial.
            Dim id As ULong = Convert.ToUInt64(fsid, 16)
            Dim serial As Object = Nothing
            If id <> 0 Then
                serial = ((id >> 32) Xor (id And &HFFFFFFFFUL)).ToString("X8")
            End If
            Return New Dictionary(Of String, Object) From {
                {"DeviceID", drive},
                {"VolumeSerialNumber", serial}}
        End Function

        Private Function OperatingSystem() As Dictionary(Of String, Object)
            Dim caption As String = "Linux"
            For Each line As String In File.ReadAllLines("/etc/os-release")
                If line.StartsWith("PRETTY_NAME=") Then
                    caption = line.Substring("PRETTY_NAME=".Length).Trim(""""c)
                End If
            Next
            Return New Dictionary(Of String, Object) From {
                {"Caption", caption},
                {"ServicePackMajorVersion", CUShort(0)},
                {"TotalVisibleMemorySize", CULng(ProcValue("/proc/meminfo", "MemTotal").Split(" "c)(0))}}
        End Function

        Private Function Processors() As List(Of Dictionary(Of String, Object))
            Dim ids As New List(Of String)
            For Each line As String In File.ReadAllLines("/proc/cpuinfo")
                If line.StartsWith("physical id") AndAlso Not ids.Contains(line) Then
                    ids.Add(line)
                End If
            Next
            Dim result As New List(Of Dictionary(Of String, Object))
            For i As Integer = 0 To Math.Max(ids.Count, 1) - 1
                result.Add(New Dictionary(Of String, Object) From {
                    {"DeviceID", "CPU" & i},
                    {"AddressWidth", CUShort(If(Environment.Is64BitOperatingSystem, 64, 32))}})
            Next
            Return result
        End Function

        ' The value after "name:" in a /proc file.
        Private Function ProcValue(ByVal file As String, ByVal name As String) As String
            For Each line As String In IO.File.ReadAllLines(file)
                Dim parts As String() = line.Split(New Char() {":"c}, 2)
                If parts.Length = 2 AndAlso parts(0).Trim() = name Then
                    Return parts(1).Trim()
                End If
            Next
            Throw New ManagementException("Not found")
        End Function

    End Module

End Namespace

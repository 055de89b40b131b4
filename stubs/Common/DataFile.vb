' Shared stand-in plumbing (no outside product): the tab-separated data files that the address
' dictionary and rate engine stand-ins (SHRJIS_DLL, PAKSUMlib, ZIPSUMlib) keep next to the stubs assembly,
' and the dated rate table the two rate engines price with.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO

Namespace Stubs.Common

    Friend Module DataFile

        ''' <summary>
        ''' The rows of folder\fileName next to the stubs assembly (UTF-8, tab-separated; blank lines and
        ''' lines starting with # skipped) that have at least minFields fields; Nothing when there is no file.
        ''' </summary>
        Friend Function ReadRows(ByVal folder As String, ByVal fileName As String, ByVal minFields As Integer) As List(Of String())
            Dim path As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType(DataFile).Assembly.Location), folder, fileName)
            If Not File.Exists(path) Then Return Nothing
            Dim rows As New List(Of String())
            For Each line As String In File.ReadAllLines(path, System.Text.Encoding.UTF8)
                If line.Trim() = String.Empty OrElse line.StartsWith("#") Then Continue For
                Dim f() As String = line.Split(ControlChars.Tab)
                If f.Length >= minFields Then rows.Add(f)
            Next
            Return rows
        End Function

        ''' <summary>An input code as the rate engines compare it: trimmed, Nothing as empty.</summary>
        Friend Function Text(ByVal value As String) As String
            Return If(value, String.Empty).Trim()
        End Function

    End Module

    ''' <summary>A rate table of rows: section, from_ymd, key, limit, amount[, note].</summary>
    Friend Class RateTable

        Private m_Rates As List(Of String())

        Private Sub New(ByVal rates As List(Of String()))
            m_Rates = rates
        End Sub

        ''' <summary>The table in folder\fileName next to the stubs assembly, Nothing when there is no file.</summary>
        Friend Shared Function Load(ByVal folder As String, ByVal fileName As String) As RateTable
            Dim rates As List(Of String()) = ReadRows(folder, fileName, 5)
            If rates Is Nothing Then Return Nothing
            Return New RateTable(rates)
        End Function

        ''' <summary>True when ymd is a yyyyMMdd date the table has base fares (section KIHON) for.</summary>
        Friend Function Covers(ByVal ymd As String) As Boolean
            Dim d As DateTime
            If Not DateTime.TryParseExact(ymd, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return False
            Return Rows("KIHON", ymd).Count > 0
        End Function

        ' The rows of a section with the latest from_ymd on or before ymd.
        Friend Function Rows(ByVal section As String, ByVal ymd As String) As List(Of String())
            Dim from As String = String.Empty
            For Each r As String() In m_Rates
                If r(0) = section AndAlso String.CompareOrdinal(r(1), ymd) <= 0 AndAlso String.CompareOrdinal(r(1), from) > 0 Then from = r(1)
            Next
            Return m_Rates.FindAll(Function(r) r(0) = section AndAlso r(1) = from)
        End Function

        ' The row of a section and key with the lowest limit that is at least value, or Nothing.
        Friend Function Find(ByVal section As String, ByVal ymd As String, ByVal key As String, ByVal value As Integer) As String()
            Dim found As String() = Nothing
            For Each r As String() In Rows(section, ymd)
                If r(2) = key AndAlso CInt(r(3)) >= value AndAlso (found Is Nothing OrElse CInt(r(3)) < CInt(found(3))) Then found = r
            Next
            Return found
        End Function

    End Class

End Namespace

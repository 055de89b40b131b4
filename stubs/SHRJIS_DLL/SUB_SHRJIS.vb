' Stand-in for SHRJIS_DLL (the address dictionary search behind src/SearchJisBridge.vb).
' The dictionary is the text file SHRJIS_DLL/shrjis.txt next to the stubs assembly (format in its header).
' SUB_SHRJIS_SHR(dictionary path, "ZIP"|"JIS", "INIT"|"FIN"|"END"|"SHR", work path, search kind, tel,
'   address 1, address 2, address 3, (unused), ByRef zip, ByRef JIS code, (unused)):
'   INIT loads the dictionary, FIN and END drop it, SHR searches (loading it first when needed).
'   SHR matches the joined address against "prefecture city town", "city town", "prefecture city",
'   "city" and "prefecture" (the longest one wins) or, with no address, the telephone area code;
'   the telephone area code also narrows several hits. Both ByRef codes are set by every SHR:
'   one town            -> zip and 11-digit JIS code, returns 0
'   several or only a city / prefecture -> the JIS code common to the hits (11 digits, municipality
'                          code + "000000", or the 2-digit prefecture, else ""), zip only when one, returns 2
'   nothing             -> "" and "", returns 1
'   unknown dictionary or operation, or no dictionary file -> returns 9
Imports System.Collections.Generic
Imports Stubs.Common

Namespace SHRJIS_DLL

    Public Class SUB_SHRJIS

        Private Const RET_FOUND As Long = 0
        Private Const RET_NOT_FOUND As Long = 1
        Private Const RET_SEVERAL As Long = 2
        Private Const RET_ERROR As Long = 9

        ' Match levels
        Private Const LEVEL_PREF As Integer = 1
        Private Const LEVEL_CITY As Integer = 2
        Private Const LEVEL_TOWN As Integer = 3

        ' Dictionary rows: zip, JIS code, prefecture, city, town, telephone area code
        Private Shared m_Dic As List(Of String()) = Nothing

        Public Shared Function SUB_SHRJIS_SHR(ByVal dicPath As String, ByVal dicKind As String, ByVal mode As String, _
                                              ByVal workPath As String, ByVal searchKind As String, ByVal tel As String, _
                                              ByVal adr1 As String, ByVal adr2 As String, ByVal adr3 As String, _
                                              ByVal reserve1 As String, ByRef zipCd As String, ByRef jisCd As String, _
                                              ByVal reserve2 As String) As Long
            If dicKind <> "ZIP" AndAlso dicKind <> "JIS" Then
                Return RET_ERROR
            End If
            Select Case mode
                Case "INIT"
                    Return If(Load(), RET_FOUND, RET_ERROR)
                Case "FIN", "END"
                    m_Dic = Nothing
                    Return RET_FOUND
                Case "SHR"
                    zipCd = String.Empty
                    jisCd = String.Empty
                    If m_Dic Is Nothing AndAlso Not Load() Then
                        Return RET_ERROR
                    End If
                    Return Search(tel, adr1 & adr2 & adr3, zipCd, jisCd)
                Case Else
                    Return RET_ERROR
            End Select
        End Function

        Private Shared Function Load() As Boolean
            m_Dic = ReadRows("SHRJIS_DLL", "shrjis.txt", 6)
            Return m_Dic IsNot Nothing
        End Function

        Private Shared Function Search(ByVal tel As String, ByVal address As String, ByRef zipCd As String, ByRef jisCd As String) As Long
            ' Spaces (half and full width) are ignored; only the digits of the telephone number count.
            Dim adr As String = address.Replace(" ", String.Empty).Replace("　", String.Empty)
            Dim telNo As String = String.Empty
            For Each c As Char In If(tel, String.Empty)
                If Char.IsDigit(c) Then telNo &= CInt(Char.GetNumericValue(c)).ToString()
            Next

            Dim best As Integer = 0
            Dim hits As New List(Of String())
            For Each row As String() In m_Dic
                Dim level As Integer = MatchLevel(row, adr, telNo)
                If level > best Then
                    best = level
                    hits.Clear()
                End If
                If level > 0 AndAlso level = best Then hits.Add(row)
            Next
            If hits.Count = 0 Then
                Return RET_NOT_FOUND
            End If

            ' The telephone area code narrows several hits when it leaves at least one.
            If hits.Count > 1 AndAlso telNo <> String.Empty Then
                Dim byTel As List(Of String()) = hits.FindAll(Function(r) r(5) <> String.Empty AndAlso telNo.StartsWith(r(5), StringComparison.Ordinal))
                If byTel.Count > 0 Then hits = byTel
            End If

            ' The code of each hit at the level matched, then the part they share.
            Dim code As String = Nothing
            Dim zip As String = Nothing
            For Each row As String() In hits
                Dim c As String
                Select Case best
                    Case LEVEL_TOWN : c = row(1)
                    Case LEVEL_CITY : c = row(1).Substring(0, 5) & "000000"
                    Case Else : c = row(1).Substring(0, 2)
                End Select
                If code Is Nothing Then
                    code = c
                ElseIf code <> c Then
                    If code.Length >= 5 AndAlso c.Length >= 5 AndAlso code.Substring(0, 5) = c.Substring(0, 5) Then
                        code = c.Substring(0, 5) & "000000"
                    ElseIf code.Length >= 2 AndAlso code.Substring(0, 2) = c.Substring(0, 2) Then
                        code = c.Substring(0, 2)
                    Else
                        code = String.Empty
                    End If
                End If
                If zip Is Nothing Then
                    zip = row(0)
                ElseIf zip <> row(0) Then
                    zip = String.Empty
                End If
            Next

            jisCd = code
            If best = LEVEL_TOWN Then zipCd = zip
            If best = LEVEL_TOWN AndAlso hits.Count = 1 Then
                Return RET_FOUND
            End If
            Return RET_SEVERAL
        End Function

        Private Shared Function MatchLevel(ByVal row As String(), ByVal adr As String, ByVal telNo As String) As Integer
            Dim pref As String = row(2)
            Dim city As String = row(3)
            Dim town As String = row(4)
            If adr <> String.Empty Then
                If adr.StartsWith(pref & city & town, StringComparison.Ordinal) OrElse adr.StartsWith(city & town, StringComparison.Ordinal) Then Return LEVEL_TOWN
                If adr.StartsWith(pref & city, StringComparison.Ordinal) OrElse adr.StartsWith(city, StringComparison.Ordinal) Then Return LEVEL_CITY
                If adr.StartsWith(pref, StringComparison.Ordinal) Then Return LEVEL_PREF
                Return 0
            End If
            ' No address: the telephone area code places the number in a city area.
            If telNo <> String.Empty AndAlso row(5) <> String.Empty AndAlso telNo.StartsWith(row(5), StringComparison.Ordinal) Then Return LEVEL_CITY
            Return 0
        End Function

    End Class

End Namespace

''' <summary>
''' Wraps a single entry point, SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR, and every method here calls it
''' with thirteen arguments. In order, these are the application folder plus "\\", a dictionary kind
''' ("ZIP" or "JIS"), a mode ("INIT", "SHR", "FIN" or "END"), the folder again, the fixed value "1",
''' and eight lookup slots. The class keeps no state: each call rebuilds both path arguments from
''' My.Application.Info.DirectoryPath, the folder of the running executable. The methods differ only
''' in kind, mode and which slots carry data, and any order between lifecycle and lookup calls is
''' left to the callee and the callers. Each returns the callee's Long result unchanged.
''' </summary>
Public Class SearchJisBridge

    ''' <summary>
    ''' 郵便番号辞書初期処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_InitZip() As Long
        ' Mode "INIT" on the ZIP dictionary, with all eight lookup slots empty; the wrapper does
        ' not inspect the returned value, so any status code must be checked by the caller.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "ZIP", _
                                          "INIT", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty)

    End Function

    ''' <summary>
    ''' 郵便番号辞書終端処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_FinZip() As Long
        ' Identical to ShrJIS_InitZip except for the mode "FIN"; only the third argument tells the
        ' lifecycle calls apart.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "ZIP", _
                                          "FIN", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty)
    End Function

    ''' <summary>
    ''' 郵便番号辞書終了処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_EndZip() As Long
        ' Mode "END" for the ZIP dictionary; like the other lifecycle wrappers it passes an empty
        ' string in every lookup slot, so no phone or address data reaches the callee.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "ZIP", _
                                          "END", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty)

    End Function
    ''' <summary>
    ''' 郵便番号取得処理
    ''' </summary>
    ''' <param name="Tel"></param>
    ''' <param name="Jusho1"></param>
    ''' <param name="Jusho2"></param>
    ''' <param name="Jusho3"></param>
    ''' <param name="ZipCd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_GetZip(ByVal Tel As String, ByVal Jusho1 As String, ByVal Jusho2 As String, ByVal Jusho3 As String, ByRef ZipCd As String) As Long
        ' Mode "SHR": Tel and the three address parts fill slots six to nine, slot ten stays
        ' empty, and ZipCd goes in slot eleven, the slot that ShrJIS_GetJis leaves empty. ZipCd is
        ' ByRef here, but a value written by the callee reaches the caller only if the callee also
        ' takes that slot by reference.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "ZIP", _
                                          "SHR", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          Tel, _
                                          Jusho1, _
                                          Jusho2, _
                                          Jusho3, _
                                          String.Empty, _
                                          ZipCd, _
                                          String.Empty, _
                                          String.Empty)
    End Function

    ''' <summary>
    ''' JIS辞書初期処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_InitJis() As Long

        ' Same call as ShrJIS_InitZip apart from the kind "JIS" in the second argument, so the JIS
        ' dictionary gets its own initialisation call.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "JIS", _
                                          "INIT", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty)

    End Function

    ''' <summary>
    ''' JIS辞書終端処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_FinJis() As Long
        ' Mode "FIN" for the JIS dictionary, with every lookup slot empty, mirroring
        ' ShrJIS_FinZip.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "JIS", _
                                          "FIN", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty)
    End Function

    ''' <summary>
    ''' JIS辞書終了処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_EndJis() As Long
        ' Mode "END" for the JIS dictionary; the argument list matches ShrJIS_EndZip except for
        ' the kind.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "JIS", _
                                          "END", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty, _
                                          String.Empty)
    End Function

    ''' <summary>
    ''' JISコード取得処理
    ''' </summary>
    ''' <param name="Tel"></param>
    ''' <param name="Jusho1"></param>
    ''' <param name="Jusho2"></param>
    ''' <param name="Jusho3"></param>
    ''' <param name="JisCd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ShrJIS_GetJis(ByVal Tel As String, ByVal Jusho1 As String, ByVal Jusho2 As String, ByVal Jusho3 As String, ByRef JisCd As String) As Long
        ' Mode "SHR" with the same input slots as ShrJIS_GetZip, but slot eleven is empty and
        ' JisCd goes in slot twelve. Swapping these two positions would send the code to the other
        ' dictionary's output slot.
        Return SHRJIS_DLL.SUB_SHRJIS.SUB_SHRJIS_SHR(String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "JIS", _
                                          "SHR", _
                                          String.Concat(My.Application.Info.DirectoryPath, "\\"), _
                                          "1", _
                                          Tel, _
                                          Jusho1, _
                                          Jusho2, _
                                          Jusho3, _
                                          String.Empty, _
                                          String.Empty, _
                                          JisCd, _
                                          String.Empty)
    End Function

End Class

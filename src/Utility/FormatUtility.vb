' Inserts a separator character into a string at given group lengths, or removes every occurrence
' of that character.
Namespace Utility

	''' <summary>
	''' 書式関連ユーティリティ
	''' </summary>
	Public Class FormatUtility

		''' <summary>
		''' 文字列にカンマ等を付加する
		''' </summary>
		''' <param name="argSourceString">カンマ等を付加する文字列</param>
		''' <param name="argSign">文字列に付加する符号</param>
		''' <param name="argSignAddress">付加する符号で区切る文字数(0で終了)</param>
		''' <returns>項目を区切る符号が付加された文字列</returns>
		Public Shared Function AddSign(ByVal argSourceString As String, ByVal argSign As Char, ByVal argSignAddress() As Integer) As String
			Dim strSplit As String = String.Empty

			Try
				' When the first group length already covers the whole string, the string is
				' returned with no separator. An empty argSignAddress makes the indexing throw,
				' and the Catch returns the input.
				If argSignAddress.Length > 0 And argSourceString.Length <= argSignAddress(0) Then
					Return argSourceString
				End If
				'文字数から、ハイフン位置を探す
				Dim StartLetterCount As Integer = 0
				For i As Integer = 0 To argSignAddress.Length - 1
					' The loop stops at a 0 entry or when a group would reach the end of the
					' string; the rest is appended after the loop. For example, 1234567 with '-'
					' and {3, 4} takes 123, then stops because 3 + 4 is not below 7, and the tail
					' gives 123-4567.
					If argSignAddress(i) = 0 OrElse StartLetterCount + argSignAddress(i) >= argSourceString.Length Then
						Exit For
					Else
						If strSplit = String.Empty Then
							strSplit = argSourceString.Substring(StartLetterCount, argSignAddress(i))
						Else
							strSplit &= argSign & argSourceString.Substring(StartLetterCount, argSignAddress(i))
						End If
					End If
					StartLetterCount += argSignAddress(i)
				Next
				'文末まで残ったデータを収容
				If StartLetterCount < argSourceString.Length Then
					If strSplit = String.Empty Then
						strSplit = argSourceString.Substring(StartLetterCount)
					Else
						strSplit &= argSign & argSourceString.Substring(StartLetterCount)
					End If
				End If
			Catch ex As Exception
				'例外の場合は、引数の文字列を返す
				strSplit = argSourceString
			End Try

			Return strSplit
		End Function

		''' <summary>
		''' 文字列からカンマ等を除外する
		''' </summary>
		''' <param name="argSourceString">カンマ等を除外する文字列</param>
		''' <param name="argSign">文字列から除外する符号</param>
		''' <returns>項目を区切る符号が除外された文字列</returns>
		Public Shared Function RemoveSign(ByVal argSourceString As String, ByVal argSign As Char) As String
			Return argSourceString.Replace(argSign, "")
		End Function

	End Class

End Namespace

' Builds the string for a postal customer barcode: the hyphen-free postal code, followed by at
' most 13 characters taken from the delivery address. CreateCustomerBarcodeValue is the entry
' point. It looks the postal code up through T021PostalCodeList and then picks one of three
' builders: the postal code alone, the postal code plus a PO box number, or the postal code plus a
' normalized block and lot part of the address. The default builder removes the city-to-town part
' of the address that the postal data names. It turns kanji numbers into digits through
' CanExchangeKanjiNumToArabicNum and TryExchangeKanjiNumToArabicNum, and reduces the rest to
' digits, single letters and hyphens. The conversion tables and the two T070SigStgMst code lists
' are built once in the shared constructor and are only read by the methods here.
Imports System.Text.RegularExpressions
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports System.Collections.ObjectModel

Namespace Utility


	''' <summary>
	''' カスタマーバーコード値を生成する
	''' </summary>
	Public Class CustomerBarcodeBuilder

		''' <summary>全角半角変換タイプ</summary>
		Private Enum NumberReplaceType

			''' <summary>変換しない</summary>
			None
			''' <summary>全角→半角で漢数字を変換する</summary>
			Kanji
			''' <summary>全角→半角でアラビア数字を変換する</summary>
			Arabic
		End Enum

		''' <summary>アラビア数字を探す正規表現パターン</summary>
		Private Const ARABIC_NUM_REG_PATTERN As String = "[0-9０-９]"
		''' <summary>漢数字を探す正規表現パターン1</summary>
		Private Const KANJI_NUM_REG_PATTERN1 As String = "[零〇一二三四五六七八九]"
		''' <summary>漢数字を探す正規表現パターン2</summary>
		Private Const KANJI_NUM_REG_PATTERN2 As String = "[零〇一二三四五六七八九十百千]"
		''' <summary>数字を探す正規表現パターン</summary>
		Private Const NUM_REG_PATTERN As String = "[0-9０-９零〇一二三四五六七八九十百千]"

		''' <summary>アラビア数字全角半角変換リスト</summary>
		Private Shared ReadOnly narrowNumberList As Dictionary(Of Char, Char)
		''' <summary>漢数字全角半角変換リスト</summary>
		Private Shared ReadOnly narrowKanjiNumberList As Dictionary(Of Char, Char)
		''' <summary>アルファベット全角半角変換リスト</summary>
		Private Shared ReadOnly narrowAlphabetList As Dictionary(Of Char, Char)
		''' <summary>特殊地区一覧データテーブル</summary>
		Private Shared ReadOnly exceptionAddressList As DataTable
		''' <summary>除外文字一覧データテーブル</summary>
		Private Shared ReadOnly exceptionWordList As DataTable

		''' <summary>取り出し対象末尾文字列リスト</summary>
		Private Shared ReadOnly numberSuffixList As ReadOnlyCollection(Of String)
		''' <summary>漢数字→アラビア数字変換リスト</summary>
		Private Shared ReadOnly kanjiNumExchangeList As ReadOnlyCollection(Of ValueSet(Of String, Decimal))

		''' <summary>
		''' 静的コンストラクタ
		''' </summary>
		Shared Sub New()

			' Maps full-width digits to ASCII digits, one entry per digit;
			' ExchangeNumberWideToNarrow uses this table for NumberReplaceType.Arabic.
			narrowNumberList = New Dictionary(Of Char, Char)
			narrowNumberList.Add("０", "0")
			narrowNumberList.Add("１", "1")
			narrowNumberList.Add("２", "2")
			narrowNumberList.Add("３", "3")
			narrowNumberList.Add("４", "4")
			narrowNumberList.Add("５", "5")
			narrowNumberList.Add("６", "6")
			narrowNumberList.Add("７", "7")
			narrowNumberList.Add("８", "8")
			narrowNumberList.Add("９", "9")

			' Maps single kanji digits to ASCII digits, with both 零 and 〇 giving 0. 十, 百 and 千 are
			' left out because TryExchangeKanjiNumToArabicNum treats them as multipliers through
			' kanjiNumExchangeList.
			narrowKanjiNumberList = New Dictionary(Of Char, Char)
			narrowKanjiNumberList.Add("零", "0")
			narrowKanjiNumberList.Add("〇", "0")
			narrowKanjiNumberList.Add("一", "1")
			narrowKanjiNumberList.Add("二", "2")
			narrowKanjiNumberList.Add("三", "3")
			narrowKanjiNumberList.Add("四", "4")
			narrowKanjiNumberList.Add("五", "5")
			narrowKanjiNumberList.Add("六", "6")
			narrowKanjiNumberList.Add("七", "7")
			narrowKanjiNumberList.Add("八", "8")
			narrowKanjiNumberList.Add("九", "9")

			' Lower-case and upper-case full-width letters both map to upper-case ASCII, so ｂ and
			' Ｂ both become B.
			narrowAlphabetList = New Dictionary(Of Char, Char)
			narrowAlphabetList.Add("ａ", "A")
			narrowAlphabetList.Add("ｂ", "B")
			narrowAlphabetList.Add("ｃ", "C")
			narrowAlphabetList.Add("ｄ", "D")
			narrowAlphabetList.Add("ｅ", "E")
			narrowAlphabetList.Add("ｆ", "F")
			narrowAlphabetList.Add("ｇ", "G")
			narrowAlphabetList.Add("ｈ", "H")
			narrowAlphabetList.Add("ｉ", "I")
			narrowAlphabetList.Add("ｊ", "J")
			narrowAlphabetList.Add("ｋ", "K")
			narrowAlphabetList.Add("ｌ", "L")
			narrowAlphabetList.Add("ｍ", "M")
			narrowAlphabetList.Add("ｎ", "N")
			narrowAlphabetList.Add("ｏ", "O")
			narrowAlphabetList.Add("ｐ", "P")
			narrowAlphabetList.Add("ｑ", "Q")
			narrowAlphabetList.Add("ｒ", "R")
			narrowAlphabetList.Add("ｓ", "S")
			narrowAlphabetList.Add("ｔ", "T")
			narrowAlphabetList.Add("ｕ", "U")
			narrowAlphabetList.Add("ｖ", "V")
			narrowAlphabetList.Add("ｗ", "W")
			narrowAlphabetList.Add("ｘ", "X")
			narrowAlphabetList.Add("ｙ", "Y")
			narrowAlphabetList.Add("ｚ", "Z")
			narrowAlphabetList.Add("Ａ", "A")
			narrowAlphabetList.Add("Ｂ", "B")
			narrowAlphabetList.Add("Ｃ", "C")
			narrowAlphabetList.Add("Ｄ", "D")
			narrowAlphabetList.Add("Ｅ", "E")
			narrowAlphabetList.Add("Ｆ", "F")
			narrowAlphabetList.Add("Ｇ", "G")
			narrowAlphabetList.Add("Ｈ", "H")
			narrowAlphabetList.Add("Ｉ", "I")
			narrowAlphabetList.Add("Ｊ", "J")
			narrowAlphabetList.Add("Ｋ", "K")
			narrowAlphabetList.Add("Ｌ", "L")
			narrowAlphabetList.Add("Ｍ", "M")
			narrowAlphabetList.Add("Ｎ", "N")
			narrowAlphabetList.Add("Ｏ", "O")
			narrowAlphabetList.Add("Ｐ", "P")
			narrowAlphabetList.Add("Ｑ", "Q")
			narrowAlphabetList.Add("Ｒ", "R")
			narrowAlphabetList.Add("Ｓ", "S")
			narrowAlphabetList.Add("Ｔ", "T")
			narrowAlphabetList.Add("Ｕ", "U")
			narrowAlphabetList.Add("Ｖ", "V")
			narrowAlphabetList.Add("Ｗ", "W")
			narrowAlphabetList.Add("Ｘ", "X")
			narrowAlphabetList.Add("Ｙ", "Y")
			narrowAlphabetList.Add("Ｚ", "Z")

			' Loaded once, when the class is first used. CreateDefaultCustomerBarcodeValue reads
			' each row's CONSTANT01 column. It uses list 54 entries as substrings that keep the
			' town name from being split, and list 55 entries as regex patterns deleted from it.
			' An exception thrown here makes every later use of the class fail with a
			' TypeInitializationException.
			exceptionAddressList = T070SigStgMst.GetCodeList("54")
			exceptionWordList = T070SigStgMst.GetCodeList("55")

			' Each suffix is tried in this order. Kanji numbers directly before one of these
			' suffixes, and one at the end of the remainder, are converted to digits.
			Dim list As New List(Of String)
			list.Add("丁目")
			list.Add("丁")
			list.Add("番地")
			list.Add("番")
			list.Add("号")
			list.Add("地割")
			list.Add("線")
			list.Add("の")
			list.Add("ノ")
			numberSuffixList = list.AsReadOnly

			' Unit multipliers in the order TryExchangeKanjiNumToArabicNum applies them. No unit
			' above 千 is listed.
			Dim numList As New List(Of ValueSet(Of String, Decimal))
			numList.Add(New ValueSet(Of String, Decimal)("十", 10))
			numList.Add(New ValueSet(Of String, Decimal)("百", 100))
			numList.Add(New ValueSet(Of String, Decimal)("千", 1000))
			kanjiNumExchangeList = numList.AsReadOnly

		End Sub

		''' <summary>
		''' 空のコンストラクタ
		''' </summary>
		Private Sub New()

			'Do nothing

		End Sub

		''' <summary>
		''' カスタマーバーコード値生成処理
		''' </summary>
		''' <param name="values">値変換元パラメータ</param>
		''' <returns>カスタマーバーコード値</returns>
		Public Shared Function CreateCustomerBarcodeValue(ByVal values As Dictionary(Of String, String)) As String

			' カスタマーバーコード値を空で初期化
			Dim result As String = String.Empty

			' 郵便番号を取得
			Dim zipCode As String = values("todoke_kokyaku_zip").Trim().Replace("-", String.Empty)

			' 郵便番号がある場合（値が全く入っていない、または00で終わるならば処理を行わない）
			If (Not String.IsNullOrEmpty(zipCode.Trim())) AndAlso (Not zipCode.EndsWith("00")) Then

				' 宛先住所1～3を連結し取得
				Dim address As String = String.Empty
				' The address lines are joined with no separator, so a 私書箱 text split across two
				' lines is still found.
				address += values("todoke_kokyaku_adr1")
				address += values("todoke_kokyaku_adr2")
				address += values("todoke_kokyaku_adr3")

				' 郵便番号から宛先住所を取得する
				Dim addressList As DataTable = T021PostalCodeList.SelectDataFromPostalCode(zipCode)

				' 郵便番号が存在する場合
				If (addressList.Rows.Count > 0) Then

					' 該当郵便番号が小口番号である場合
					If (addressList.AsEnumerable().Any(Function(row) row("BEsPrvMilBoxDiv").ToString().Equals("0"))) Then

						' 小口カスタマーバーコードパターンを生成
						result = CreateOguchiCustomerBarcodeValue(values)

					Else
						' 郵便番号が869と数字1桁で終わり住所に"私書箱"が含まれる場合、私書箱用カスタマーバーコードを生成する
						If (Regex.IsMatch(zipCode, "869\d{1}$")) Then
							' 私書箱第.+$ is covered by 私書箱.+$, so this test and the two below all
							' come down to 私書箱 followed by at least one character. Any address
							' with such text takes the PO box builder, whatever the postal code
							' ends with. An address ending exactly in 私書箱 does not qualify.
							If (Regex.IsMatch(address, "私書箱第.+$") OrElse Regex.IsMatch(address, "私書箱.+$")) Then
								'However, The value of the lot number included after "私書箱" is 13 or less.
								'ただし、"私書箱"のあとに含まれる数値の桁数は13までとする
								' 私書箱用カスタマーバーコードパターンを生成
								result = CreateShishobakoCustomerBarcodeValue(values)
								Return result
							End If
						End If

						' 郵便番号が91で終わり住所に"私書箱"が含まれる場合、私書箱用カスタマーバーコードを生成する
						If (zipCode.EndsWith("91")) Then
							If (Regex.IsMatch(address, "私書箱第.+$") OrElse Regex.IsMatch(address, "私書箱.+$")) Then
								'However, The value of the lot number included after "私書箱" is 13 or less.
								'ただし、"私書箱"のあとに含まれる数値の桁数は13までとする
								' 私書箱用カスタマーバーコードパターンを生成
								result = CreateShishobakoCustomerBarcodeValue(values)
								Return result
							End If
						End If

						' 住所データに私書箱の記載がある場合
						If (Regex.IsMatch(address, "私書箱第.+$") OrElse Regex.IsMatch(address, "私書箱.+$")) Then
							'However, The value of the lot number included after "私書箱" is 13 or less.
							'ただし、"私書箱"のあとに含まれる数値の桁数は13までとする
							' 私書箱用カスタマーバーコードパターンを生成
							result = CreateShishobakoCustomerBarcodeValue(values)

						Else
							' 既定のカスタマーバーコードパターンを生成
							result = CreateDefaultCustomerBarcodeValue(addressList, values)

						End If

					End If

				End If

			End If

			' Stays empty when the postal code is blank, ends in 00, or is not found. The 00 test
			' runs before the lookup, so a code such as 1000000 is never looked up.
			Return result

		End Function

		''' <summary>
		''' 小口カスタマーバーコード生成処理
		''' </summary>
		''' <param name="values">値変換元パラメータ</param>
		''' <returns>カスタマーバーコード値</returns>
		Private Shared Function CreateOguchiCustomerBarcodeValue( _
						ByVal values As Dictionary(Of String, String) _
						) As String

			' 郵便番号のハイフンを除去した値を戻り値として返却
			Return values("todoke_kokyaku_zip").Trim().Replace("-", String.Empty)

		End Function

		''' <summary>
		''' 私書箱用カスタマーバーコード生成処理
		''' </summary>
		''' <param name="values">値変換元パラメータ</param>
		''' <returns>カスタマーバーコード値</returns>
		Private Shared Function CreateShishobakoCustomerBarcodeValue( _
						ByVal values As Dictionary(Of String, String) _
						) As String

			' 空で初期化
			Dim result As String = String.Empty

			' 郵便番号を取得
			Dim zipCode As String = values("todoke_kokyaku_zip").Trim().Replace("-", String.Empty)

			' 郵便番号のハイフンを除去した値をカスタマーバーコードにする
			result += zipCode

			' 宛先住所1～3を連結し取得
			Dim address As String = String.Empty
			address += values("todoke_kokyaku_adr1")
			address += values("todoke_kokyaku_adr2")
			address += values("todoke_kokyaku_adr3")

			' Regex.Match does not return Nothing; a failed match has an empty Value, and the test
			' below relies on that. The match runs from the first 私書箱 to the end of the joined
			' address.
			Dim m As Match = Regex.Match(address, "私書箱.+")

			If (m IsNot Nothing) AndAlso _
			   (Not String.IsNullOrEmpty(m.Value)) Then
				' Takes the first run of half-width or full-width digits anywhere after 私書箱. For
				' example, 私書箱第１２号 yields １２, and any digits after a later non-digit break are
				' ignored.
				Dim m2 As Match = Regex.Match(m.Value, ARABIC_NUM_REG_PATTERN & "+")
				If (m2 IsNot Nothing) AndAlso _
				   (Not String.IsNullOrEmpty(m2.Value)) Then
					' The digits are narrowed before the length test. Every full-width digit
					' becomes a single ASCII digit, so the count is the same either way. With
					' postal code 1008799 and 私書箱第１２号 the result is 100879912.
					If ExchangeNumberWideToNarrow(m2.Value, NumberReplaceType.Arabic).Length > 13 Then
						result += ExchangeNumberWideToNarrow(m2.Value, NumberReplaceType.Arabic).Substring(0, 13)
					Else
						result += ExchangeNumberWideToNarrow(m2.Value, NumberReplaceType.Arabic)
					End If
				End If
			End If

			' When no digit follows 私書箱, only the postal code is returned.
			Return result

		End Function

		''' <summary>
		''' 既定のカスタマーバーコード生成処理
		''' </summary>
		''' <param name="pcList">郵便番号関連リスト</param>
		''' <param name="values">値変換元パラメータ</param>
		''' <returns>カスタマーバーコード値</returns>
		Private Shared Function CreateDefaultCustomerBarcodeValue( _
						ByVal pcList As DataTable _
						, ByVal values As Dictionary(Of String, String) _
						) As String

			' 空で初期化
			Dim result As String = String.Empty
			' 空で初期化
			Dim accretion As String = String.Empty

			' 郵便番号を取得
			Dim zipCode As String = values("todoke_kokyaku_zip").Trim().Replace("-", String.Empty)
			' 都道府県を含む前半の長ったらしい住所を取得
			Dim value As String = String.Empty
			' value is never modified; every search attempt below starts again from this full
			' joined address.
			value += values("todoke_kokyaku_adr1").ToString()
			value += values("todoke_kokyaku_adr2").ToString()
			value += values("todoke_kokyaku_adr3").ToString()

			' 町域を含む後ろ側住所を取得するための置換文字列
			Dim replaceText As String = String.Empty

			' 都道府県名を取得
			Dim pref As String = pcList.Rows(0)("AllPfcNme").ToString().Trim()
			' 市区町村名を取得
			Dim city As String = pcList.Rows(0)("D20CtyDivWadTwnVlgNme").ToString().Trim()

			' ヌルで初期化
			Dim searchWords() As String = Nothing

			' 町域名を取得
			Dim lclAdrNme As String = pcList.Rows(0)("LclAdrNme").ToString().Trim()

			' 除外文字を削除する
			For Each row As DataRow In exceptionWordList.Rows
				' Each CONSTANT01 value is applied as a regular expression, so any metacharacters
				' in it take effect, and it is removed wherever it matches.
				Dim deleteWord As String = row("CONSTANT01").ToString()
				lclAdrNme = Regex.Replace(lclAdrNme, deleteWord, String.Empty)
			Next

			' The town name is split on 、 or ・ unless it contains one of the special-area entries.
			If exceptionAddressList.AsEnumerable().All(Function(row) lclAdrNme.IndexOf(row("CONSTANT01").ToString()) < 0) Then

				' 町域名を"、"または"・"で分割する
				searchWords = lclAdrNme.Split("、"c, "・"c)
			Else
				' 町域名をそのまま使用する
				Dim tmpStrArray(0) As String
				tmpStrArray(0) = lclAdrNme
				searchWords = tmpStrArray
			End If

			' Each pass starts again from the full address, and the first search word that removes
			' something is kept.
			Dim s As String
			For Each s In searchWords
				Dim targetChar As String = String.Empty
				' An empty part removes only the city name, wherever the city pattern matches. An
				' empty part arises from a town name left empty by the deletions above, or from
				' one ending in 、 or ・.
				If String.IsNullOrEmpty(s) Then
					targetChar = String.Format("{0}", city)
				Else
					targetChar = String.Format("{0}.*?{1}", city, s)
				End If

				' city and s are used as regex patterns, and the lazy .*? removes everything from
				' the first city match to the first match of s after it. Example: "東京都千代田区丸の内１丁目２番" with
				' 千代田区 and 丸の内 leaves "東京都１丁目２番". The prefecture later becomes a hyphen and is
				' stripped. When nothing matches, the whole address is kept.
				replaceText = Regex.Replace(value, targetChar, String.Empty)
				If replaceText <> value Then Exit For
			Next

			' RightToLeft takes each kanji number before the suffix, from the last one back, so
			' "二十三番" becomes "23番" and "一の二の" becomes "1の2の". Each is rewritten at its own
			' position, so the positions of the matches to its left stay valid.
			For Each numSuffix As String In numberSuffixList

				For Each valueMatch As Match In Regex.Matches( _
									replaceText _
									, String.Concat( _
										KANJI_NUM_REG_PATTERN2 & "+" _
										, numSuffix _
										) _
									, RegexOptions.RightToLeft)

				If (valueMatch IsNot Nothing) AndAlso _
					(Not String.IsNullOrEmpty(valueMatch.Value)) Then

					Dim targetMatchText As String = valueMatch.Value
					Dim targetText As String = targetMatchText.Replace(numSuffix, String.Empty)

					Dim exchangedText As String = String.Empty
					' When the kanji run is out of order, for example 十二十, the conversion fails
					' and the text is left alone. The non-alphanumeric step below later turns it
					' into a hyphen.
					If TryExchangeKanjiNumToArabicNum(targetText, exchangedText) Then
						replaceText = replaceText.Remove(valueMatch.Index, valueMatch.Length).Insert(valueMatch.Index, String.Concat(exchangedText, numSuffix))
					End If

				End If
				Next
			Next

			' 両端の全空白を除去
			replaceText = replaceText.Trim()
			' A kanji number at the end, after the last suffix ("三番地の五"), is converted too.
			Dim lastMatch As Match = Regex.Match(replaceText, KANJI_NUM_REG_PATTERN2 & "+$")
			Dim lastText As String = String.Empty
			If lastMatch.Success AndAlso TryExchangeKanjiNumToArabicNum(lastMatch.Value, lastText) Then
				replaceText = replaceText.Substring(0, lastMatch.Index) & lastText
			End If
			' 全角→半角(アラビア数字)
			replaceText = ExchangeNumberWideToNarrow(replaceText, NumberReplaceType.Arabic)
			' アルファベットの全角→半角
			replaceText = ExchangeAlphabetWideToNarrow(replaceText)

			' 大文字アルファベットに統一
			replaceText = replaceText.ToUpper()

			' 記号の除去
			replaceText = Regex.Replace(replaceText, "[＆／・．&/･.]", String.Empty)

			' 連続するアルファベットをハイフンに置換
			replaceText = Regex.Replace(replaceText, "[a-zA-Z]{2,}", "-")

			' 文字を変換する [アルファベット日本語(か一部記号)→ハイフンに変換]
			replaceText = Regex.Replace(replaceText, "[^a-zA-Z\d]+", "-")

			' 数値と英字にはさまれたFは取り除く
			' ただし、Fのあとに文字が続く場合はハイフンに置換する
			For Each m As Match In Regex.Matches(replaceText, "\d+F.*$")
				' \d+F.*$ matches the first digits-then-F run together with everything after it to
				' the end. In 12F5 the F is followed by text and becomes a hyphen, giving 12-5. A
				' trailing F, as in 1-3F, is dropped, giving 1-3. m.Value is then used as the
				' pattern, and every F inside it is replaced.
				If Regex.IsMatch(m.Value, "F.+") Then
					replaceText = Regex.Replace(replaceText, m.Value, m.Value.Replace("F", "-"))
				Else
					replaceText = Regex.Replace(replaceText, m.Value, m.Value.Replace("F", String.Empty))
				End If
			Next

			' アルファベットの直前にハイフンが含まれる場合、アルファベットのまえのハイフンを取り除く
			For Each m As Match In Regex.Matches(replaceText, "-+[a-zA-Z]{1}")
				' Only single letters can remain here, since runs of two or more letters already
				' became hyphens. This loop and the next join each letter to its neighbours, so
				' 1-2-A-3 becomes 1-2A3. Both loops reuse m.Value as the pattern.
				replaceText = Regex.Replace(replaceText, m.Value, m.Value.Replace("-", String.Empty))
			Next

			' アルファベットの直後にハイフンが含まれる場合、アルファベットのうしろのハイフンを取り除く
			For Each m As Match In Regex.Matches(replaceText, "[a-zA-Z]{1}-+")
				replaceText = Regex.Replace(replaceText, m.Value, m.Value.Replace("-", String.Empty))
			Next

			' 先頭が-なら取り除く
			replaceText = Regex.Replace(replaceText, "^-+", String.Empty)

			' 末尾が-なら取り除く
			replaceText = Regex.Replace(replaceText, "-+$", String.Empty)

			' 町域名を除く後ろ側住所を戻り値に連結する
			If replaceText.Length > 13 Then
				' Worked through from the example above: 東京都１丁目２番 becomes 東京都1丁目2番, then -1-2-
				' once the non-alphanumerics become hyphens, then 1-2 after the ends are trimmed.
				' With postal code 1000005 the result is 10000051-2. Only the address part is cut
				' to 13 characters; the postal code is always prepended in full.
				result = zipCode & replaceText.Substring(0, 13)
			Else
				result = zipCode & replaceText
			End If

			Return result

		End Function

		''' <summary>
		''' 漢数字からアラビア数字への変換が可能かどうか判定する
		''' </summary>
		''' <param name="input">変換元文字列</param>
		''' <returns>可能ならtrue</returns>
		Private Shared Function CanExchangeKanjiNumToArabicNum(ByVal input As String) As Boolean

			' Peels place groups off the end in rising order (ones, 十, 百, 千); the input is valid
			' only if nothing is left. For 二千三百五, 五 goes first, then nothing for 十, then 三百, then
			' 二千, leaving an empty string, so the result is True. For 十二十, the 十 step removes 二十
			' and leaves 十, so the result is False.
			Dim result As Boolean = False

			Dim tmpString As String = input

			' 末尾から一の位、十、百、千の位の漢数字を順に取り除く
			If Regex.IsMatch(tmpString, String.Format("{0}*$", KANJI_NUM_REG_PATTERN1)) Then
				' The ones pattern ends in * and always matches, so a plain digit run such as 二〇五
				' is taken whole here and passes.
				tmpString = Regex.Replace(tmpString, String.Format("{0}*$", KANJI_NUM_REG_PATTERN1), String.Empty)
			End If

			If Regex.IsMatch(tmpString, String.Format("{0}*十$", KANJI_NUM_REG_PATTERN1)) Then
				tmpString = Regex.Replace(tmpString, String.Format("{0}*十$", KANJI_NUM_REG_PATTERN1), String.Empty)
			End If

			If Regex.IsMatch(tmpString, String.Format("{0}*百$", KANJI_NUM_REG_PATTERN1)) Then
				tmpString = Regex.Replace(tmpString, String.Format("{0}*百$", KANJI_NUM_REG_PATTERN1), String.Empty)
			End If

			If Regex.IsMatch(tmpString, String.Format("{0}*千$", KANJI_NUM_REG_PATTERN1)) Then
				tmpString = Regex.Replace(tmpString, String.Format("{0}*千$", KANJI_NUM_REG_PATTERN1), String.Empty)
			End If

			' この時点で数値が全て取り除かれていれば変換可能
			result = String.IsNullOrEmpty(tmpString)

			Return result

		End Function

		''' <summary>
		''' 漢数字からアラビア数字への変換を行う
		''' </summary>
		''' <param name="input">変換元文字列</param>
		''' <param name="output">変換後文字列</param>
		''' <returns>変換できたらtrue</returns>
		Private Shared Function TryExchangeKanjiNumToArabicNum( _
								ByVal input As String _
								, ByRef output As String _
								) As Boolean

			Dim result As Boolean = False

			' tmpString starts as the caller's output value, so on failure output is handed back
			' unchanged. The callers in this class pass String.Empty.
			Dim tmpString As String = output

			' 変換が可能であれば行う
			If CanExchangeKanjiNumToArabicNum(input) Then
				' An exception inside the block leaves result False and output unchanged.
				Try

					Dim sumVal As Decimal = 0

					Dim searchVal As Match = Nothing

					' For each unit, the first run of plain kanji digits directly before it is
					' read as one number, and an empty run counts as 1. So 十 counts 10 and 二十
					' counts 20. The digits are joined, not added: 一二十 gives 12 × 10 = 120.
					For Each numExchange As ValueSet(Of String, Decimal) In kanjiNumExchangeList

						searchVal = Nothing
						searchVal = Regex.Match(input, "[零〇一二三四五六七八九]*" + numExchange.Item1)

						If (searchVal IsNot Nothing) AndAlso _
						   (Not String.IsNullOrEmpty(searchVal.Value)) Then

							' 十、百、千が含まれる場合
							Dim resultValue As Decimal = 0

							' 直前の数の変換
							Dim tmpVal As String = _
									ExchangeNumberWideToNarrow( _
										searchVal.Value.Replace(numExchange.Item1, String.Empty) _
										, NumberReplaceType.Kanji)

							If Not Decimal.TryParse(tmpVal, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, resultValue) Then
								resultValue = 1
							End If

							' 求めた数に列挙されている数の積を求める
							resultValue *= numExchange.Item2

							sumVal += resultValue

						End If
					Next

					' 末尾の一の位の数を探す
					searchVal = Regex.Match(input, "[零〇一二三四五六七八九]+$")

					' Only the trailing run of plain digits is added as the ones part. So 二十三
					' gives 20 + 3 = 23, 三百五 gives 300 + 5 = 305, and 二〇五 with no unit gives 205.
					If (searchVal IsNot Nothing) AndAlso _
					   (Not String.IsNullOrEmpty(searchVal.Value)) Then

						Dim addVal As Decimal = 0

						' 一の位の数の変換
						Dim tmpVal As String = _
								ExchangeNumberWideToNarrow( _
									searchVal.Value _
									, NumberReplaceType.Kanji)

						If Not Decimal.TryParse(tmpVal, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, addVal) Then
							addVal = 0
						End If

						sumVal += addVal

					End If

					tmpString = sumVal.ToString()

					result = True

				Catch ex As Exception
					' 例外が発生した場合は変換不可とする
				End Try
			End If

			output = tmpString

			Return result

		End Function

		''' <summary>
		''' アルファベット全角半角変換処理
		''' </summary>
		''' <param name="value">変換処理対象文字列</param>
		''' <returns>全角を半角へ変換した文字列</returns>
		Private Shared Function ExchangeAlphabetWideToNarrow( _
							   ByVal value As String _
							   ) As String

			Dim tmpValue As String = value

			' One Replace pass per table entry; characters that are not full-width letters pass
			' through unchanged.
			For Each alphabetSet As KeyValuePair(Of Char, Char) In narrowAlphabetList
				tmpValue = tmpValue.Replace(alphabetSet.Key, alphabetSet.Value)
			Next

			Return tmpValue

		End Function

		''' <summary>
		''' 数字全角半角変換処理
		''' </summary>
		''' <param name="value">変換処理対象文字列</param>
		''' <param name="type">変換タイプ</param>
		''' <returns>全角を半角へ変換した文字列</returns>
		Private Shared Function ExchangeNumberWideToNarrow( _
							   ByVal value As String _
							   , ByVal type As NumberReplaceType _
							   ) As String

			Dim searchDictionary As Dictionary(Of Char, Char) = Nothing

			' Only Kanji and Arabic are passed by the callers in this class.
			Select Case type
				Case NumberReplaceType.Kanji
					searchDictionary = narrowKanjiNumberList
				Case NumberReplaceType.Arabic
					searchDictionary = narrowNumberList
				Case Else
					' 処理なし
			End Select

			Dim tmpValue As String = value

			' Characters outside the chosen table are kept as they are, so in 二十丁目 only 二 is
			' changed by the Kanji table.
			For Each numberSet As KeyValuePair(Of Char, Char) In searchDictionary
				tmpValue = tmpValue.Replace(numberSet.Key, numberSet.Value)
			Next

			Return tmpValue

		End Function

	End Class

End Namespace

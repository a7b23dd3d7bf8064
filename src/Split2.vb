''' <summary>
''' Splits a string on a delimiter, treating each run of consecutive delimiters as one separator,
''' and returns the pieces in order.
''' </summary>
Module Split2
	'指定した文字列(区切り文字列)で文字列を分割する関数(split)
	Public Function SplitSkipRepeats(ByVal strSrc As String, ByVal strDelimiter As String) As String()
		Dim iStart As Integer '分割開始文字位置
		Dim iLevel As Integer '分割した数-1を返す
		Dim iEnd As Integer '分割終了文字位置
		Dim stSplit() As String '分割結果を返す文字配列
		'初期化
		iLevel = 0 : iStart = 1
		Do
			iEnd = InStr(iStart, strSrc, strDelimiter, CompareMethod.Binary)
			'分割結果を返す文字列配列サイズはiLevelプラス１
			ReDim Preserve stSplit(iLevel)
			' With no further delimiter, the rest becomes the last piece, which is empty when the
			' text ends with the delimiter; "a,,b" on "," gives "a", skips both commas, then "b".
			If iEnd = 0 Then
				'終了文字位置が0,つまりiStart以降を文字列をセット
				stSplit(iLevel) = VBStrings.Mid(strSrc, iStart)
			Else
				'iStart以降を文字列を区切り文字までを文字列をセット
				stSplit(iLevel) = VBStrings.Mid(strSrc, iStart, iEnd - iStart)
				'分割した数 
				iLevel = iLevel + 1
				'次の分割開始文字位置は区切り文字列の次の文字から
				iStart = iEnd + Len(strDelimiter)
				'区切り文字が続く間は読み飛ばす
				Do While Mid(strSrc, iStart, Len(strDelimiter)) = strDelimiter
					iStart = iStart + Len(strDelimiter)
				Loop
			End If
			'分割終了文字位置が0じゃない間はループ
		Loop While iEnd <> 0
		SplitSkipRepeats = stSplit
	End Function


End Module

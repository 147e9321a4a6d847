Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.ConstPublic
Imports LibSpacejock

Public Module modWordcount

	Public Sub BreakAndHash(ByVal colHash As clsCollection(Of HashRec), ByVal StringtoHash As String)
		' Extracts all words from a string and counts each unique word in the hash collection
		Dim start_pos As Integer
		Dim stop_pos As Integer ' Note NONE of these are 0-based - can use Mid directly
		Dim sCurrWord As String
		Dim cWord As HashRec
		Try

			' Empty input adds nothing to the collection.
			If Len(StringtoHash) = 0 Then Exit Sub

			' Prepare the string
			' Remove any hyphens etc, split words correctly
			StringtoHash = Replace(StringtoHash, vbCrLf, " ")
			' CRLF is replaced before lone CR and LF, so each line break becomes a single
			' space.
			StringtoHash = Replace(StringtoHash, vbCr, " ")
			StringtoHash = Replace(StringtoHash, vbLf, " ")
			StringtoHash = Replace(StringtoHash, vbTab, " ")

			StringtoHash = Replace(StringtoHash, "=", " ")
			StringtoHash = Replace(StringtoHash, ",", " ")
			StringtoHash = Replace(StringtoHash, "*", " ")
			StringtoHash = Replace(StringtoHash, "-", " ")
			StringtoHash = Replace(StringtoHash, ascii_FancyLeftQuote, "'")
			StringtoHash = Replace(StringtoHash, ascii_FancyRightQuote, "'")
			' After curly quotes are made plain, "'s" is dropped, so "Ann's" counts as "Ann".
			' The next three contractions switch to the curly right quote so they survive the
			' removal of plain apostrophes, e.g. "don't" keeps its apostrophe.
			StringtoHash = Replace(StringtoHash, "'s", "")
			StringtoHash = Replace(StringtoHash, "'ve", ascii_FancyRightQuote & "ve")
			StringtoHash = Replace(StringtoHash, "'t", ascii_FancyRightQuote & "t")
			StringtoHash = Replace(StringtoHash, "'ll", ascii_FancyRightQuote & "ll")
			StringtoHash = Replace(StringtoHash, "'", "")
			StringtoHash = cText.RemoveDblSpaces(StringtoHash)

			' Repeatedly add words, one at a time to arrays (already need to do a 'contains' test)
			start_pos = 1
			Do 'Extracting words
				' The search starts one past start_pos, because after the first word start_pos
				' sits on the previous space.
				stop_pos = InStr(start_pos + 1, StringtoHash, " ", CompareMethod.Binary)
				If stop_pos > 0 Then
					' The piece includes the trailing space, which Trim removes.
					sCurrWord = Trim(Mid(StringtoHash, start_pos, stop_pos - start_pos + 1))
				ElseIf stop_pos = 0 Then ' End of Scene Content ?
					sCurrWord = Trim(Mid(StringtoHash, start_pos))
				Else
					sCurrWord = "" 'Only ever executed once
				End If
				sCurrWord = CleanThisWord(sCurrWord).Trim()

				' Includes words with apostrophes e.g. '97
				If sCurrWord <> "" Then
					' An existing word's record is removed and added again under the same key
					' with its count increased by one.
					If colHash.Contains(sCurrWord) Then
						cWord = colHash.Item(sCurrWord)
						cWord.Count += 1
						colHash.Remove(sCurrWord)
					Else
						' Add word to hash
						cWord.Word = sCurrWord
						cWord.Count = 1
					End If
					colHash.Add(cWord, sCurrWord, Nothing, Nothing)
					' Add this word here
				End If
				' The loop ends after the last word, when no further space is found.
				start_pos = stop_pos
			Loop Until stop_pos = 0
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Function CleanThisWord(ByVal Word As String) As String
		' Cannot use string.startswith, as there may be '&C 'This word
		Return cText.RemoveAllPunctuationNEW(Word)
	End Function


End Module

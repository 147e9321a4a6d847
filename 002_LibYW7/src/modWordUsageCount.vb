' Counts how often each word appears across the project. The plain text of scenes in the chapters
' from AllChaptersUsedNoInfoType goes to BreakAndHash, which accumulates counts in one collection
' keyed by word.
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.ConstPublic

Public Module modWordUsageCount

	Public Function ShowWordUsageCount(ByVal cProject As clsProject) As clsCollection(Of HashRec)
		'Save all words in project to hash collection
		Dim colAllWords As New clsCollection(Of HashRec)
		Dim i As Integer
		Dim sPlainText As String

		Dim cScene As clsScene
		Dim cChapter As clsChapter

		cSubs.BusyMouse()

		Try
			For Each cChapter In AllChaptersUsedNoInfoType(cProject)
				For i = 1 To cChapter.SceneCount
					cScene = cProject.SceneByID(cChapter(i))
					' Unused scenes and scenes with no plain text are skipped.
					If cScene.Unused = False Then
						sPlainText = cScene.PlainText
						If sPlainText <> "" Then
							BreakAndHash(colAllWords, sPlainText)
						End If
					End If
				Next i
			Next

			Return colAllWords

		Catch ex As Exception
			Throw
		End Try
	End Function
End Module

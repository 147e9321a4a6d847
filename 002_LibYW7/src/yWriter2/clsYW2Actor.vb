' Loads one character's details from text files under SourcePath\Characters. LoadActorDetails
' stores the source path, which the file-name methods depend on, then reads the actor file named
' after ActorName as lines of TAG:value. FULLNAME and ALTERNATENAMES set fields from the second
' colon-separated piece, while BIOFILE and GOALSFILE load the companion _bio.txt and _goals.txt
' files. Errors are logged, not thrown.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.Compat

' Class to hold Actor details for a character loaded from text files

Namespace yWriter2
	Public Class clsYW2Actor

		Public ActorName, AlternateNames As String
		Public FullName As String
		Public Bio, Goals As String
		Public SceneCount As Integer

		Private SourcePath As String

		Public Function ActorPath() As String
			Return System.IO.Path.Combine(SourcePath, "Characters")
		End Function

		Public Function ActorFilename() As String
			Dim sTemp As String

			sTemp = ActorName
			cFile.CleanString(sTemp)
			Return System.IO.Path.Combine(ActorPath(), sTemp & ".txt")
		End Function

		Public Function BioFilename() As String
			Return cFile.FileWithoutExt(ActorFilename()) & "_bio.txt"
		End Function

		Public Function GoalsFilename() As String
			Return cFile.FileWithoutExt(ActorFilename()) & "_goals.txt"
		End Function

		Public Sub LoadActorDetails(ByVal vSourcePath As String)
			Dim strTemp As String = ""
			Dim sTags() As String
			Dim sBits() As String
			Dim i As Integer

			Try
				SourcePath = vSourcePath

				' Load Actor text file
				cFile.LoadTextFile(ActorFilename(), strTemp, False)

				sTags = Split(strTemp, vbCrLf, False)

				For i = 0 To sTags.Length - 1
					sBits = Split(sTags(i), ":", False)
					' Tags match case-insensitively because the first piece is upper-cased, and
					' unknown tags are ignored. For BIOFILE and GOALSFILE, only the tag's presence
					' matters; its value is not used.
					Select Case sBits(0).ToUpper
						Case "FULLNAME"
							Me.FullName = sBits(1)

						Case "ALTERNATENAMES"
							Me.AlternateNames = sBits(1)

						Case "BIOFILE"
							cFile.LoadTextFile(BioFilename(), Me.Bio, False)

						Case "GOALSFILE"
							cFile.LoadTextFile(GoalsFilename(), Me.Goals, False)

					End Select
				Next i
			Catch ex As Exception
				cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
			End Try
		End Sub
	End Class
End Namespace

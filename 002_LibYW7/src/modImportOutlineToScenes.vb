' Turns an outline, one paragraph per scene, into chapters and scenes in an existing project.
' ImportOutlineToScenes overwrites the project title and author and adds a placeholder character.
' It takes each non-blank line's first sentence as the scene title and the whole line as its
' description, groups the scenes three to a chapter, and saves the project.
Option Strict On
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Module modImportOutlineToScenes
    Private HelpText As String = _
        "A suitable file will consist of separate paragraphs, one per scene." & vbCrLf & _
        "Each paragraph is a scene description. The first sentence will be used as the short description." & vbCrLf & _
        "After importing, there will be one new chapter for every three scenes."

    Public Function ImportOutlineToScenes(ByVal cProject As clsProject, ByVal strContent As String, ByVal PlainText As Boolean) As Boolean
        Dim Success As Boolean = False

        Try
            Dim iCount As Integer
            Dim iSceneCount As Integer
            Dim strLines() As String
            Dim sShortDesc As String
            Dim iIndex As Integer, iTerm As Integer
            Dim ChID As Integer
            Dim cChapter As clsChapter
            Dim cScene As clsScene
            Dim cCh As clsCharacter

            cProject.Title = "Imported Project"
            cProject.AuthorName = ""

            Try
                If Not PlainText Then
                    ' RTF is converted to markup first; plain text is split as it stands.
                    strContent = cRTF.RTFToMarkup(strContent)
                End If
                ' Round-tripping through LF makes every break CRLF, so the split below also
                ' catches lone LF breaks.
                strContent = strContent.Replace(vbCrLf, vbLf)
                strContent = strContent.Replace(vbLf, vbCrLf)

                iCount = 0

                strLines = Split(strContent, vbCrLf, False)

                cCh = New clsCharacter
                cCh.Title = "Unnamed"
                cProject.AddChar(cCh)

                For iIndex = 0 To strLines.Length - 1
                    If Trim$(strLines(iIndex)) <> "" Then
                        ' The title runs to the first "." or "!", whichever comes first,
                        ' terminator included; in "He runs! Then stops." the "!" is at 8 and the
                        ' "." at 20, giving "He runs!".
                        iTerm = InStr(strLines(iIndex), ".", CompatStd.CompareMethod.Text)
                        If (iTerm = 0 OrElse InStr(strLines(iIndex), "!", CompatStd.CompareMethod.Text) < iTerm) AndAlso InStr(strLines(iIndex), "!", CompatStd.CompareMethod.Text) <> 0 Then
                            iTerm = InStr(strLines(iIndex), "!", CompatStd.CompareMethod.Text)
                        End If

                        If iTerm <> 0 Then
                            sShortDesc = Left$(strLines(iIndex), iTerm)
                        Else
                            sShortDesc = "No short description"
                        End If

                        ' Only non-blank lines count, so a new chapter starts at scenes 1, 4, 7
                        ' and so on; seven paragraphs give chapters of 3, 3 and 1 scenes.
                        If iSceneCount Mod 3 = 0 Then
                            iCount = iCount + 1
                            cChapter = New clsChapter
                            cChapter.Title = "Chapter " & iCount
                            cChapter.DescText = ""
                            cProject.AddChapter(cChapter)
                            ChID = cChapter.ID
                        End If

                        cScene = New clsScene

                        cScene.Markup = ""
                        cScene.Title = sShortDesc
                        cScene.DescText = strLines(iIndex)
                        cScene.Goal = ""
                        cScene.Conflict = ""
                        cScene.Outcome = ""
                        cScene.SetViewpointByID(1)

                        cProject.AddSceneToProjectAndChapter(cScene, ChID)
                        iSceneCount = iSceneCount + 1
                    End If
                Next

                ' Saved once, after every scene is in.
                cProject.CriticalSave()

                Success = True

            Catch ex As Exception
                ' A failure is logged and the function returns False, leaving whatever was added
                ' before the failure in the project.
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try

            Return Success

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Module

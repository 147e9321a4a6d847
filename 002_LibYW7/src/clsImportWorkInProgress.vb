' Imports a manuscript into a project by cutting it into chapters at numbered headings and into
' scenes at a separator string. ImportWorkInProgressFromFile picks a reader by file extension, and
' the other Extract methods take text already in memory. Every route ends in
' ExtractWorkInProgressFromMarkup, with RTF converted to markup first and plain text passed
' through unchanged. That method adds one placeholder character, then one chapter per heading
' match and one scene per separator-delimited piece, and TruncatedSceneTitle names each scene from
' its own text.
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Class clsImportWorkInProgress

    Private HelpText As String = "A work in progress is an HTML, RTF or TXT file with the following delimiters:" & vbCrLf & _
        "The file should contain chapter headings such as 'Chapter 1', 'Chapter 2' and so on." & vbCrLf & _
        "Optional: if there are multiple scenes per chapter, they should be separated with three asterisks on a blank line: * * *"

    Public Function ImportWorkInProgressFromFile(ByVal cProject As clsProject, ImportFilename As String, ByVal ChapterHeading As String, ByVal SceneSep As String) As Boolean
        Try
            Dim Markup As String

            ' The extension is compared in lower case, so "Book.RTF" takes this branch too.
            If cFile.ExtOnly(ImportFilename).ToLower = "rtf" Then
                cRTF.DebugPath = cFile.PathOnly(ImportFilename)
                Markup = cFile.ReadAsciiForcedF(ImportFilename)
                Return ExtractWorkInProgressFromRTF(cProject, Markup, ChapterHeading, SceneSep)
            ElseIf cFile.ExtOnly(ImportFilename).ToLower = "txt" Then
                Markup = cFile.ReadAsciiForcedF(ImportFilename)
                Return ExtractWorkInProgressFromText(cProject, Markup, ChapterHeading, SceneSep)
            ElseIf cFile.ExtOnly(ImportFilename).ToLower = "docx" Then
                Markup = (New LibSpacejock.DocX.clsReadDocX).ReadFileToMarkup(ImportFilename)
                Return ExtractWorkInProgressFromMarkup(cProject, Markup, ChapterHeading, SceneSep)
            Else
                Throw New Exception("Only RTF, DOCX and TXT files can be imported")
            End If
        Catch ex As Exception
            ' Any exception raised above, the unsupported-type one included, reaches the caller
            ' only as this message.
            Throw New Exception("Unable to read " & ImportFilename & vbCrLf & "Please ensure the file is not open in another program.")
        End Try
    End Function

    Public Function ExtractWorkInProgress(ByVal cProject As clsProject, ByVal strContent As String, ByVal ChapterHeading As String, ByVal Scenesep As String, ByVal PlainText As Boolean) As Boolean
        If PlainText Then
            Return ExtractWorkInProgressFromMarkup(cProject, strContent, ChapterHeading, Scenesep)
        End If

        Return ExtractWorkInProgressFromRTF(cProject, strContent, ChapterHeading, Scenesep)
    End Function

    Public Function ExtractWorkInProgressFromRTF(ByVal cProject As clsProject, ByVal strRTF As String, ByVal ChapterHeading As String, ByVal Scenesep As String) As Boolean
        Return ExtractWorkInProgressFromMarkup(cProject, cRTF.RTFToMarkup(strRTF), ChapterHeading, Scenesep)
    End Function

    Public Function ExtractWorkInProgressFromText(ByVal cProject As clsProject, ByVal strPlainText As String, ByVal ChapterHeading As String, ByVal Scenesep As String) As Boolean
        Return ExtractWorkInProgressFromMarkup(cProject, strPlainText, ChapterHeading, Scenesep)
    End Function

    Public Function ExtractWorkInProgressFromMarkup(ByVal cProject As clsProject, ByVal strMarkup As String, ByVal ChapterHeading As String, ByVal Scenesep As String) As Boolean
        Try
            Dim sHTML As String = ""
            Dim cChapter As clsChapter
            Dim cScene As clsScene
            Dim cCh As clsCharacter
            Dim ChapterId As Integer
            Dim Chapters() As String
            Dim m As System.Text.RegularExpressions.Match
            Dim Matches As System.Text.RegularExpressions.MatchCollection
            Dim strContent As String

            Try
                sHTML = strMarkup

                ' The placeholder character is added before any heading is searched for, so even
                ' an import that finds no headings adds it to the project.
                cCh = New clsCharacter
                cCh.Title = "Unnamed"
                cCh.DescText = "Rename and update the fields to suit your primary character"
                cProject.AddChar(cCh)

                ' The heading is escaped, so a "." in it matches literally, and it must be
                ' followed by one or more spaces and a number; "Chapter" finds "Chapter 12" but
                ' not "Chapter12", nor "chapter 12", since the match is case-sensitive.
                Dim Pattern As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(
                    System.Text.RegularExpressions.Regex.Escape(ChapterHeading) & "[ ]+\d+")
                Matches = Pattern.Matches(sHTML)

                ' Text before the first heading belongs to no chapter and is not imported.
                For iIndex = 0 To Matches.Count - 1
                    m = Matches.Item(iIndex)
                    cChapter = New clsChapter
                    cChapter.Title = m.Value
                    cChapter.DescText = ""
                    cProject.AddChapter(cChapter)
                    ChapterId = cChapter.ID
                    ' A chapter's text runs from the end of its heading to the start of the next;
                    ' in "Chapter 1abcChapter 2de" the first match ends at 9 and the next starts
                    ' at 12, giving "abc", and the last chapter takes the rest, "de".
                    If iIndex < Matches.Count - 1 Then
                        Dim m1 As System.Text.RegularExpressions.Match
                        m1 = Matches.Item(iIndex + 1)
                        strContent = sHTML.Substring(m.Index + m.Length, m1.Index - m.Index - m.Length)
                    Else
                        strContent = sHTML.Substring(m.Index + m.Length)
                    End If

                    ' Each piece becomes one scene in chapter order; pieces with no visible text
                    ' still become scenes, titled only by number.
                    Chapters = Split(strContent, Scenesep, False)
                    For iTempChapters = 0 To Chapters.Count - 1
                        cScene = New clsScene

                        strContent = Chapters(iTempChapters)
                        ' Converting CRLF to LF and back turns lone LF breaks into CRLF without
                        ' doubling the existing ones.
                        strContent = Replace(strContent, vbCrLf, vbLf)
                        strContent = Replace(strContent, vbLf, vbCrLf)

                        If cText.EatJunkFromBothEnds(cRTF.StripMarkupFormatting(strContent)).Length = 0 Then
                            cScene.Title = ""
                            cScene.Markup = ""
                        Else
                            ' The first 20 characters lose line breaks and closing tags like
                            ' "[/b]" or "[/h1]", which a heading formatted as "[b]Chapter 1[/b]"
                            ' leaves at the start of its text; the cleaned head is used only when
                            ' the piece is longer than 20 characters.
                            Dim beginning As Integer = strContent.Length
                            If beginning > 20 Then
                                beginning = 20
                            End If
                            Dim started As String = strContent.Substring(0, beginning)
                            Dim haf As String = started
                            haf = Replace(haf, vbCrLf, "")
                            haf = System.Text.RegularExpressions.Regex.Replace(haf, "\[\/[a-z]+[0-9]?\]", "")
                            If haf <> started AndAlso strContent.Length > 20 Then
                                strContent = haf & strContent.Substring(beginning)
                            End If
                            ' The last 10 characters, or fewer in a shorter piece, lose opening
                            ' tags like "[b]", such as the one that opens the next chapter's
                            ' heading.
                            If beginning > 10 Then
                                beginning = 10
                            End If
                            If beginning > strContent.Length Then
                                beginning = strContent.Length
                            End If
                            Dim ending As String = strContent.Substring(strContent.Length - beginning)
                            Dim dne As String = ending
                            dne = System.Text.RegularExpressions.Regex.Replace(dne, "\[[a-z]+[0-9]?\]", "")
                            If dne <> ending Then
                                strContent = strContent.Substring(0, strContent.Length - beginning) & dne
                            End If

                            cScene.Markup = strContent
                            ' Markup has to be set first, since the title is taken from the
                            ' scene's plain text.
                            cScene.Title = TruncatedSceneTitle(cScene)
                            cScene.DescText = "Scene " & iTempChapters + 1
                        End If

                        ' Scenes with no text, or whose text trims to nothing, fall back to "Scene
                        ' N", with N counted from 1 within the chapter.
                        If cScene.Title.Length = 0 Then
                            cScene.Title = "Scene " & iTempChapters + 1
                        End If

                        cScene.Goal = ""
                        cScene.Conflict = ""
                        cScene.Outcome = ""
                        cScene.SetViewpointByID(1)
                        cProject.AddSceneToProjectAndChapter(cScene, ChapterId)
                    Next
                Next

                Return True

            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                Throw ex
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Function Cleanup(ByVal Index As Integer, ByVal strContent As String) As String
        strContent = cText.EatJunkFromBothEnds(strContent)

        Return strContent
    End Function

    ''' <summary>
    ''' Line breaks are removed and the text trimmed before it is cut to 80 characters; an empty
    ''' result returns "" so the caller supplies a numbered title.
    ''' </summary>
    Private Function TruncatedSceneTitle(ByVal Scene As clsScene) As String
        Dim s As String = Scene.PlainText
        s = cText.StripCRLF(s).Trim

        If s.Length = 0 Then
            Return ""
        ElseIf s.Length > 80 Then
            Return Left$(s, 80)
        Else
            Return s & ""
        End If
    End Function

End Class

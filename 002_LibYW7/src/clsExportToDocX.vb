' Builds one markup string from chosen chapters and scenes of a project and passes it to a DocX
' writer, which produces .docx files in the export folder. ExportToDocX picks one of three modes:
' one file per chapter, one file per stored export preset, or a single named file. It stores the
' project and the WithUnused flag in fields that DoExport reads. DoExport adds headings, optional
' summaries, parsed scene text, dividers and page breaks, then writes the result using the editor
' font from settings.
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Class clsExportToDocX

    ''' <summary>
    ''' Font settings are read once, when the exporter is created, so later changes to the settings
    ''' do not reach an existing instance.
    ''' </summary>
    Private EditorFontName As String = cSettings.sGet("EditorFontName", "Segoe UI")
    Private EditorFontSize As Single = cSettings.sGet("EditorFontSize", 10.0F)

    ''' <summary>
    ''' Copied from cOpt.WithUnused on each call. When it is set, non-regular chapters and unused
    ''' scenes are exported as well.
    ''' </summary>
    Dim SaveUnused As Boolean

    Private cProject As clsProject
    Dim CW As New LibSpacejock.DocX.clsWriteDocX

    Public Sub ExportToDocX(ByVal ProjectClass As LibYW7.clsProject, ByVal cOpt As clsPickOpts)

        Dim strExportFilename As String
        Try
            cProject = ProjectClass
            ' The RunFile calls below open cOpt.ExportFolder, so it is pointed at the project's
            ' folder first.
            cOpt.ExportFolder = cProject.ExportFolder
            SaveUnused = cOpt.WithUnused

            ' ByChapter wins over UseAllPresets. In this mode DoExport replaces ExportFilename
            ' with a name taken from each chapter.
            If cOpt.ByChapter = True Then
                DoExport(cProject, cOpt)
                cFile.RunFile(cOpt.ExportFolder)

            ElseIf cOpt.UseAllPresets = True Then
                ' Every preset reuses the same cOpt, overwriting its chapter list and filename
                ' before each DoExport call. After the loop, cOpt holds the last preset's values.
                For Each cExp As clsExport In cProject.cExports
                    strExportFilename = cExp.ExporterFilename
                    ' A preset without a filename falls back to the project file's name: a project
                    ' file named Novel, whatever its extension, gives Novel.docx. Several such
                    ' presets therefore share one path.
                    If strExportFilename = "" Then
                        strExportFilename = IO.Path.Combine(cProject.ExportFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".docx")
                    Else
                        strExportFilename = IO.Path.Combine(cProject.ExportFolder, strExportFilename & ".docx")
                    End If

                    cOpt.colPickedChIDs = cProject.SelectedChapterIDs(cExp.ChIDsSemiColonSeparated, cOpt.WithUnused)
                    cOpt.ExportFilename = strExportFilename

                    DoExport(cProject, cOpt)
                Next
                cFile.RunFile(cProject.ExportFolder)
            Else
                If cOpt.ExportFilename <> "" Then
                    DoExport(cProject, cOpt)
                    cFile.RunFile(cOpt.ExportFolder)
                Else
                    Throw New Exception("Export filename cannot be empty in export options!")
                End If
            End If


        Catch ex As Exception
            ' The error is logged together with this method's identity and then rethrown. Throw ex
            ' resets the stack trace to this line.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Walks colPickedChIDs in order and builds tagged markup ([style=chh], [i], [b], [l], [c],
    ''' [PB]) for the writer. Without ByChapter, all the text goes to cOpt.ExportFilename at the
    ''' end. With ByChapter, the text is written and then cleared after each chapter.
    ''' </summary>
    Private Sub DoExport(ByVal cProject As LibYW7.clsProject, ByVal cOpt As clsPickOpts)
        Dim ch As clsChapter
        Dim intSceneID As Integer
        Dim sc, scNext As clsScene
        Dim sbAll As New Text.StringBuilder
        Dim ps As New clsParseScene(cProject)
        Dim colPickedChIDs As LibSpacejock.clsCollection(Of Integer) = cOpt.colPickedChIDs
        Dim intChCount As Integer = 0
        ' This divider is placed between consecutive written scenes, with the project's divider
        ' text wrapped in [c] tags.
        Dim strBreak As String = "[c]" & cProject.DocxSceneDivider & "[/c]"

        For Each Item As Integer In colPickedChIDs
            ' - - - ' modified for dynamic exports
            ch = cProject.Chapters.ChapterByID(Item)
            If ch.RegularChapter Or SaveUnused Then
                intChCount += 1

                'for each ch, append new chapter name and loop thru scenes
                sbAll.AppendLine()
                sbAll.AppendLine()
                sbAll.AppendLine()

                ' A title that starts with @, or a chapter flagged to suppress its title, gets no
                ' heading line, but the blank lines around it are still added.
                If Not (ch.Title.StartsWith("@") Or ch.SuppressChapterTitle) Then
                    sbAll.AppendLine("[style=chh]" & ch.Title & "[/style]")
                End If

                sbAll.AppendLine()
                sbAll.AppendLine()
                sbAll.AppendLine()
                sbAll.AppendLine()
                sbAll.AppendLine()
                For intScene As Integer = 1 To ch.SceneCount
                    ' The chapter maps a 1-based position to a scene ID, which is then resolved to
                    ' the scene object.
                    intSceneID = ch(intScene)
                    sc = cProject.SceneByID(intSceneID)
                    ' Unused scenes are skipped unless SaveUnused is set. The divider check is
                    ' also inside this test, so a skipped scene never gets a divider after it.
                    If SaveUnused OrElse Not sc.Unused Then
                        If PassesExportFilters(sc, cOpt.ByChapter) Then
                            If cOpt.SaveSummaries = True Then
                                'add the scene title and summary
                                sbAll.AppendLine("[l]")
                                sbAll.AppendLine("[i]" & sc.Title & "[/i]")
                                sbAll.AppendLine("")
                                If sc.Notes.Trim.Length > 0 Then
                                    ' Trailing CR and LF characters are trimmed so the closing
                                    ' italic tag stays on the same line as the notes.
                                    sbAll.AppendLine("[b]Notes:[/b] [i]" & sc.Notes.TrimEnd(vbCrLf.ToCharArray) & "[/i]")
                                    sbAll.AppendLine("")
                                End If
                                If sc.DescText.Trim.Length > 0 Then
                                    sbAll.AppendLine("[b]Desc:[/b] [i]" & sc.DescText.TrimEnd(vbCrLf.ToCharArray) & vbCrLf & "[/i]")
                                    sbAll.AppendLine("")
                                End If
                                sbAll.AppendLine("[/l]")
                            End If
                            Dim strParsed As String = ps.MarkupWithParsedVars(sc, New LibSpacejock.clsCollection(Of String), eFinalExportType.DocX, "")
                            If strParsed.Trim.Length > 0 Then
                                If cOpt.SaveComments = False Then
                                    strParsed = cXML.StripBetweenTagsF(strParsed, "/*", "*/")
                                    strParsed = cText.RemoveDoubleLineFeeds(strParsed)
                                Else
                                    strParsed = CompatStd.Replace(strParsed, "/*", "[b]/*")
                                    strParsed = CompatStd.Replace(strParsed, "*/", "*/[/b]")
                                End If
                                strParsed = ReplaceBreaks(strParsed)
                                ' Break markers are converted first, then blocks meant for other
                                ' output formats are stripped.
                                strParsed = ClearUnwanted(strParsed)
                                sbAll.Append(strParsed)
                            End If
                        End If
                        ' A divider follows a written scene only if a later scene of the chapter
                        ' is written and does not join onto this one. Nothing follows the last scene.
                        If intScene < ch.SceneCount AndAlso PassesExportFilters(sc, cOpt.ByChapter) Then
                            scNext = cProject.SceneByChIDAndIndex(ch.ID, intScene + 1)
                            Dim intNext As Integer = intScene + 1
                            ' This loop scans forward past scenes that will not be written,
                            ' stopping at the last index at the latest. Example: four scenes,
                            ' SaveUnused off, scenes 2 and 3 unused; from scene 1 the scan moves
                            ' to 3, then to 4, and scene 4 is tested below.
                            Do While intNext < ch.SceneCount AndAlso Not ((SaveUnused OrElse Not scNext.Unused) AndAlso PassesExportFilters(scNext, cOpt.ByChapter))
                                intNext += 1
                                scNext = cProject.SceneByChIDAndIndex(ch.ID, intNext)
                            Loop
                            If (SaveUnused OrElse Not scNext.Unused) AndAlso PassesExportFilters(scNext, cOpt.ByChapter) Then
                                ' A next scene flagged AppendToPrevious joins straight on, with no
                                ' divider.
                                If scNext.AppendToPrevious = False Then
                                    sbAll.AppendLine()
                                    sbAll.AppendLine(strBreak)
                                    sbAll.AppendLine()
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            If cOpt.ByChapter = False Then
                ' In single-file mode, each included chapter ends with a page break.
                If ch.RegularChapter Or SaveUnused Then sbAll.AppendLine("[PB]")
            Else
                ' A skipped chapter leaves the builder empty, so no file is written for it.
                ' Chapters whose titles clean to the same text write to the same path.
                If sbAll.Length > 0 Then
                    cOpt.ExportFilename = IO.Path.Combine(cProject.ExportFolder, cFile.CleanStringF(ch.Title)) & ".docx"

                    CW.WriteMarkup(sbAll.ToString, cOpt.ExportFilename, EditorFontName, EditorFontSize)

                End If
                ' Clearing the builder keeps each chapter file limited to that chapter's own text.
                sbAll.Length = 0
            End If
        Next
        'if by chapter, the out has been saved to disk
        'otherwise, we're ready to write to disk
        If cOpt.ByChapter = False Then
            ' - - - ' modified for dynamic exports
            CW.WriteMarkup(sbAll.ToString, cOpt.ExportFilename, EditorFontName, EditorFontSize)
        End If

    End Sub

    ''' <summary>
    ''' A scene passes only when ExportCondSpecific is off. The ByChapter argument does not change
    ''' the result.
    ''' </summary>
    Private Function PassesExportFilters(ByVal Scene As clsScene, ByVal ByChapter As Boolean) As Boolean
        'pre-checks before proceeding to a scene
        Dim blnIsOK As Boolean = False


        If Scene.ExportCondSpecific = False Then blnIsOK = True

        Return blnIsOK

    End Function

    Private Function ReplaceBreaks(ByVal strMarkup As String) As String
        'replaces rtf break markers with page breaks
        strMarkup = CompatStd.Replace(strMarkup, "<RTFBRK>", "[pb]")
        ReplaceBreaks = strMarkup
    End Function

    ''' <summary>
    ''' Passes each open/close marker pair to StripBetweenTagsF: TEX, epub, mobi, htm and rtf, in
    ''' that order.
    ''' </summary>
    Private Function ClearUnwanted(ByVal strMarkup As String) As String

        'TEX to blank
        Dim strOpen As String = "<TEX"
        Dim strClose As String = "/TEX>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, strOpen, strClose)

        'epub to blank
        strOpen = "<epub"
        strClose = "/epub>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, strOpen, strClose)

        'mobi to blank
        strOpen = "<mobi"
        strClose = "/mobi>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, strOpen, strClose)

        'htm to blank
        strOpen = "<htm"
        strClose = "/htm>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, strOpen, strClose)

        'rtf to blank
        strOpen = "<rtf"
        strClose = "/rtf>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, strOpen, strClose)
        ClearUnwanted = strMarkup
    End Function

End Class

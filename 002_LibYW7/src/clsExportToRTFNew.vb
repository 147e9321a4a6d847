' Turns a project's chosen chapters into RTF files: one file per chapter, one file per export
' preset, or one file at a given name. ExportToRTF picks the mode, fills in the folder, filename
' and chapter list on the options object, and calls DoExport once per output file. DoExport builds
' a bracket-markup text of chapter titles, optional scene summaries, scene text and scene
' dividers, then converts it with cRTF.MarkupToRTF and writes it. The unused-content flag is
' stored in a field by ExportToRTF and read by DoExport, so DoExport depends on ExportToRTF
' running first.
Imports LibSpacejock
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat
Imports LibSpacejock.RTB

Public Class clsExportToRTFNew
    ''' <summary>
    ''' Font name and size are read from the editor settings when the instance is created, falling
    ''' back to the given defaults; DoExport builds the base RTF font from them.
    ''' </summary>
    Private DefaultFontName As String = cSettings.sGet("EditorFontName", "Segoe UI")
    Private DefaultFontSize As Single = cSettings.sGet("EditorFontSize", 10.0F)
    ''' <summary>
    ''' Set from the options at the start of each ExportToRTF call; when True, unused chapters and
    ''' scenes are exported as well.
    ''' </summary>
    Private SaveUnused As Boolean
    Private cProject As clsProject

    Public Sub New()

    End Sub

    Public Sub ExportToRTF(ProjectClass As clsProject, cOpt As clsPickOpts)
        Dim FName As String
        Try

            cProject = ProjectClass
            ' The options object is changed in place: its folder, and in preset mode its filename
            ' and chapter list, are overwritten, and DoExport reads them back from it.
            cOpt.ExportFolder = cProject.ExportFolder
            SaveUnused = cOpt.WithUnused
            If cOpt.ByChapter = True Then
                DoExport(cProject, cOpt)
                cFile.RunFile(cOpt.ExportFolder)
            Else
                ' Preset mode writes one file per entry in the project's export list. A preset
                ' with no filename falls back to the project file's base name, so a project file
                ' Book.yw7 gives Book.rtf in the export folder.
                If cOpt.UseAllPresets Then
                    For Each eclass As clsExport In cProject.cExports
                        FName = eclass.ExporterFilename  'just the filename without folder
                        If FName = "" Then
                            FName = System.IO.Path.Combine(cProject.ExportFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) + ".rtf")
                        Else
                            FName = System.IO.Path.Combine(cProject.ExportFolder, FName + ".rtf")
                        End If
                        ' The preset's semicolon-separated chapter IDs become the picked chapters
                        ' for this run, filtered by the unused flag.
                        cOpt.colPickedChIDs = cProject.SelectedChapterIDs(eclass.ChIDsSemiColonSeparated, cOpt.WithUnused)
                        cOpt.ExportFilename = FName
                        DoExport(cProject, cOpt)
                    Next
                    cFile.RunFile(cProject.ExportFolder)
                Else
                    If cOpt.ExportFilename <> "" Then
                        DoExport(cProject, cOpt)
                        cFile.RunFile(cOpt.ExportFolder)
                    Else
                        ' A single-file export with no filename is rejected before anything is
                        ' written.
                        Throw New Exception("Export filename cannot be empty in export options!")
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors are logged with the failing method and then rethrown to the caller.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Walks the picked chapter IDs in order and appends markup for each chapter that is regular or
    ''' allowed by the unused flag. In by-chapter mode each chapter is converted and written as soon
    ''' as it is built; otherwise everything is gathered and written once at the end.
    ''' </summary>
    Private Sub DoExport(cProject As clsProject, cOpt As clsPickOpts)
        Dim sContent As New System.Text.StringBuilder
        Dim ParentChapter As clsChapter
        Dim SceneId As Integer
        Dim ParentScene, NextScene As clsScene
        Dim cParseScene As New clsParseScene(cProject)
        Dim colCh As clsCollection(Of Integer) = cOpt.colPickedChIDs
        Dim DefaultRtfFont As Font = New Font(DefaultFontName, DefaultFontSize)
        Dim ChapterIdx As Integer = 0
        Dim InterSceneBreak As String = "[c]" & cProject.RTFSceneDivider & "[/c]"

        'batch run if exporting each chapter separately
        For Each chapID As Integer In colCh

            ParentChapter = cProject.Chapters.ChapterByID(chapID)
            If ParentChapter.RegularChapter Or SaveUnused Then
                ChapterIdx += 1
                sContent.AppendLine()
                sContent.AppendLine()
                sContent.AppendLine()
                ' A title starting with @ or marked as suppressed is left out, but the blank lines
                ' around it are still written.
                If ParentChapter.Title.StartsWith("@") = False And ParentChapter.SuppressChapterTitle = False Then
                    sContent.AppendLine("[c][b]" & ParentChapter.Title & "[/b][/c]")
                End If
                sContent.AppendLine()
                sContent.AppendLine()
                sContent.AppendLine()
                sContent.AppendLine()
                sContent.AppendLine()
                For SceneIndex As Integer = 1 To ParentChapter.SceneCount
                    SceneId = ParentChapter(SceneIndex)
                    ParentScene = cProject.SceneByID(SceneId)
                    If SaveUnused Or ParentScene.Unused = False Then
                        'output scene content only

                        If PassesExportFilters(ParentScene, cOpt.ByChapter) = True Then
                            ' The optional summary block holds the title, description and
                            ' non-empty notes inside [l] and [/l] markers.
                            If cOpt.SaveSummaries Then
                                sContent.AppendLine("[l]")
                                sContent.AppendLine(ParentScene.Title)
                                sContent.AppendLine("")
                                sContent.AppendLine("Desc: " + ParentScene.DescText.TrimEnd(vbCrLf) + vbCrLf)
                                sContent.AppendLine("")
                                If ParentScene.Notes.Trim <> "" Then
                                    sContent.AppendLine("Notes: " + ParentScene.Notes.TrimEnd(vbCrLf))
                                    sContent.AppendLine("")
                                End If
                                sContent.AppendLine("[/l]")
                            End If
                            Dim sMarkup As String = cParseScene.MarkupWithParsedVars(ParentScene, New clsCollection(Of String), eFinalExportType.Rtf, "")
                            If sMarkup.Trim.Length > 0 Then
                                If Not cOpt.SaveComments Then sMarkup = cXML.StripBetweenTagsF(sMarkup, "/*", "*/")
                                sMarkup = ReplaceBreaks(sMarkup)
                                sMarkup = ClearUnwanted(sMarkup)
                                sContent.Append(sMarkup)
                            End If
                        End If

                        'determine whether or not to add the scene separator
                        If SceneIndex < ParentChapter.SceneCount And PassesExportFilters(ParentScene, cOpt.ByChapter) = True Then
                            'check whether a later scene is exported. If one is, and if it is not appended to the current one, then add the scene divider
                            ' otherwise, do not add it.
                            NextScene = cProject.SceneByChIDAndIndex(ParentChapter.ID, SceneIndex + 1)
                            Dim NextIndex As Integer = SceneIndex + 1
                            ' Skips forward to the next scene that would be exported. For example,
                            ' with three scenes where scene 2 is unused and unused content is off:
                            ' from scene 1, NextIndex moves from 2 to 3, and the loop stops at the
                            ' last scene whether or not that scene qualifies.
                            Do While NextIndex < ParentChapter.SceneCount AndAlso Not ((SaveUnused Or NextScene.Unused = False) And PassesExportFilters(NextScene, cOpt.ByChapter) = True)
                                NextIndex += 1
                                NextScene = cProject.SceneByChIDAndIndex(ParentChapter.ID, NextIndex)
                            Loop
                            ' The loop can stop on a scene that does not qualify, so the test is
                            ' repeated. A divider goes in only when a later exported scene exists
                            ' and is not marked to join the previous one.
                            If (SaveUnused Or NextScene.Unused = False) And PassesExportFilters(NextScene, cOpt.ByChapter) = True Then
                                'Exporting a next scene and if this next scene is not appended to the current, then we add the scene separator now

                                If NextScene.AppendToPrevious = False Then
                                    sContent.AppendLine()
                                    sContent.AppendLine(InterSceneBreak)
                                    sContent.AppendLine()
                                End If

                            End If
                        End If

                    End If
                Next
            End If
            ' In whole-file mode every chapter written above ends with a page break; a skipped
            ' chapter adds none.
            If cOpt.ByChapter = False And (ParentChapter.RegularChapter Or SaveUnused) Then sContent.AppendLine("[pb]")
            ' A skipped chapter adds nothing, so the buffer stays empty and no file is written for
            ' it. The file is named after the cleaned chapter title, and the buffer is cleared
            ' before the next chapter.
            If cOpt.ByChapter = True Then
                If sContent.Length > 0 Then
                    cOpt.ExportFilename = System.IO.Path.Combine(cProject.ExportFolder, cFile.CleanStringF(ParentChapter.Title)) & ".rtf"
                    Dim sTextToSave As String = RTF_Handler.PassThroughRichTextBox(cRTF.MarkupToRTF(sContent.ToString, DefaultRtfFont, False))
                    cFile.WriteAsciiForced(cOpt.ExportFilename, sTextToSave)
                End If
                sContent.Length = 0
            End If
        Next

        ' In whole-file mode the accumulated markup is converted without the RichTextBox pass used
        ' per chapter and written to the chosen filename.
        If cOpt.ByChapter = False Then
            Dim sTextToSave As String = cRTF.MarkupToRTF(sContent.ToString, DefaultRtfFont, False)
            cFile.WriteAsciiForced(cOpt.ExportFilename, sTextToSave)
        End If
    End Sub

    ''' <summary>
    ''' Returns True unless the scene has specific export conditions. If it does, the flag for the
    ''' current mode decides: for example, ExportCondSpecific True with ExportWhenRTF False gives
    ''' False for a whole-file export.
    ''' </summary>
    Private Function PassesExportFilters(Scene As clsScene, ByChapter As Boolean) As Boolean
        PassesExportFilters = False
        If Scene.ExportCondSpecific = False Then Return True
        If ByChapter And Scene.ExportWhenRTFChapters = True Then Return True
        If ByChapter = False And Scene.ExportWhenRTF = True Then Return True

    End Function
    Private Function ReplaceBreaks(strMarkup As String) As String
        ' The <RTFBRK> marker in scene text becomes a [pb] page break in the markup.
        ReplaceBreaks = Replace(strMarkup, "<RTFBRK>", "[pb]")
    End Function
    ''' <summary>
    ''' Removes blocks aimed at TeX, EPUB, MOBI and HTML output, each delimited by the given start
    ''' and end phrases, so they do not appear in the RTF.
    ''' </summary>
    Private Function ClearUnwanted(strMarkup As String) As String
        Dim Startphrase As String = "<TEX"
        Dim EndPhrase As String = "/TEX>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, Startphrase, EndPhrase)

        Startphrase = "<epub"
        EndPhrase = "/epub>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, Startphrase, EndPhrase)
        Startphrase = "<mobi"
        EndPhrase = "/mobi>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, Startphrase, EndPhrase)

        Startphrase = "<htm"
        EndPhrase = "/htm>"
        strMarkup = cXML.StripBetweenTagsF(strMarkup, Startphrase, EndPhrase)
        ClearUnwanted = strMarkup
    End Function
End Class

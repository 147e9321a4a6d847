' Turns the chapters and scenes of a project into HTML and, on request, into EPUB and MOBI ebooks
' through Calibre's ebook-convert tool. ExportToEbook chooses the exporter settings, the output
' name and the chapter IDs, either once from the picked options or once for each preset of the
' project. DoExport then writes the HTML, using PassesExportFilters and CreateHtmlOutput for each
' scene. CreateEbooks reads that HTML back, writes one variant per format and raises RunBat with a
' generated script for each. LoadExporter must run before DoExport, or the blank exporter must be
' set, because the filters, tags and metadata all read cExporter and colActiveTags.
Imports System.IO
Imports LibSpacejock
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Class clsExportToEbook

    ''' <summary>
    ''' Stores HTML tags before the RTF conversion in CreateHtmlOutput and puts them back
    ''' afterwards, so the same instance must handle both calls for each scene.
    ''' </summary>
    Private cPreserve As clsPreserveHTM = New clsPreserveHTM()
	''' <summary>
	''' Set per export, from the options or from each preset. When False, only the HTML is written
	''' and CreateEbooks is never called.
	''' </summary>
	Private RunCalibre As Boolean = False

	''' <summary>
	''' Exporter settings shared by PassesExportFilters, which reads the tag set, and CreateEbooks,
	''' which reads metadata and command-line overrides. They are replaced on every LoadExporter
	''' call.
	''' </summary>
	Private cExporter As clsSettings
	''' <summary>
	''' Format flags read by CreateEbooks. LoadExporter sets both from the exporter file, and a
	''' chosen preset can change them afterwards.
	''' </summary>
	Private DoEpub As Boolean
	Private DoMobi As Boolean
	''' <summary>
	''' The exporter's tag names, without duplicates. They are passed to scene parsing and also
	''' added to the ebook file names.
	''' </summary>
	Private colActiveTags As New clsCollection(Of String)

	Private cProject As clsProject
	''' <summary>
	''' Raised once for each selected chapter with the chapter title and a 1-based count out of the
	''' number of selected IDs.
	''' </summary>
	Public Event Progress(ByVal ProgressString As String, Count As Integer, Max As Integer)
	''' <summary>
	''' Carries the full path of a generated .bat or .sh script. The handler is expected to run it,
	''' because this class never starts a process itself.
	''' </summary>
	Public Event RunBat(ByVal BatToRun As String)

	''' <summary>
	''' Put in place of each [pb] marker. The non-breaking space gives the heading content so
	''' readers apply the page break.
	''' </summary>
	Private strPageBreak As String = "<h2 class='pagebreak'> &nbsp; </h2>"
    Private DataPath As String = ""

    ''' <summary>
    ''' Returns False only when the project has no chapters. Any other failure is logged and
    ''' rethrown, and True means the export path ran to its end.
    ''' </summary>
    Public Function ExportToEbook(ByVal ProjectClass As clsProject, ByVal ExportSettings As clsEbookExportSettings, ByVal cOpt As clsPickOpts, ByVal ExporterNameOrBlank As String, ByVal strDataPath As String) As Boolean
        cProject = ProjectClass
        DataPath = strDataPath
        ' Stores the project before the check, because LoadExporter and MakeExportPath read it
        ' through the field.
        If cProject.chapterCount = 0 Then Return False

        Try
            ' A blank exporter name gives empty settings with both formats off, so nothing in the
            ' tag set can match and no conversion is possible unless later code loads an exporter.
            If ExporterNameOrBlank.Length = 0 Then
                ' in case we want to export without converting

                DoEpub = False
                DoMobi = False
                cExporter = New clsSettings
            Else
                ' LoadExporter returns False instead of throwing, so the failure is turned into an
                ' exception here and reaches the outer handler.
                If Not LoadExporter(ExporterNameOrBlank) Then Throw New Exception("Could not load exporter " & ExporterNameOrBlank)
            End If

            Dim OutFileName As String = ""
            Dim colChIDs As New clsCollection(Of Integer)

            ' Preset mode: each preset writes its own HTML file with its own chapter selection and
            ' is converted on its own when it names an exporter.
            If cOpt.UseAllPresets Then

                ' presets
                For Each var As clsExport In cProject.cExports
                    ' The preset's file name has no folder or extension. The lines below place it
                    ' in the export folder with .html appended, and fall back to the project
                    ' file's base name when it is empty.
                    OutFileName = var.ExporterFilename
                    DoMobi = var.ExportMobiOverride
                    DoEpub = var.ExportEpubOverride
                    If var.EbookExporter <> "" Then
                        RunCalibre = True
                        ' Loading the preset's exporter resets DoEpub, DoMobi and colActiveTags
                        ' from that exporter file.
                        If Not LoadExporter(var.EbookExporter) Then Throw New Exception("Could not load exporter " & var.EbookExporter)
                    Else
                        RunCalibre = False
                    End If
                    ' we can pick a preset via the html extension, but run it through calibre
                    ' just like a non-html export
                    If OutFileName = "" Then
                        OutFileName = Path.Combine(cProject.ExportFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".html")
                    Else
                        OutFileName = Path.Combine(cProject.ExportFolder, OutFileName & ".html")
                    End If

                    ' Turns the preset's semicolon-separated ID list into chapter IDs. WithUnused
                    ' is passed through unchanged.
                    colChIDs = cProject.SelectedChapterIDs(var.ChIDsSemiColonSeparated, cOpt.WithUnused)
                    cLog.AddAction("Exporting " & OutFileName, System.Reflection.MethodBase.GetCurrentMethod())
                    ' Calls DoExport with a fixed pause value of False, so the scripts from a
                    ' batch of presets do not wait at the end.
                    If DoExport(OutFileName, ExportSettings, colChIDs) Then
                        If RunCalibre Then CreateEbooks(OutFileName, False)
                    End If

                Next

                ' The folder is opened once, after all presets, using the last output name. In
                ' single-file mode nothing is opened.
                If Not ExportSettings.ToSingleFiles Then
                    If OutFileName.Length > 0 Then
                        ' open the export folder
                        cLog.AddAction("Running " & OutFileName, System.Reflection.MethodBase.GetCurrentMethod())
                        cFile.RunFile(cFile.PathOnly(OutFileName))
                    End If
                End If

            Else
                ' Single export: the options decide whether Calibre runs. An exporter is loaded
                ' only when a name was picked, so cExporter keeps whatever was set above
                ' otherwise.
                RunCalibre = cOpt.RunCalibre
                If cOpt.EbookExporterName.Length > 0 Then
                    If Not LoadExporter(cOpt.EbookExporterName) Then Throw New Exception("Could not load exporter " & cOpt.EbookExporterName)

                    ' The first preset whose title matches supplies the format flags. They are set
                    ' after LoadExporter, so they replace the exporter's own defaults.
                    If cOpt.UsePreset Then
                        For Each var As clsExport In cProject.cExports
                            If var.Title = cOpt.SelectedEbookPreset Then
                                DoMobi = var.ExportMobiOverride
                                DoEpub = var.ExportEpubOverride
                                Exit For
                            End If
                        Next
                    End If
                End If


                ' Handled like a preset name: for example "Draft" becomes the export folder plus
                ' "Draft.html", and an empty pick becomes the project file's base name with .html.
                OutFileName = cOpt.PickedFilename

                If OutFileName = "" Then
                    OutFileName = Path.Combine(cProject.ExportFolder, cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath)) & ".html")
                Else
                    OutFileName = Path.Combine(cProject.ExportFolder, OutFileName & ".html")
                End If

                If OutFileName.Length = 0 Then Return True ' quiet exit if the dialog is canceled

                ' Uses the chapter IDs chosen in the options rather than a preset list.
                colChIDs = cOpt.colPickedChIDs

                ' DoExport returns True on success and rethrows on error, so this branch runs
                ' whenever the HTML was written.
                If DoExport(OutFileName, ExportSettings, colChIDs) Then

                    ' Something is opened only when the scripts were generated. CreateEbooks
                    ' returns False when neither format is enabled.
                    If RunCalibre Then
                        If CreateEbooks(OutFileName, cOpt) Then
                            cLog.AddAction("Running " & OutFileName, System.Reflection.MethodBase.GetCurrentMethod())
                            ' The ebooks go to the global ebook path when one is set, so that
                            ' folder is opened. Otherwise they sit beside the HTML.
                            If EBOOK_EXPORT_PATH.Length > 0 Then
                                cFile.RunFile(MakeExportPath())
                            Else
                                cFile.RunFile(cFile.PathOnly(OutFileName))
                            End If
                        End If
                    Else
                        ' Without conversion, the combined HTML file and then its folder are
                        ' opened. Single-file mode writes many files, so nothing is opened.
                        If Not ExportSettings.ToSingleFiles Then
                            ' assume if we have one file at this point
                            cFile.RunFile(OutFileName)
                            cFile.RunFile(cFile.PathOnly(OutFileName))
                        End If
                    End If

                End If

            End If

            Return True
        Catch ex As Exception
            ' The exception is logged here and then rethrown to the caller.
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns False after logging any error, and each caller turns that into an exception. On
    ''' success cExporter, DoEpub, DoMobi and colActiveTags all describe the named exporter.
    ''' </summary>
    Private Function LoadExporter(ExporterName As String) As Boolean

        Try
            ' clsEpub maps the exporter name to its settings file inside the project's EBK folder.
            Dim strExporter As String = clsEpub.CreateFilenameFromExportName(cProject.EBKFolder, ExporterName)
            cExporter = New clsSettings
            cExporter.LoadSettings(strExporter)
            ' Both formats default to on when the setting is missing from the file.
            DoEpub = cExporter.sGet("ExportToEpub", True)
            DoMobi = cExporter.sGet("ExportToMobi", True)

            ' The tag list is rebuilt from scratch so tags from an exporter loaded earlier do not
            ' carry over into the next preset.
            colActiveTags.Clear()
            Dim key As String = ""
            ' The settings set is read by 1-based index. A tag that appears twice is kept once,
            ' with the tag itself as its key.
            For i As Integer = 1 To cExporter.SetCount("ExporterTags")
                key = cExporter.ReadFromSet("ExporterTags", i).ToString
                If Not colActiveTags.Contains(key) Then
                    colActiveTags.Add(key, key)
                End If
            Next

            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes either one combined HTML file at Filename or one file per regular chapter beside it.
    ''' Scenes are visited in project order and their headings, dividers and page breaks are added
    ''' while the text is built up in one StringBuilder.
    ''' </summary>
    Private Function DoExport(ByVal Filename As String, ByVal ExportSettings As clsEbookExportSettings, ByVal colChIDs As clsCollection(Of Integer)) As Boolean

        Try

            Dim cScene As clsScene
            Dim strMarkup As String
            Dim blnHasTexContent As Boolean
            Dim blnChApStarted As Boolean
            Dim cPSc As New clsParseScene(cProject)

            ' load default css, then override with project-based css file located in project folder, if any
			Dim cssString As String = My.Resources.CSSEbook
			' The built-in stylesheet is used unless the project folder holds project.css. A read
			' error is logged and the built-in CSS is kept.
			Dim strProjectCSS As String = Path.Combine(cProject.ProjectPath(), "project.css")
            Try
                If cFile.FileExists(strProjectCSS) Then
                    cFile.ReadAsciiForced(strProjectCSS, cssString)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                ' supress exception
            End Try
            
			
            Dim strChTitle As String = ""

            ' Built once per export and passed to the scene parser as well as placed between
            ' scenes.
            Dim strSceneDivider As String = "<center>" & cProject.HtmlSceneDivider & "</center>"
            If Filename = "" Then Return False

			cSubs.BusyMouse()

			Dim headerString As String = ""
			Dim footerString As String = ""
			Dim bodyStr As New Text.StringBuilder
			Const titleString As String = "@@#$TITLE$#@@"

			' The header template is copied with "utf-8" replaced by the project's encoding. The
			' title placeholder stays in it so each file can insert its own title, and the
			' stylesheet text is inlined after the title.
			headerString = My.Resources.HtmlHEAD & vbCrLf
			If cProject.HtmlEncoding <> "" Then
				headerString = Replace(headerString, "utf-8", cProject.HtmlEncoding)
			End If
			headerString = headerString & "<TITLE>" & titleString & "</TITLE>" & vbCrLf
			headerString = headerString & cssString & vbCrLf

			headerString = headerString & "</HEAD>" & vbCrLf
			headerString = headerString & "<BODY>" & vbCrLf

			footerString = "</BODY>" & vbCrLf
			footerString = footerString & "</HTML>" & vbCrLf

            ' In combined mode one header opens the file and one footer closes it, with the book
            ' title and author as the page title.
            If Not (ExportSettings.ToSingleFiles) Then
                ' header requires a title to go in the <title> tag of the <head>
				bodyStr.AppendLine(Replace(headerString, titleString, cHTML.TextToHtmlConst(cProject.Title) & " by " & cHTML.TextToHtmlConst(cProject.AuthorName)))
			End If

			' The progress total counts selected IDs, while chapters are walked in project order.
			' Non-regular chapters still advance the count but write nothing.
			Dim tot As Integer = colChIDs.Count
            Dim curr As Integer = 0
            ' Chapters follow project order, not the order of IDs in colChIDs.
            For Each cH As clsChapter In cProject.Chapters
                If colChIDs.Contains(cH.ID) Then
                    curr += 1
                    blnChApStarted = False ' b/c going into next chapter
                    RaiseEvent Progress(cH.Title, curr, tot)

                    ' next chapter

                    blnHasTexContent = False ' b/c we're staring a new chapter
                    ' Only regular chapters are exported. In single-file mode each one gets its
                    ' own header titled with the chapter name.
                    If cH.RegularChapter Then
                        If ExportSettings.ToSingleFiles Then
							bodyStr.AppendLine(Replace(headerString, titleString, cHTML.TextToHtmlConst(cH.Title) & " by " & cHTML.TextToHtmlConst(cProject.AuthorName)))
						End If
                        ' The per-chapter file name is the chapter title with spaces removed and
                        ' bad characters stripped, for example "Chapter 1" becomes
                        ' "Chapter1.html", or "Chapter1.body" in body-only mode.
                        Dim outfilename As String = Path.Combine(cFile.PathOnly(Filename), Replace(cH.Title, " ", ""))
                        If ExportSettings.BodyOnly Then
                            outfilename = outfilename & ".body"
                        Else
                            outfilename = outfilename & ".html"
                        End If
                        outfilename = Path.Combine(cFile.PathOnly(outfilename), cFile.StripBadFileChar(cFile.FileOnly(outfilename)))

                        ' since theoretically we'll react to changing scenes with no content, let's write a special chapter heading
                        ' if we're suppressing chapter title  AND  page/chapter break, then suppress the entire heading (as
                        ' happens if a chapter begins with @#; the default appears for chapters, but not for prologues,
                        ' epilogues, etc.)
                        ' if we're suppressing chapter title but not the page break, create a special html blank chapter title
                        ' and thus invoke a page break in the ebook reading program. We need a 1 letter word or html spacing
                        ' will suppress the break
                        If cH.Title.StartsWith("@#") Or (cH.SuppressChapterBreak And cH.SuppressChapterTitle) Then
                            ' A title starting with "@#", or with both break and title suppressed,
                            ' gives no heading. A title starting with "@" alone, or with only the
                            ' title suppressed, gives an empty heading that still starts a new
                            ' page, so "@Prologue" yields the blank paragraph. Any other title is
                            ' escaped.
                            strChTitle = ""
                        ElseIf cH.Title.StartsWith("@") Or cH.SuppressChapterTitle Then
                            strChTitle = "<p class='chapter'>&nbsp;</p>"
                        Else
                            strChTitle = "<p class='chapter'>" & cHTML.TextToHtmlConst(cH.Title) & "</p>"
                        End If

						' Scenes are fetched by 1-based index within the chapter.
						For i As Integer = 1 To cH.sceneCount
							cScene = cProject.SceneByChIDAndIndex(cH.ID, i)
							' Scenes marked unused, scenes whose parsed markup holds a tex block
							' and scenes rejected by PassesExportFilters write nothing.
							If Not cScene.unused Then
								strMarkup = cPSc.MarkupWithParsedVars(cScene, colActiveTags, eFinalExportType.Ebook, strSceneDivider)
								' The parser gets the active exporter tags and the ebook export
								' type, so tag-conditional text is settled before the HTML
								' conversion.
								If strMarkup.IndexOf("<tex>", IgnoreCase) >= 0 Then
									blnHasTexContent = False
								Else
									If Not PassesExportFilters(cScene) Then
										blnHasTexContent = False
									Else
										blnHasTexContent = True

										' still here? first convert to html, then write the output
										strMarkup = CreateHtmlOutput(strMarkup)

										' A scene that converts to an empty string adds no heading
										' and no divider.
										If strMarkup <> "" Then

											If Not (blnChApStarted) Then
												' only write the chapter heading if scenes have content that passed the filters
												bodyStr.AppendLine(strChTitle)
												blnChApStarted = True
											End If

											' The chapter heading goes out just before the first
											' scene with content, so a chapter whose scenes are
											' all filtered out leaves no empty heading behind.
											bodyStr.AppendLine(strMarkup)
											If (blnHasTexContent) Then
												' A divider follows only when a next scene exists,
												' is in use, passes the filters and is not set to
												' join the previous scene. The last scene of a
												' chapter never gets one.
												If i < cH.SceneCount Then
													' create divider if next scene has content that will pass filters
													Dim cNextSc As clsScene = cProject.SceneByChIDAndIndex(cH.ID, i + 1)
													If Not cNextSc.Unused And PassesExportFilters(cNextSc) Then
														If Not cNextSc.AppendToPrevious Then
															bodyStr.AppendLine("")
															bodyStr.AppendLine(strSceneDivider)
															bodyStr.AppendLine("")
														End If
													End If
												End If
											End If ' has tex content
										End If ' not ""

									End If
								End If
							End If
						Next

						' Each chapter file is closed, written, and the builder cleared, so the
						' next chapter starts with an empty buffer.
						If ExportSettings.ToSingleFiles Then
							' write out each chapter
							bodyStr.AppendLine(footerString)
							Dim str = bodyStr.ToString
							' Body-only mode keeps just the text between the BODY tags, without
							' the header and footer.
							If ExportSettings.BodyOnly Then
								str = cXML.ExtractBetweenTags(str, "<BODY>", "</BODY>")
							End If
							cFile.WriteAsciiForced(outfilename, str)
							bodyStr.Length = 0
						End If
						End If  ' regular chapter
                End If ' selected chapter
            Next

            ' In combined mode the footer closes the whole document and the single file is written
            ' at Filename.
            If Not (ExportSettings.ToSingleFiles) Then
				bodyStr.AppendLine(footerString)
				cFile.WriteAsciiForced(Filename, bodyStr.ToString)
            End If

            cSubs.NormalMouse()

            Return True
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Turns one scene's markup into HTML. Tex, RTF, image, URL and comment spans are removed
    ''' first, HTML is stashed, the RTF markup is converted, and the HTML is then restored and page
    ''' breaks are expanded.
    ''' </summary>
    Private Function CreateHtmlOutput(ByVal strMarkup As String) As String

        Dim strCollater As String = ""

        Try

            ' Empty markup returns "", which makes DoExport skip the scene.
            If strMarkup.Length = 0 Then Return ""

            ' first remove any pictures/tex and rtf code
            strMarkup = cXML.StripBetweenTagsF(strMarkup, "<tex", "/tex>")

            ' some rtf is already in there

            strMarkup = cXML.StripBetweenTagsF(strMarkup, "<rtf", "/rtf>")

            ' rtf image and url tags are renamed, then removed

            strMarkup = Replace(strMarkup, "<rtf img", "<rtfimg")
            ' The closing tags are renamed together with the opening ones, so the span removal
            ' below finds matching start and end markers.
            strMarkup = Replace(strMarkup, "/img>", "/rtfimg>")
            strMarkup = Replace(strMarkup, "<rtf url", "<rtfurl")
            strMarkup = Replace(strMarkup, "/url>", "/rtfurl>")

            ' remove comments
            strMarkup = cXML.StripBetweenTagsF(strMarkup, "/*", "*/")

            ' These run after the comment removal. The end markers include a leading space, so
            ' only spans closed as " /rtfimg>" or " /rtfurl>" are removed.
            strMarkup = cXML.StripBetweenTagsF(strMarkup, "<rtfimg", " /rtfimg>")
            strMarkup = cXML.StripBetweenTagsF(strMarkup, "<rtfurl", " /rtfurl>")

            ' Preserve and stash away all html tags
            strMarkup = cPreserve.PreserveHtml(strMarkup, True)

            ' This function converts RTF-coded text to HTML
            strCollater = cRTF.MarkupToHTMLExport(strMarkup, True)

            ' remove trailing crlfs
            strCollater = cText.RemoveCRLFFromEndF(strCollater)

            ' restore preserved html
            strCollater = cPreserve.RestoreHTML(strCollater)

            ' The markers left around preserved HTML blocks are removed after restoring, so only
            ' their contents stay in the output.
            strCollater = Replace(strCollater, "<HTM", "")
            strCollater = Replace(strCollater, "/HTM>", "")

            ' page breaks
            strCollater = Replace(strCollater, "[pb]", strPageBreak)

            ' trimming down
            Try
                ' Leading and trailing whitespace is trimmed. If that step fails the scene becomes
                ' empty, and DoExport then writes nothing for it.
                strCollater = strCollater.Trim()
            Catch ex As Exception
                strCollater = ""
                ' fail silently
            End Try

            Return strCollater

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' A scene with exporter tags passes when any of the exporter's tags equals one of the scene's
    ''' active tags. A scene without them passes the tag test. Export conditions can still reject it
    ''' afterwards.
    ''' </summary>
    Private Function PassesExportFilters(ByVal Scene As clsScene) As Boolean

        Dim blnIsInclusive As Boolean = False
        Dim blnOneIsSameAsTag As Boolean = False

        ' Reads the tag set from cExporter, so with the blank exporter from an empty name no
        ' tagged scene can pass.
        If Scene.UseExporterTags Then
            With Scene
                For i As Integer = 1 To cExporter.SetCount("ExporterTags")
                    Dim s As String = cExporter.ReadFromSet("ExporterTags", i).ToString
                    ' The inner loop stops at the first match and the outer loop then stops too,
                    ' because one shared tag is enough.
                    For j = 1 To .ActiveExporterTags.Count
                        If .ActiveExporterTags(j).ToString = s Then
                            blnOneIsSameAsTag = True
                            Exit For
                        End If
                    Next
                    If blnOneIsSameAsTag Then
                        Exit For
                    End If
                Next
            End With
        Else
            ' Untagged scenes are not limited by the exporter's tags.
            blnOneIsSameAsTag = True
        End If

        ' Without specific export conditions the tag result is returned as is. With them, the
        ' scene passes only when HTML export is allowed, for example a tagged match with
        ' ExportWhenHTML False gives False.
        If Not Scene.ExportCondSpecific Then
            Return blnOneIsSameAsTag
        ElseIf Scene.ExportWhenHTML Then
            Return blnOneIsSameAsTag
        End If

        Return False

    End Function

    ''' <summary>
    ''' Takes the pause setting from the picked options.
    ''' </summary>
    Private Function CreateEbooks(InputFile As String, Options As clsPickOpts) As Boolean
        Return CreateEbooks(InputFile, Options.PauseBatch)
    End Function

    ''' <summary>
    ''' Splits the exported HTML into a MOBI and an EPUB variant with variables filled in. It then
    ''' writes a conversion script for each enabled format and raises RunBat for each, MOBI first.
    ''' Returns False when no format is enabled and throws when ebook-convert is missing.
    ''' </summary>
    Private Function CreateEbooks(ByVal InputFile As String, ByVal Pause As Boolean) As Boolean

        Try

            ' Both flags come from the exporter or preset. With neither set, no files or scripts
            ' are written.
            If Not DoEpub And Not DoMobi Then
                ' should have been caught when the preset was created, but just in case:-)
                cLog.AddAction("In ConvertToEpub, neither Mobi nor Epub were selected. Nothing to do.")
                Return False
            End If

            ' The variants sit beside the input, for example "Book.html" gives "Book_mobi.html"
            ' and "Book_epub.html".
            Dim TmpMobiFileName As String = cFile.FileWithoutExt(InputFile) & "_mobi." & cFile.ExtOnly(InputFile)
            Dim TmpEpubFileName As String = cFile.FileWithoutExt(InputFile) & "_epub." & cFile.ExtOnly(InputFile)

            ' The converter is looked up in the folder given by the global CalibrePath setting. On
            ' Windows ".exe" is added before the existence check.
            Dim strCalibreExe As String = Path.Combine(cSettings.sGet("CalibrePath", ""), "ebook-convert")
            Dim DoEpubCheck As Boolean = cSettings.sGet("DoEpubCheck", False)
            Dim EpubCheckFullPath As String = cSettings.sGet("EpubCheckPath", "")
            Dim EpubCheckFile As String = ""

            ' The EPUB check is switched off quietly when its folder is not set or epubcheck.jar
            ' is not found there.
            If DoEpubCheck Then
                If EpubCheckFullPath.Length = 0 Then
                    DoEpubCheck = False
                Else
                    EpubCheckFile = Path.Combine(EpubCheckFullPath, "epubcheck.jar")
                    If Not cFile.FileExists(EpubCheckFile) Then
                        DoEpubCheck = False
                    End If
                End If

            End If

            If App.IsWindows Then strCalibreExe = strCalibreExe & ".exe"

            ' A missing converter stops the export here with a message telling the user which path
            ' to set.
            If Not cFile.FileExists(strCalibreExe) Then
                cLog.AddAction(strCalibreExe & " not found.", System.Reflection.MethodBase.GetCurrentMethod())
                Throw New Exception(strCalibreExe & " not found. Please specify the full path to Calibre's 'ebook-convert' utility.")
            End If

            ' The script extension follows the platform, so the RunBat handler receives a .bat on
            ' Windows and a .sh elsewhere.
            Dim ConvertToSH As String = ""
            If App.IsWindows Then
                ConvertToSH = ".bat"
            Else
                ConvertToSH = ".sh"
            End If

            Dim strInputMobi As String = ""
            Dim strInputEpub As String = ""
            Dim strInput As String = ""

            ' The HTML was written by WriteAsciiForced in DoExport and is read back here with the
            ' Unicode reader.
            cFile.ReadUnicodeForced(InputFile, strInput)

            ' In the MOBI copy, "[epub_…]" references and "<epub … /epub>" blocks are removed,
            ' while the mobi markers are dropped and their contents kept. The EPUB copy below does
            ' the reverse.
            strInputMobi = strInput
            strInputMobi = cXML.StripBetweenTagsF(strInputMobi, "[epub_", "]")
            strInputMobi = cXML.StripBetweenTagsF(strInputMobi, "<epub", "/epub>")
            strInputMobi = Replace(strInputMobi, "<mobi", "")
            strInputMobi = Replace(strInputMobi, "/mobi>", "")
            strInputEpub = strInput
            strInputEpub = cXML.StripBetweenTagsF(strInputEpub, "[mobi_", "]")
            strInputEpub = cXML.StripBetweenTagsF(strInputEpub, "<mobi", "/mobi>")
            strInputEpub = Replace(strInputEpub, "<epub", "")
            strInputEpub = Replace(strInputEpub, "/epub>", "")

            ' a variable can have only one instance/sessionnumber so only one value; store that value
            ' in a collection with disregard to what folder it's in. Project variables will override
            ' the session (global) variables: they come first, so their value is the one substituted.

            Dim strVar As String
            ' Project variables are added before global ones. Replace substitutes every occurrence
            ' on its first match, so a project variable wins over a global variable with the same
            ' title.
            Dim colVars As New clsCollection(Of clsVar)

			For Each v As clsVar In cProject.cVars
                colVars.Add(v, "")
            Next
            For Each v As clsVar In cVarsGlobal
                colVars.Add(v, "")
            Next

            ' replace custom variables with their values, surrounded by brackets, e.g. [mobi_copyright]
            ' the variables are here b/c they were never marked up. You cannot use scene description tags
            ' for variables.

            ' get the mobi_ and epub_ vars first since if appropriately nested, they will serve up the appropriate value
            For Each v As clsVar In colVars
                ' Format-specific variables are replaced first and only in their own copy. A
                ' "[mobi_…]" reference left in the EPUB copy was already removed above.
                strVar = "[" & v.title & "]" ' swap the title

                If v.title.ToLower.StartsWith("mobi_") Then
                    strInputMobi = Replace(strInputMobi, strVar, cRTF.RtfToPlainText(v.DescText, False), 1, -1, CompareMethod.Text)
                End If

                If v.title.ToLower.StartsWith("epub_") Then
                    strInputEpub = Replace(strInputEpub, strVar, cRTF.RtfToPlainText(v.DescText, False), 1, -1, CompareMethod.Text)
                End If
            Next

            ' A second pass replaces every variable in both copies, matching titles without regard
            ' to case and inserting the RTF value as plain text.
            For Each v As clsVar In colVars
                strVar = "[" & v.title & "]" ' swap the title
                strInputMobi = Replace(strInputMobi, strVar, cRTF.RtfToPlainText(v.DescText, False), 1, -1, CompareMethod.Text)
                strInputEpub = Replace(strInputEpub, strVar, cRTF.RtfToPlainText(v.DescText, False), 1, -1, CompareMethod.Text)
            Next

            ' The variant files are rewritten on every run and are the inputs the scripts pass to
            ' the converter.
            cFile.WriteUnicodeForced(TmpMobiFileName, strInputMobi)
            cFile.WriteUnicodeForced(TmpEpubFileName, strInputEpub)

			Dim SB As New Text.StringBuilder
			Dim strMobiBat As String = ""
			Dim strEpubBat As String = ""

			cLog.AddAction("tt", True)
            ' The converter path is quoted or escaped once here and reused at the start of both
            ' script lines.
            If App.IsWindows Then
                strCalibreExe = QuoteArg(strCalibreExe)
            Else
                strCalibreExe = cFile.EscapeUnixFile(strCalibreExe)
            End If

            ' The ebook name is the input path without its extension, followed by each active tag
            ' stripped of punctuation and the date in square brackets. For example "Book" with the
            ' tag "Kindle" gives "Book Kindle [yyyy-MM-dd]".
            Dim CurDate As String = Format(Now, "yyyy-MM-dd")
            Dim FilenameTemp As String = cFile.FileWithoutExt(InputFile)
            For i As Integer = 1 To colActiveTags.Count
                FilenameTemp = FilenameTemp & " " & cText.RemoveAllPunctuationNEW(colActiveTags.ByIndex(i))
            Next
            FilenameTemp = FilenameTemp & " [" & CurDate & "]"

            Dim OutputMobiFile As String = FilenameTemp & ".mobi"
            Dim OutputEpubFile As String = FilenameTemp & ".epub"

            ' When a global ebook path is set, the folder is created if missing and the outputs
            ' move there, keeping only their file names.
            Dim ExportPath As String = MakeExportPath()
            If ExportPath.Length > 0 Then
                cFile.MkMissingDir(ExportPath)
                OutputMobiFile = Path.Combine(ExportPath, cFile.FileOnly(OutputMobiFile))
                OutputEpubFile = Path.Combine(ExportPath, cFile.FileOnly(OutputEpubFile))
            End If

			' Each script line starts with the converter, the variant input and the output. The
			' metadata options are added later.
			If DoMobi Then
				strMobiBat = strCalibreExe & " "
				If App.IsWindows Then
					strMobiBat = strMobiBat & QuoteArg(TmpMobiFileName) & " "
					strMobiBat = strMobiBat & QuoteArg(OutputMobiFile) & " "
				Else
					strMobiBat = strMobiBat & cFile.EscapeUnixFile(TmpMobiFileName) & " "
					strMobiBat = strMobiBat & cFile.EscapeUnixFile(OutputMobiFile) & " "
				End If
			End If

			If DoEpub Then
				strEpubBat = strCalibreExe & " "
				If App.IsWindows Then
					strEpubBat = strEpubBat & QuoteArg(TmpEpubFileName) & " "
					strEpubBat = strEpubBat & QuoteArg(OutputEpubFile) & " "
				Else
					strEpubBat = strEpubBat & cFile.EscapeUnixFile(TmpEpubFileName) & " "
					strEpubBat = strEpubBat & cFile.EscapeUnixFile(OutputEpubFile) & " "
				End If
			End If


			' we include this for both mobi and epub
			SB.Append(" --title=" & QuoteArg(cExporter.sGet("Title", "The Book Title")))
			' The metadata options are shared by both formats, and every value goes through
			' QuoteArg so spaces, quotes and percent signs stay inside one argument.
			SB.Append(" --title-sort=" & QuoteArg(cExporter.sGet("TitleSort", "Book Title,The")))
			SB.Append(" --authors=" & QuoteArg(cExporter.sGet("Author", "First Last")))
			SB.Append(" --author-sort=" & QuoteArg(cExporter.sGet("AuthorSort", "Last,First")))
			SB.Append(" --publisher=" & QuoteArg(cExporter.sGet("Publisher", "")))

			' need to escape the "s in the comment blurb
            SB.Append(" --comments=" & QuoteArg(cExporter.sGet("Blurb", "")) & " ")
            ' PubDate is read as a date, defaulting to today, and written in yyyy-MM-dd form.
            SB.Append(" --pubdate=" & QuoteArg(Format(cExporter.sGet("PubDate", Now.Date), "yyyy-MM-dd")) & " ")

            ' A cover given without a folder is taken as relative to the project folder.
            Dim strCoverFile As String = cExporter.sGet("CoverFile", "")
            If cFile.FileOnly(strCoverFile) = strCoverFile Then
                strCoverFile = Path.Combine(cProject.ProjectPath, strCoverFile)
            End If
            ' With no cover set, the line above gives the project folder, which the converter cannot read as a cover.
            If cExporter.sGet("CoverFile", "") <> "" Then SB.Append("--cover=" & QuoteArg(strCoverFile) & " ")

            ' The options from here on begin without a space and rely on the trailing space of the
            ' option before them.
            SB.Append("--language=" & QuoteArg(cExporter.sGet("Language", "English")) & " ")
            SB.Append("--series=" & QuoteArg(cExporter.sGet("SeriesName", "")) & " ")
            SB.Append("--series-index=" & QuoteArg(cExporter.sGet("SeriesNumber", "")) & " ")
            SB.Append("--tags=" & QuoteArg(cExporter.sGet("Tags", "")) & " ")

            ' The MOBI line copies the shared options and adds the MOBI ISBN and either the
            ' exporter's own parameter string or the default. That string is added as it stands,
            ' without quoting.
            If DoMobi Then

                ' temp to capture the command line args common to mobi and epub
                Dim tmpSB As New Text.StringBuilder

                tmpSB.Append(SB.ToString)

                tmpSB.Append(" --isbn=" & QuoteArg(cExporter.sGet("MobiISBN", "")) & " ")
                If cExporter.sGet("OverrideMobiCMDLine", False) Then
                    tmpSB.Append(cExporter.sGet("MobiParam", clsEpub.strDefaultMobiParam) & " ")
                Else
                    tmpSB.Append(clsEpub.strDefaultMobiParam & " ")
                End If
                ' A line break ends the command, so a pause line can follow it.
                tmpSB.AppendLine()
                strMobiBat = strMobiBat & tmpSB.ToString
                ' The pause line keeps the console window open.
                If Pause Then
                    strMobiBat = strMobiBat & "pause" & vbCrLf
                End If

                ' The script file name is fixed within the project's temp folder, so each run
                ' overwrites the previous script.
                Dim TmpBatToRun As String = Path.Combine(cProject.TempFolder, "ConvertToMobi" & ConvertToSH)
                cFile.WriteAsciiForced(TmpBatToRun, strMobiBat)
                cLog.AddAction("Creating " & TmpBatToRun, System.Reflection.MethodBase.GetCurrentMethod())
                cLog.AddAction("Raising RunBat event with " & TmpBatToRun)
                ' The handler runs the script. Both scripts are written before either one needs to
                ' finish.
                RaiseEvent RunBat(TmpBatToRun)

            End If


            If DoEpub Then

                ' temp to capture the command line args common to mobi and epub
                Dim tmpSB As New Text.StringBuilder

                tmpSB.Append(SB.ToString)

                tmpSB.Append(" --isbn=" & QuoteArg(cExporter.sGet("EpubISBN", "")) & " ")
                If cExporter.sGet("OverrideEpubCMDLine", False) Then
                    tmpSB.Append(cExporter.sGet("EpubParam", clsEpub.strDefaultEpubParam) & " ")
                Else
                    tmpSB.Append(clsEpub.strDefaultEpubParam & " ")
                End If
                tmpSB.AppendLine()
                strEpubBat = strEpubBat & tmpSB.ToString

                ' The EPUB line is built like the MOBI line but with the EPUB ISBN and parameters.
                Dim TmpBatToRun As String = Path.Combine(cProject.TempFolder, "ConvertToEpub" & ConvertToSH)

                ' When the check runs, the pause goes after it instead, so its report can be read.
                If Pause And Not DoEpubCheck Then
                    strEpubBat = strEpubBat & "pause" & vbCrLf
                End If

                ' Java runs epubcheck.jar against the finished EPUB on the line after the
                ' conversion.
                If DoEpubCheck Then
                    ' from https://github.com/IDPF/epubcheck/releases/tag/v3.0
                    strEpubBat = strEpubBat & If(App.IsWindows, "java.exe", "java") & " -jar " & QuoteArg(EpubCheckFile) & " " & QuoteArg(OutputEpubFile) & Environment.NewLine
                    strEpubBat = strEpubBat & "pause" & vbCrLf
                End If

                cLog.AddAction("Creating " & TmpBatToRun, System.Reflection.MethodBase.GetCurrentMethod())
                ' The script is written as ASCII, while the variant HTML files were written as
                ' Unicode.
                cFile.WriteAsciiForced(TmpBatToRun, strEpubBat)
                cLog.AddAction("Raising RunBat event with " & TmpBatToRun)
                RaiseEvent RunBat(TmpBatToRun)

            End If

            Return True

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try

    End Function

    ' escape the "s in a value that goes between double quotes on the command line
    Private Function EscapeQuotes(ByVal Value As String) As String
        Return Replace(Value, ascii_DblQuote, "\" & ascii_DblQuote)
    End Function

    ' quote a value as one literal argument on a line of the conversion script
    Private Function QuoteArg(ByVal Value As String) As String
        ' On Windows a value becomes one double-quoted argument. Line breaks turn into spaces so
        ' the command stays on one script line.
        If App.IsWindows Then
            Value = Value.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
            Dim QB As New Text.StringBuilder()
            QB.Append(ascii_DblQuote)
            ' Counts backslashes that come just before a quote or the closing quote. They are
            ' written a second time there so they do not escape that quote.
            Dim Slashes As Integer = 0
            For Each c As Char In Value
                Select Case c
                    ' A backslash is copied and counted. Continue For skips the counter reset
                    ' below.
                    Case "\"c
                        Slashes += 1
                        QB.Append(c)
                        Continue For
                    ' An inner quote closes the quoted part, adds a quote escaped for both cmd and
                    ' the program's argument parser, and reopens the quote. For example a"b
                    ' becomes "a"\^""b".
                    Case """"c
                        QB.Append("\"c, Slashes)
                        QB.Append(ascii_DblQuote & "\^" & ascii_DblQuote & ascii_DblQuote)
                    ' Percent signs are doubled so the batch file does not expand them as
                    ' variables.
                    Case "%"c
                        QB.Append("%%")
                    Case Else
                        QB.Append(c)
                End Select
                Slashes = 0
            Next
            ' Trailing backslashes are doubled, for example x\ becomes "x\\", so the closing quote
            ' is kept.
            QB.Append("\"c, Slashes)
            QB.Append(ascii_DblQuote)
            Return QB.ToString
        Else
            ' Elsewhere the value is wrapped in single quotes and each inner single quote becomes
            ' '\''. For example it's becomes 'it'\''s'.
            Return "'" & Replace(Value, "'", "'\''") & "'"
        End If
    End Function

    ''' <summary>
    ''' Returns "" when no global ebook path is set, and CreateEbooks then leaves the ebooks beside
    ''' the HTML.
    ''' </summary>
    Private Function MakeExportPath() As String
        Dim strExportPath As String = ""
        ' The project's subfolder is added only when it is not empty.
        If EBOOK_EXPORT_PATH.Length > 0 Then
            If cProject.AppendToEbookPath.Length > 0 Then
                strExportPath = Path.Combine(EBOOK_EXPORT_PATH, cProject.AppendToEbookPath)
            Else
                strExportPath = EBOOK_EXPORT_PATH
            End If
        End If
        Return strExportPath
    End Function

End Class

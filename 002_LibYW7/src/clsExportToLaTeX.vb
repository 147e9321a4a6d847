' Builds a LaTeX file from a project's picked chapters and scenes, writes it and returns its path.
' Export first has LoadHeader read a .ybtex profile, which sets the header text, the header file
' name, the ISBN and publication-year variable switches and the exporter tags. The rest of the
' class reads those fields, so LoadHeader must run before any scene is filtered. Chapters are
' walked in order, with flags tracking front matter, main matter and back matter, and each passing
' scene is either written as raw TeX or sent through MarkupToLatex. MarkupToLatex parks inline TeX
' fragments in colTex with PreserveInlineTex, escapes and converts the rest, then puts the
' fragments back with RestoreInlineTex.
Option Explicit On

Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Compat.CompatStd
Imports LibSpacejock.Globals

Public Class clsExportToLaTeX
    ''' <summary>
    ''' Holds the inline TeX fragments of the scene being converted. PreserveInlineTex fills it and
    ''' RestoreInlineTex reads it back 1-based, the Nth item replacing the placeholder
    ''' "&lt;t!N!&gt;". It is cleared at the start of each PreserveInlineTex, so it holds one
    ''' scene's fragments at a time.
    ''' </summary>
    Private colTex As New clsCollection(Of String)

    ''' <summary>
    ''' Written before scene content in front or back matter, and after chapter headings when the
    ''' project asks to suppress early page numbers.
    ''' </summary>
    Const strSuppressPageNums As String = _
            "\thispagestyle{empty}"
    ''' <summary>
    ''' A scene whose parsed text contains this, in any letter case, is written as raw LaTeX instead
    ''' of being converted.
    ''' </summary>
    Const OpenTex As String = "<tex>"
    ''' <summary>
    ''' Markers around a TeX fragment inside ordinary text; PreserveInlineTex finds them without
    ''' regard to case.
    ''' </summary>
    Const TexInlineStart As String = "<TEX"
    Const TexInlineEnd As String = "/TEX>"
    ''' <summary>
    ''' Put at the end of each inner line of an inline TeX fragment so Export writes those lines
    ''' without a trailing "\par", then removed there.
    ''' </summary>
    Const EOLMarker As String = "[EOL!$]"

    ''' <summary>
    ''' Built-in header, used until LoadHeader replaces it with the header file named by the
    ''' profile.
    ''' </summary>
    Private LatexHeaderContent As String = My.Resources.LatexHeader
    Private CurrentHeaderFile As String = ""
    Private NewISBNVar As String = ""
    Private NewPubVar As String = ""
    ''' <summary>
    ''' Exporter tags from the profile's comma-separated Tags entry, set by LoadHeader and matched
    ''' by PassesExportFilters.
    ''' </summary>
    Private ActiveExportTags(0) As String
    ''' <summary>
    ''' Set by LoadHeader to True when the profile names a variable that exists in the project,
    ''' telling Export to register that switch with the scene parser.
    ''' </summary>
    Private ReplaceISBNVar As Boolean
    Private ReplacePubVar As Boolean

    ''' <summary>
    ''' The output is the header lines, then optional author and title, \begin{document},
    ''' \frontmatter, the chapters and \end{document}. Any failure is logged and rethrown to the
    ''' caller.
    ''' </summary>
    Public Function Export(ByVal cProject As clsProject, _
                           ByVal cOpt As clsPickOpts) As String

        Try
            Dim cPS As New clsParseScene(cProject)
            Dim Text As New Text.StringBuilder
            Dim PickedChIDs As New clsCollection(Of Integer)
            Dim UsePresetFileName As Boolean = False
            Dim SceneSep As String = BuildSceneSep(cProject)
            Dim SingleQuotes As Boolean = cProject.LatexSingleQuotes


            Dim FolderName As String = cProject.LatexFolder
            cFile.MkMissingDir(FolderName)


            ' The default output is the project file's name with .tex, inside LatexFolder. It is
            ' used only when no file name was picked; a picked name gets .tex and goes into the
            ' same folder.
            Dim DefaultFileName As String = cFile.FileOnly(cFile.FileWithoutExt(cProject.FileWithPath))

            DefaultFileName &= ".tex"
            DefaultFileName = IO.Path.Combine(FolderName, DefaultFileName)

            PickedChIDs = cOpt.colPickedChIDs

            Dim strFileName As String = cOpt.PickedFilename
            If strFileName = "" And DefaultFileName <> "" Then
                strFileName = DefaultFileName
            Else
                strFileName = IO.Path.Combine(cProject.LatexFolder, _
                   strFileName & ".tex")
            End If

            ' With a preset the chosen path is used as is; otherwise the header file's name is
            ' added to it further down.
            If cOpt.UsePreset Then UsePresetFileName = True

            Try
                ' Must run before the variable switches and before any call to
                ' PassesExportFilters, since both read the fields it sets.
                LoadHeader(cProject, cOpt.SelectedLatexProfile)
            Catch ex As Exception
                Throw ex
            End Try

            ' The switches go into cPS before any scene is parsed by MarkupWithParsedVars, so they
            ' apply to every scene.
            If ReplaceISBNVar Then
                cPS.AddVarSwitch("Latex_ISBN", NewISBNVar)
            End If

            If ReplacePubVar Then
                cPS.AddVarSwitch("PubYear", NewPubVar)
            End If

            ' Header lines that are empty or all whitespace are dropped; the rest are copied in
            ' order.
            For Each line As String In Split(LatexHeaderContent, vbCrLf)
                If line.Trim <> "" Then
                    Text.AppendLine(line)
                End If
            Next

            If cProject.LatexSuppressAuthorAndTitle = False Then
                ' Only &, %, # and _ are escaped in author and title; see EscapeLatexText.
                Text.AppendLine("\author{" & EscapeLatexText(cProject.AuthorName) & "}")
                Text.AppendLine("\title{" & EscapeLatexText(cProject.Title) & "}")
            End If

            Text.AppendLine("\begin{document}")
            Text.AppendLine("\frontmatter")

            Dim SuppressAllChapLines As Boolean = _
                cProject.LatexSuppressChapterTitles
            ' EndFMWritten marks the end-front-matter chapter for one pass, BackmatterStarted
            ' stays True from the start-backmatter chapter on, and MainMatterRunOnce records that
            ' \mainmatter has been written.
            Dim FirstSceneWasWritten As Boolean = False
            Dim EndFMWritten As Boolean = False
            Dim BeforeEndFrontmatter As Boolean = True
            Dim MainMatterRunOnce As Boolean = False
            Dim BackmatterStarted As Boolean = False

            For Each cCh As clsChapter In cProject.Chapters
                ' With no end-of-front-matter chapter, or one whose ID is not used, page-number
                ' suppression for front matter never applies.
                If cProject.EndFrontMatterChID <= 0 Or _
                    cProject.Chapters.IDUsed(cProject.EndFrontMatterChID) = False Then _
                    BeforeEndFrontmatter = False

                ' Only a flag here; BeforeEndFrontmatter is cleared at the bottom of this pass, so
                ' the end-front-matter chapter's own scenes still get page numbers suppressed.
                If cCh.ID = cProject.EndFrontMatterChID Then _
                    EndFMWritten = True

                ' Once set it is never cleared, so the scenes of every later chapter are also
                ' written with page numbers suppressed.
                If cCh.ID = cProject.StartBackmatterChID Then _
                    BackmatterStarted = True

                If PickedChIDs.Contains(cCh.ID) Then
                    ' Without a usable end-front-matter chapter, main matter starts at the first
                    ' picked chapter; otherwise it starts after that chapter, at the bottom of the
                    ' loop.
                    If MainMatterRunOnce = False Then
                        If cProject.EndFrontMatterChID = 0 Or _
                            cProject.Chapters.IDUsed(cProject.EndFrontMatterChID) = False Then
                            Text.AppendLine("\mainmatter")
                            Text.AppendLine("\pagestyle{plain}")
                            MainMatterRunOnce = True
                        End If
                    End If

                    Dim SkipChap As Boolean

                    ' A title starting with "@", or a chapter set to hide its title, gets no
                    ' titled heading.
                    If cCh.Title.StartsWith("@") Or cCh.SuppressChapterTitle Then
                        SkipChap = True
                    Else
                        SkipChap = False
                    End If
                    If Not cCh.Unused Then
                        If Not IsEmptyChapter(cProject, cCh) Then
                            ' Chapter headings are written only in main matter and only for Normal
                            ' chapters; front-matter chapters start straight with their scenes.
                            If MainMatterRunOnce And cCh.Type = ChapterOrSceneType.Normal Then
                                If SkipChap = False Then
                                    If SuppressAllChapLines Then
                                        ' An empty \chapter{} still starts a new chapter while
                                        ' hiding every title.
                                        Text.AppendLine("\chapter{}")
                                    Else
                                        If cCh.UseLatexChapterTitle Then
                                            Dim LatexChtitle As String = cCh.LatexChapterTitle
                                            ' The template's [Title] is filled with the escaped
                                            ' title, but the template itself is not escaped.
                                            ' Straight double quotes then become `` and '' pairs,
                                            ' e.g. Part "One" turns into Part ``One''.
                                            LatexChtitle = Replace(LatexChtitle, "[Title]", EscapeLatexText(cCh.Title))
                                            LatexChtitle = cText.ReplaceAlternatingMarkers(LatexChtitle, _
                                                ascii_DblQuote, Chr(96) & Chr(96), _
                                                Chr(39) & Chr(39))
                                            Text.AppendLine("\chapter{" & LatexChtitle & "}")
                                        Else
                                            Dim ChTitle As String = cCh.Title
                                            ChTitle = cText.ReplaceAlternatingMarkers(EscapeLatexText(cCh.Title), _
                                                ascii_DblQuote, Chr(96) & Chr(96), _
                                                Chr(39) & Chr(39))
                                            Text.AppendLine("\chapter{" & ChTitle & "}")
                                        End If
                                    End If
                                ElseIf SkipChap And cCh.Title.Contains("Chapter") Then
                                    Text.AppendLine("\chapter{}")
                                Else
                                    Text.AppendLine("\newpage")
                                End If
                                ' When set, each chapter heading in main matter sits on a page
                                ' with no number.
                                If cProject.LatexSuppressEarlyPageNums Then
                                    Text.AppendLine(strSuppressPageNums)
                                End If
                            End If
                            ' Reset for each chapter, so the first written scene of a chapter
                            ' never gets a scene separator. SceneOnNewPage is reset for each
                            ' scene, so a scene that appends to the previous one gets none.
                            FirstSceneWasWritten = False
                            ' cCh(N) yields the scene ID at position N, counted from 1.
                            For N As Integer = 1 To cCh.SceneCount
                                Dim SceneOnNewPage As Boolean = False
                                Dim SNum As Integer = cCh(N)
                                Dim cScene As clsScene = cProject.SceneByID(SNum)
                                If Not cScene.Unused Then
                                    ' SceneOnNewPage only decides whether SceneSep is written
                                    ' before the scene. It is True in main matter for any scene
                                    ' after the first written one in this chapter, unless that
                                    ' scene is appended to the previous one.
                                    If MainMatterRunOnce Then
                                        If FirstSceneWasWritten Then
                                            If cScene.AppendToPrevious = False Then
                                                SceneOnNewPage = True
                                            End If
                                        End If
                                    End If
                                    ' Parsed before filtering, so the content tests below see the
                                    ' text with variables and switches applied.
                                    Dim CurrentSceneContent As String = _
                                        cPS.MarkupWithParsedVars(cScene, _
                                            New clsCollection(Of String), _
                                                eFinalExportType.Latex, SceneSep)
                                    If PassesExportFilters(cScene) Then
                                        If CurrentSceneContent.ToLower.Contains(OpenTex) Then
                                            FirstSceneWasWritten = True
                                            If MainMatterRunOnce = False Then
                                                Text.AppendLine("\newpage")
                                            ElseIf SceneOnNewPage Then
                                                Text.AppendLine(SceneSep)
                                            End If
                                            CurrentSceneContent = Replace(CurrentSceneContent, _
                                                    OpenTex, "", , , CompareMethod.Text)
                                            CurrentSceneContent = _
                                                Replace(CurrentSceneContent, _
                                                    Chr(169), "\copyright")
                                            CurrentSceneContent = cRTF. _
                                                StripMarkupFormatting(CurrentSceneContent)
                                            ' Page numbers are hidden from the start-backmatter
                                            ' chapter on, and up to and including the
                                            ' end-front-matter chapter when one is set.
                                            If BackmatterStarted Or BeforeEndFrontmatter Then
                                                Text.AppendLine(strSuppressPageNums)
                                            End If
                                            Text.AppendLine(CurrentSceneContent)
                                        ElseIf Not CurrentSceneContent.ToLower.Contains("<html>") Then
                                            FirstSceneWasWritten = True
                                            If MainMatterRunOnce = False Then
                                                Text.AppendLine("\newpage")
                                            ElseIf SceneOnNewPage Then
                                                Text.AppendLine(SceneSep)
                                            End If
                                            CurrentSceneContent = MarkupToLatex(CurrentSceneContent)

                                            If BackmatterStarted Or BeforeEndFrontmatter Then
                                                Text.AppendLine(strSuppressPageNums)
                                            End If
                                            ' Each non-blank line becomes one paragraph.
                                            For Each Parag As String In Split(CurrentSceneContent, vbLf)
                                                If Parag.Trim <> "" Then
                                                    ' Straight double quotes alternate into `` and ''
                                                    ' and the space after an opening `` is dropped. With
                                                    ' single quotes on, they shrink again, e.g. "Hi"
                                                    ' becomes ``Hi'' and then `Hi'.
                                                    If Parag.Contains(ascii_DblQuote) Then
                                                        Parag = cText.ReplaceAlternatingMarkers(Parag, _
                                                            ascii_DblQuote, _
                                                        Chr(96) & Chr(96), Chr(39) & Chr(39))
                                                        Parag = Replace(Parag, _
                                                            Chr(96) & Chr(96) & " ", _
                                                            Chr(96) & Chr(96))
                                                        If SingleQuotes Then
                                                            Parag = Replace(Parag, Chr(96) & _
                                                                Chr(96), Chr(96))

                                                            Parag = Replace(Parag, Chr(39) & _
                                                                Chr(39), Chr(39))
                                                        End If
                                                    End If
                                                    ' Splitting on LF leaves the CR on each paragraph,
                                                    ' so the marker test includes vbCr. Marked lines
                                                    ' come from inline TeX and must not get "\par";
                                                    ' the marker goes with its CR.
                                                    If Parag.EndsWith(EOLMarker & vbCr) Then
                                                        Text.AppendLine(Replace(Parag, EOLMarker & vbCr, ""))
                                                    Else
                                                        Text.AppendLine(Parag & "\par")
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            Next

                        End If
                    End If


                End If
                ' Written after the end-front-matter chapter whether or not that chapter was
                ' picked, so later chapters get headings and scene separators.
                If cCh.ID = cProject.EndFrontMatterChID Then
                    Text.AppendLine("\mainmatter")
                    Text.AppendLine("\pagestyle{plain}")
                    MainMatterRunOnce = True
                End If
                ' Clears BeforeEndFrontmatter only after the end-front-matter chapter's own scenes
                ' are written.
                If EndFMWritten Then
                    BeforeEndFrontmatter = False
                    EndFMWritten = False
                End If

            Next
            Text.AppendLine("\end{document}")

            Dim FName As String
            ' Without a preset the header file name goes in parentheses, e.g. Novel.tex with
            ' header Classic.tex becomes Novel (Classic).tex, so exports with different headers go
            ' to different files.
            If UsePresetFileName Then
                FName = strFileName
            Else
                FName = cFile.FileWithoutExt(strFileName)
                FName &= " (" & cFile.FileOnly(cFile.FileWithoutExt(CurrentHeaderFile)) & ")"
                FName &= ".tex"
            End If

            cFile.WriteUnicodeForced(FName, Text.ToString)

            Return FName
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' With exporter tags in use, the scene passes if any of its tags equals any trimmed profile
    ''' tag, compared exactly and case-sensitively; a profile with no tags lets none of these scenes
    ''' through. Scenes marked as export-specific also need ExportWhenLaTeX. E.g. Tags "print, pdf"
    ''' gives "print" and "pdf", so a scene tagged "pdf" passes and one tagged "PDF" does not.
    ''' </summary>
    Private Function PassesExportFilters(ByVal Scene As clsScene) As Boolean
        Dim PassesFilters As Boolean = False
        Dim PassesTagFiter As Boolean = False

        If Scene.UseExporterTags Then
            For S As Integer = 0 To ActiveExportTags.Length - 1
                ' The scene's tags are read 1-based.
                Dim ATags As Integer = Scene.ActiveExporterTags.Count
                For A As Integer = 1 To ATags
                    Dim CurrentTagName As String = ActiveExportTags(S).Trim
                    If Scene.ActiveExporterTags(A).ToString = _
                        CurrentTagName Then
                        PassesTagFiter = True
                        Exit For
                    End If
                Next
                If PassesTagFiter Then
                    Exit For
                End If
            Next
        Else
            PassesTagFiter = True
        End If


        If Scene.ExportCondSpecific = False Then
            PassesFilters = PassesTagFiter
        Else
            If Scene.ExportWhenLaTeX Then
                PassesFilters = PassesTagFiter
            End If
        End If

        Return PassesFilters

    End Function
    ''' <summary>
    ''' Reads LatexProfileName.ybtex from the project's EBKFolder and sets the header and switch
    ''' fields for Export. A missing profile, missing header file or unknown variable throws, and
    ''' Export then logs and rethrows it.
    ''' </summary>
    Private Sub LoadHeader(ByVal cProject As clsProject, _
                           ByVal LatexProfileName As String)
        Try
            Dim strProfile As String = IO.Path.Combine(cProject.EBKFolder, _
                    LatexProfileName & ".ybtex")

            If cFile.FileExists(strProfile) = False Then
                Throw New Exception("Latex export profile not found: " & strProfile)
            End If

            Dim strStyleContent As String = cFile. _
                ReadUnicodeForcedF(strProfile)

            Dim LatexFile As String = cXML. _
                Extract(strStyleContent, "LatexFile")

            ' The header file name is tried as given, then relative to the project folder.
            If cFile.FileExists(LatexFile) = False Then
                Dim strFullLocal As String = IO.Path.Combine(cProject.ProjectPath, LatexFile)
                If cFile.FileExists(strFullLocal) Then
                    LatexFile = strFullLocal
                Else
                    Throw New Exception("Latex header file " & LatexFile & " in profile " & strProfile & " was not found. Please fix the exporter and try again.")
                End If
            End If

            ' An empty ISBNVar turns the switch off, while a name that is not among the project
            ' variables stops the export rather than being ignored; PubVar below follows the same
            ' rule.
            NewISBNVar = cXML.Extract(strStyleContent, "ISBNVar")
            If NewISBNVar.Length = 0 Then
                ReplaceISBNVar = False
            ElseIf cProject.cVars.VarPresent(NewISBNVar) = True Then
                ReplaceISBNVar = True
            Else
                Throw New Exception("Latex ISBN variable " & NewISBNVar & _
                    " in " & strProfile & " is not in the project variables." & _
                    " Add this variable, or remove the setting.")
            End If

            NewPubVar = cXML.Extract(strStyleContent, "PubVar")
            If NewPubVar.Length = 0 Then
                ReplacePubVar = False
            ElseIf cProject.cVars.VarPresent(NewPubVar) = True Then
                ReplacePubVar = True
            Else
                Throw New Exception("Latex PubYear variable " & NewPubVar & _
                    " in " & strProfile & " is not in the project variables." & _
                    " Add this variable, or remove the setting.")
            End If

            Dim cstrTags As String = cXML.Extract(strStyleContent, "Tags")
            ' Empty entries are dropped, e.g. "a,,b" gives a and b; leading spaces stay here and
            ' are trimmed in PassesExportFilters.
            ActiveExportTags = cstrTags.Split(New Char() {","c}, _
                StringSplitOptions.RemoveEmptyEntries)

            ' The header content and file name are replaced only after every check above has
            ' passed.
            cFile.ReadTextAuto(LatexFile, LatexHeaderContent, True)
            CurrentHeaderFile = LatexFile
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The separator is the subsection heading style, an empty unnumbered \subsection*{} and the
    ''' divider centered. Only # is escaped, e.g. "# # #" becomes "\# \# \#", while an already
    ''' escaped "\#" first becomes "\\#" and is then collapsed back to "\#".
    ''' </summary>
    Private Function BuildSceneSep(ByVal cProject As clsProject) As String
        Dim strSceneSepLatex As String = ""
        Dim strSubsecstylesLatex As String = "\setsubsecheadstyle{\bfseries\centering}" & _
             vbCrLf

        Dim cSceneSeparator As String = cProject.LatexSceneDivider
        cSceneSeparator = Replace(cSceneSeparator, "#", "\#")
        cSceneSeparator = Replace(cSceneSeparator, "\\#", "\#")

        strSceneSepLatex = strSubsecstylesLatex & "\setsubsecheadstyle{\bfseries\centering}" & _
            "\subsection*{}" & _
            "\begin{center}" & cSceneSeparator & "\end{center}"
        Return strSceneSepLatex
    End Function
    ''' <summary>
    ''' Escapes &amp;, %, # and _; the second Replace collapses a doubled backslash so characters
    ''' that were already escaped stay escaped once. E.g. "R&amp;D_1" becomes "R\&amp;D\_1" and
    ''' "50\%" stays "50\%". Backslashes, braces and dollar signs are left as they are.
    ''' </summary>
    Private Function EscapeLatexText(ByVal Value As String) As String
        For Each c As Char In "&%#_"
            Value = Replace(Value, CStr(c), "\" & c)
            Value = Replace(Value, "\\" & c, "\" & c)
        Next
        Return Value
    End Function
    ''' <summary>
    ''' Strips blocks meant for other formats, hides inline TeX, escapes special characters,
    ''' converts bracket codes, tidies braces and restores the TeX. Braces are escaped before
    ''' bracket codes become LaTeX groups, so only the text's own braces get escaped, and the
    ''' "&lt;t!N!&gt;" placeholders contain no character that is escaped.
    ''' </summary>
    Private Function MarkupToLatex(ByVal Markup As String) As String
        If String.IsNullOrEmpty(CStr(Markup.Length)) Then Return ""
        Markup = cXML.StripBetweenTagsF(Markup, "<htm", "/htm>")
        Markup = cXML.StripBetweenTagsF(Markup, "<rtf", "/rtf>")
        Markup = cXML.StripBetweenTagsF(Markup, "<rtfimg", "/rtfimg>")
        Markup = cXML.StripBetweenTagsF(Markup, "<rtfurl", "/rtfurl>")
        Markup = cXML.StripBetweenTagsF(Markup, "<epub", "/epub>")
        Markup = cXML.StripBetweenTagsF(Markup, "<mobi", "/mobi>")
        Markup = cXML.StripBetweenTagsF(Markup, "/*", "*/")
        Markup = cXML.StripBetweenTagsF(Markup, "[epub_", "]")
        Markup = cXML.StripBetweenTagsF(Markup, "[mobi_", "]")

        ' From here on the fragments are out of reach of the escaping and conversion below.
        Markup = PreserveInlineTex(Markup)

        Try
            Markup = cText.RemoveDblSpaces(Markup)
            Markup = Markup.Trim
            Markup = Replace(Markup, "$", "\$") ' Dollar sign
            Markup = Replace(Markup, "&", "\&") 'Ampersand
            Markup = Replace(Markup, "#", "\#") 'Hash #
            Markup = Replace(Markup, "%", "\%") 'Percent %
            Markup = Replace(Markup, "_", "\_") 'Underscore 
            Markup = Replace(Markup, "{", "\{") 'Left curly bracket 
            Markup = Replace(Markup, "}", "\}") 'Right curly bracket 
            Markup = Replace(Markup, ascii_FancyLeftQuote, "\" & ascii_FancyLeftQuote)
            Markup = Replace(Markup, ascii_FancyRightQuote, "\" & ascii_FancyRightQuote)
            Markup = Replace(Markup, ascii_FancyLeftQuoteDbl, "\" & ascii_FancyLeftQuoteDbl)
            Markup = Replace(Markup, ascii_FancyRightQuoteDbl, "\" & ascii_FancyRightQuoteDbl)

            Markup = Replace(Markup, ascii_NDash, "--") 'n-dash
            Markup = Replace(Markup, unicode_NDash, "--") 'n-dash
            Markup = Replace(Markup, ascii_MDash, "---") 'm-dash
            Markup = Replace(Markup, unicode_MDash, "---") 'm-dash

            ' Replacements that end in a space close the control word, so a following letter is
            ' not read as part of the command name.
            Markup = Replace(Markup, "ç", "\c{c}") 'ç
            Markup = Replace(Markup, Chr(140), "\OE ")
            Markup = Replace(Markup, Chr(156), "\oe ")
            Markup = Replace(Markup, "ï", "\""i ")
            Markup = Replace(Markup, Chr(171), "\guillemetleft ")
            Markup = Replace(Markup, Chr(187), "\guillemetright ")
            Markup = Replace(Markup, ChrW(8239), "\,")


            Markup = Replace(Markup, "...", "\ldots ")

            ' The enclosing brackets needs to be taken care of first!
            If Markup.Contains("[") Then
                ' Each tag pair becomes a LaTeX group or environment through
                ' ConvertMarkupFormatting, which first balances the tags on every line.
                Markup = ConvertMarkupFormatting(Markup, "[i]", _
                    "[/i]", "{\itshape ", "}")

                Markup = ConvertMarkupFormatting(Markup, "[b]", _
                    "[/b]", "\textbf{", "}")

                Markup = ConvertMarkupFormatting(Markup, "[u]", _
                    "[/u]", "\underline{", "}")

                Markup = ConvertMarkupFormatting(Markup, "[s]", _
                    "[/s]", "\sout{", "}")

                ' Heading tags such as [h] or [h2], and their closers below, are removed while
                ' their text is kept.
                If Markup.IndexOf("[h") >= 0 Then
                    Markup = Replace(Markup, "[h]", "", , , CompareMethod.Text)
                    Markup = System.Text.RegularExpressions.Regex. _
                        Replace(Markup, "\[h[0-9]+\]", "")
                End If

                If Markup.IndexOf("[/h") >= 0 Then
                    Markup = Replace(Markup, "[/h]", "", , , CompareMethod.Text)
                    Markup = System.Text.RegularExpressions.Regex. _
                        Replace(Markup, "\[\/h[0-9]+\]", "")
                End If

                ' Left-alignment tags are removed, leaving the text in no environment.
                Markup = System.Text.RegularExpressions.Regex. _
                    Replace(Markup, "\[/?l\]", "")

                Markup = ConvertMarkupFormatting(Markup, "[r]", _
                    "[/r]", "\begin{flushright}", "\end{flushright}")

                Markup = ConvertMarkupFormatting(Markup, "[c]", _
                    "[/c]", "\begin{center}", "\end{center}")

            End If

            'end the line if this is the last line of the {} set
            If Markup.Contains("}") Then
                ' A closing brace at the start of a line moves to the end of the previous line,
                ' repeated until none is left, e.g. "word CRLF }" becomes "word} CRLF". LF-only
                ' breaks become CRLF in the second loop. This keeps each group's closer on the
                ' line holding its text before Export splits the scene into paragraphs.
                Do
                    Markup = Replace(Markup, vbCrLf & "}", "}" & vbCrLf)
                Loop Until Instr(Markup, vbCrLf & "}", CompareMethod.Text) = 0
                Do
                    Markup = Replace(Markup, vbLf & "}", "}" & vbCrLf)
                Loop Until Instr(Markup, vbLf & "}", CompareMethod.Text) = 0

                ' A space between a closing brace and the punctuation after it is removed, e.g. "}
                ' ," becomes "},".
                Markup = Replace(Markup, "} ,", "},")
                Markup = Replace(Markup, "} ?", "}?")
                Markup = Replace(Markup, "} '", "}'")
                Markup = Replace(Markup, "} !", "}!")
                Markup = Replace(Markup, "} .", "}.")
                Markup = Replace(Markup, "} ;", "};")
            End If

            ' Restored last, so the fragments come out as written apart from their line markers.
            Return RestoreInlineTex(Markup)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Replaces one bracket tag pair with its LaTeX form after MarkAllSentences balances it per
    ''' line, then moves spaces and line breaks out of the new group. E.g. "x[i] y[/i]" becomes
    ''' "x{\itshape  y}" and then "x {\itshape y}". Unlike the other helpers, an error is logged and
    ''' the text converted so far is returned.
    ''' </summary>
    Private Function ConvertMarkupFormatting(ByVal Markup As String, _
                                        ByVal OpenTag As String, _
                                        ByVal CloseTag As String, _
                                        ByVal NewOpenTag As String, _
                                        ByVal NewCloseTag As String) As String
        Try
            Markup = MarkAllSentences(OpenTag, _
                CloseTag, Markup)

            ' Empty pairs, and pairs holding only a space, are removed before conversion.
            Markup = Replace(Markup, OpenTag & _
                CloseTag, "")
            Markup = Replace(Markup, OpenTag & " " & _
                CloseTag, "")
            Markup = Replace(Markup, " " & OpenTag & _
                " ", " " & NewOpenTag)
            Markup = Replace(Markup, OpenTag, NewOpenTag)
            Markup = Replace(Markup, CloseTag, NewCloseTag)
            ' An opener right before a line break moves to after it, repeated, so the group starts
            ' on the line holding its text.
            Do
                Markup = Replace(Markup, _
                NewOpenTag & vbCrLf, vbCrLf & NewOpenTag)
            Loop Until Instr(Markup, NewOpenTag & vbCrLf, CompareMethod.Text) = 0
            Markup = Replace(Markup, vbLf & _
                NewOpenTag & " ", vbLf & _
                NewOpenTag)
            Markup = Replace(Markup, " " & NewOpenTag & _
                " " & ascii_DblQuote, " " & _
                NewOpenTag & ascii_DblQuote)
            Markup = Replace(Markup, _
                NewOpenTag & " ", " " & NewOpenTag)

            Return Markup

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Return Markup
        End Try
    End Function
    ''' <summary>
    ''' Splits on CRLF and closes every tag still open at the end of a line, reopening it at the
    ''' start of the next. E.g. "[i]one CRLF two[/i]" becomes "[i]one[/i] CRLF [i]two[/i]". This
    ''' keeps each LaTeX group within one line, which Export ends with "\par". Closers without a
    ''' matching opener are left unchanged.
    ''' </summary>
    Private Function MarkAllSentences(ByVal OpenTag As String, ByVal CloseTag As String, ByVal strMarkup As String) As String
        Try
            If strMarkup.Contains(OpenTag) Or _
                strMarkup.Contains(CloseTag) Then
                Dim Paragraphs() As String = Split(strMarkup, vbCrLf)
                Dim CountOpen As Integer
                Dim CountClose As Integer
                Dim NeedsOpenTag As Boolean
                For P As Integer = 0 To Paragraphs.Length - 1
                    Dim Paragraph As String = Paragraphs(P)
                    If NeedsOpenTag Then
                        Paragraph = OpenTag & Paragraph
                    End If
                    CountOpen = cText.CountStringInString( _
                        Paragraph, OpenTag, CompareMethod.Text)

                    CountClose = cText.CountStringInString( _
                        Paragraph, CloseTag, CompareMethod.Text)

                    If CountOpen > CountClose Then
                        For L As Integer = 1 To CountOpen - CountClose
                            Paragraph &= CloseTag
                        Next
                        NeedsOpenTag = True
                    Else
                        NeedsOpenTag = False
                    End If
                    Paragraphs(P) = Paragraph
                Next
                strMarkup = Join(Paragraphs, vbCrLf)
            End If
            Return strMarkup
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try
    End Function


    Private Function PreserveInlineTex(ByVal Markup As String) As String
        colTex.Clear()
        Try
            Dim Counter As Integer = 0
            Dim Start As Integer = Instr(Markup, TexInlineStart, CompareMethod.Text)

            Do Until Start <= 0
                Dim FinishCount As Integer = Instr(Markup, TexInlineEnd, CompareMethod.Text)

                'The end mark is missing
                If FinishCount <= 0 Then
                    Exit Do
                End If
                ' The length runs from Start through the last character of the end marker. E.g. in
                ' "a<TEXb/TEX>", Start 2 and end 7 give 7-2+5 = 10 characters, "<TEXb/TEX>". The
                ' end marker found is the first one in the whole text.
                Dim strTex As String = Mid(Markup, Start, FinishCount - Start + Len(TexInlineStart) + 1)

                If strTex.Length > 0 Then
                    Dim cTex As String = strTex
                    Counter += 1
                    cTex = Mid(cTex, Len(TexInlineStart) + 1)
                    cTex = Left(cTex, Len(cTex) - Len(TexInlineEnd))
                    cTex = cTex.Trim

                    ' Each inner line break becomes the marker plus CRLF. The trimmed last line
                    ' carries no marker, so it joins the text after the placeholder and ends with
                    ' "\par" like that paragraph.
                    cTex = Replace(Replace(cTex, vbCrLf, vbLf), vbLf, EOLMarker & vbCrLf)
                    colTex.Add(cTex)

                    ' Every identical copy of the fragment is replaced at once under the same
                    ' number N, and the next search starts again from the beginning.
                    Markup = Markup.Replace(strTex, "<t!" & CStr(Counter) & "!>")
                End If
                Start = Instr(Markup, TexInlineStart, CompareMethod.Text)
            Loop
            Return Markup

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try
    End Function
    Private Function RestoreInlineTex(ByVal Markup As String) As String
        Try
            Dim T As Integer
            Dim ct As String
            Dim cs As Integer = colTex.Count
            ' T runs in the same order as Counter did. "<t!1!>" cannot match inside "<t!10!>"
            ' because "!>" closes each placeholder.
            For T = 1 To cs
                ct = colTex(T)
                Markup = Replace(Markup, "<t!" & T & "!>", ct)
            Next
            Return Markup
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no scene of the chapter is both used and allowed for LaTeX export,
    ''' including a chapter with no scenes. Exporter tags are not checked here, so a chapter whose
    ''' scenes all fail PassesExportFilters still counts as non-empty and still gets its heading.
    ''' </summary>
    Private Function IsEmptyChapter(ByVal cProject As clsProject, _
        ByVal Ch As clsChapter) As Boolean
        Dim cs As clsScene
        Dim SID As Integer
        Dim PassesFilters As Boolean = False
        Try
            For S As Integer = 1 To Ch.SceneCount
                SID = Ch(S)
                cs = cProject.SceneByID(SID)
                If cs.Unused = False Then
                    If cs.ExportCondSpecific = False Then
                        PassesFilters = True
                        Exit For
                    Else
                        If cs.ExportWhenLaTeX Then PassesFilters = True : Exit For
                    End If
                End If
            Next

            If PassesFilters Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Throw ex
        End Try
    End Function

End Class

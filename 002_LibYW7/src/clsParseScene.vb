Imports System.Text
Imports System.Text.RegularExpressions
Imports LibSpacejock.Compat.CompatStd
Imports LibSpacejock.Compat.modCompatGlobals
Imports LibSpacejock.Globals.modGlobals

''' <summary>
''' Expands a scene's markup for export. Include directives are resolved first, then renamed
''' placeholders are switched, then variables and project fields are filled in, and for plain-text
''' export the formatting tags are stripped. The variable table is built only in the constructor, so
''' every later call on this instance reuses it.
''' </summary>
Public Class clsParseScene
    ''' <summary>
    ''' Placeholder renames registered through AddVarSwitch, keyed by the old name without brackets.
    ''' They are applied to every scene this instance parses.
    ''' </summary>
    Private colVarSwitch As New LibSpacejock.clsCollection(Of VarSwitch)
    Private Structure VarSwitch
        Dim OldVar As String
        Dim NewVar As String
    End Structure

    ''' <summary>
    ''' Variables keyed by title, where a project variable overrides a global one with the same
    ''' title.
    ''' </summary>
    Private colTemp As New LibSpacejock.clsCollection(Of clsVar)
    Private cProject As clsProject

    Sub New(ByVal Projectclass As clsProject)
        cProject = Projectclass
        ExtractVars()
    End Sub

    ''' <summary>
    ''' Global variables go in first so that the second loop can remove any with a matching title
    ''' and put the project variable in its place. An Add that throws is skipped, so one entry
    ''' cannot stop the rest from loading.
    ''' </summary>
    Private Sub ExtractVars()
        colTemp.Clear()
        For Each V As clsVar In cVarsGlobal
            Try
                colTemp.Add(V, V.Title, Nothing, Nothing)
            Catch ex As Exception
            End Try
        Next
        For Each V As clsVar In cProject.cVars
            If colTemp.Contains(V.Title) Then colTemp.Remove(V.Title)
            Try
                colTemp.Add(V, V.Title, Nothing, Nothing)
            Catch ex As Exception
            End Try
        Next
    End Sub

    Sub AddVarSwitch(OldName As String, NewName As String)
        ' A rename is ignored when the names match, when either name is empty, or when the old
        ' name already has a switch, so the first rename registered for a name is kept. Example:
        ' AddVarSwitch("Hero", "Lead") later turns "[Hero]" into "[Lead]" before variable values
        ' are filled in.
        If OldName <> NewName And OldName.Length > 0 And NewName.Length > 0 AndAlso Not colVarSwitch.Contains(OldName) Then
            Dim V As New VarSwitch
            With V
                .OldVar = "[" & OldName & "]"
                .NewVar = "[" & NewName & "]"
            End With
            colVarSwitch.Add(V, OldName, Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Returns the scene's markup with all substitutions done and does not change Scene.Markup
    ''' itself. Any exception is logged and rethrown to the caller.
    ''' </summary>
    Public Function MarkupWithParsedVars(ByVal Scene As clsScene, ByVal colActiveTags As LibSpacejock.clsCollection(Of String), ByVal FinalExportType As eFinalExportType, ByVal SceneSep As String) As String
        Try

            Dim Result As String = ""
            Dim Markup As String = Scene.Markup
            Dim IncludedMarkup As String = ""
            Dim IncludeLine As String = ""

            Dim ix As Integer = 0
            Dim ix2 As Integer = 0


            ' first handle includes:

            ix = Instr(Markup, "[include=", CompareMethod.Text)
            ' The search restarts from the beginning after each replacement, so include directives
            ' that arrive inside included text are expanded too. "[includeif" directives are not
            ' matched here because they do not contain "[include=".
            While (ix > 0)

                ix2 = Instr(ix, Markup, "]", CompareMethod.Text)
                If ix2 > 0 Then
                    IncludeLine = Mid(Markup, ix, ix2 - ix + 1)
                    IncludedMarkup = HandleIncludeFile(cProject.ProjectPath, IncludeLine, SceneSep)

                    ' Replace swaps every identical copy of the directive at once, so each
                    ' distinct directive is resolved only once.
                    Markup = Replace(Markup, IncludeLine, IncludedMarkup)
                    ix = Instr(Markup, "[include=", CompareMethod.Text)
                Else
                    ' A directive with no closing bracket ends the loop, and the text from that
                    ' point on is left as it is.
                    ix = 0
                End If
            End While

            ' then the includes that depend on active tags:
            ix = Instr(Markup, "[includeif", CompareMethod.Text)
            Dim strTags As String = ""
            Dim IncludeIfLine As String = ""
            ' A conditional include pulls in its file only when at least one of its listed tags is
            ' active. Otherwise the directive is replaced with nothing.
            While (ix > 0)

                ix2 = Instr(ix, Markup, "]", CompareMethod.Text)
                If ix2 > 0 Then
                    IncludeLine = Mid(Markup, ix, ix2 - ix + 1)
                    strTags = ExtractTagsFromIncludeLine(IncludeLine)
                    If PassesIncludeTags(Scene, colActiveTags, strTags) Then
                        IncludeIfLine = Replace(IncludeLine, strTags, "")
                        ' The rewritten line still carries its tag list, but HandleIncludeFile
                        ' discards it by reading only what follows the first "=". Example:
                        ' "[includeif draft=notes.txt]" becomes "[includedraft=notes.txt]" and
                        ' resolves to "notes.txt".
                        IncludeIfLine = Replace(IncludeLine, "[includeif ", "[include", 1, -1, CompareMethod.Text)
                        IncludedMarkup = HandleIncludeFile(cProject.ProjectPath, IncludeIfLine, SceneSep)
                    Else
                        IncludedMarkup = ""
                    End If

                    Markup = Replace(Markup, IncludeLine, IncludedMarkup)
                    ix = Instr(Markup, "[includeif", CompareMethod.Text)
                Else
                    ix = 0
                End If
            End While

            ' handle varswitches:
            For Each O As Object In colVarSwitch
                Dim V As VarSwitch = O
                ' Switches run after includes, so placeholders inside included files are renamed
                ' too. They run before ReplaceAllVars, so the new name receives its variable's
                ' value. Matching ignores case.
                Markup = Replace(Markup, V.OldVar, V.NewVar, 1, -1, CompareMethod.Text)
            Next

            ' Variables are substituted before the fixed tokens below, so a variable's text may
            ' itself contain tokens such as [ProjectTitle] and still have them replaced.
            Result = ReplaceAllVars(cProject, colActiveTags, FinalExportType, Markup)

            Result = Replace(Result, "[SceneTitle]", Scene.Title, 1, -1, CompareMethod.Text)

            ' If the viewpoint ID has no matching character, the [VP] token is removed rather than
            ' left in the text.
            If cProject.Chars.Contains(Scene.ViewPointID()) Then
                Result = Replace(Result, "[VP]", cProject.CharByID(Scene.ViewPointID()).Title)
            Else
                Result = Replace(Result, "[VP]", "")
            End If

            ' Author tokens match regardless of case because of CompareMethod.Text.
            Result = Replace(Result, "[AuthorName]", cProject.AuthorName, 1, -1, CompareMethod.Text)
            Result = Replace(Result, "[AuthorBio]", cProject.AuthorBio, 1, -1, CompareMethod.Text)

            Result = Replace(Result, "[ProjectTitle]", cProject.Title)
            Result = Replace(Result, "[ProjectDesc]", cProject.DescText)

            ' Date tokens must be upper case to match, and the numbers are not zero-padded. For
            ' example, a March date gives "3" for [MONTH].
            Result = Replace(Result, "[YEAR]", Now.Year.ToString, 1, -1, CompareMethod.Binary)
            Result = Replace(Result, "[MONTH]", Now.Month.ToString, 1, -1, CompareMethod.Binary)
            Result = Replace(Result, "[DAY]", Now.Day.ToString, 1, -1, CompareMethod.Binary)

            ' Only plain-text export removes the bracketed formatting tags; every other export
            ' type keeps them.
            If FinalExportType = eFinalExportType.Text Then
                Result = StripMarkupFormatting(Result)
            End If

            Return Result

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any comma-separated tag equals an active tag, ignoring case, so the list
    ''' works as an OR. An empty or blank list never passes, so such a conditional include is always
    ''' dropped. Example: "draft,print" passes when only "Print" is active.
    ''' </summary>
    Private Function PassesIncludeTags(ByVal Sc As clsScene, ByVal colActiveTags As LibSpacejock.clsCollection(Of String), ByVal strTags As String) As Boolean
        Dim pass As Boolean = False
        Dim Tags As String() = LibSpacejock.Compat.CompatStd.Split(strTags, ",", False)

        For Each Tag As String In Tags
            If Not IsNullOrWhiteSpace(Tag) Then
                For Each Atag As String In colActiveTags
                    If Atag.ToLower = Tag.ToLower Then
                        pass = True
                        Exit For
                    End If
                Next
            End If
            ' Stops at the first match, since the inner Exit For only leaves the loop over active
            ' tags.
            If pass Then Exit For
        Next

        Return pass
    End Function


    ''' <summary>
    ''' Takes the text from the first space up to the first "=", drops the "=" and trims it.
    ''' Example: "[includeif draft,print=notes.txt]" gives "draft,print". Returns an empty string
    ''' when there is no space or the "=" comes before it, and on any error after logging it.
    ''' </summary>
    Private Function ExtractTagsFromIncludeLine(ByVal strIncludeLine As String) As String
        If IsNullOrWhiteSpace(strIncludeLine) Then Return ""

        Try

            Dim strTags As String = ""
            Dim lineStart As Integer = Instr(strIncludeLine, " ", CompareMethod.Text)
            Dim lineEnd As Integer = Instr(strIncludeLine, "=", CompareMethod.Text)

            ' Mid is 1-based and includes both ends, so strTags starts with the space and ends
            ' with the "=". The Trim below removes the space.
            If (lineStart > 0) And (lineEnd > lineStart) Then
                strTags = Mid(strIncludeLine, lineStart, lineEnd - lineStart + 1)
            End If
            If strTags.EndsWith("=") Then
                strTags = strTags.Substring(0, strTags.Length - 1)
            End If
            strTags = strTags.Trim
            Return strTags

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Removes the heading tags [h0] to [h9], and the tags b, c, i, l, r, s and u with an optional
    ''' digit, whether opening or closing, while keeping the text between them. The patterns are
    ''' case-sensitive, so "[B]" stays. Example: "[b]Hi[/b] [h1]" becomes "Hi ".
    ''' </summary>
    Public Function StripMarkupFormatting(ByVal strMarkup As String) As String

        '  strips all formatting tags, not text content

        strMarkup = Regex.Replace(strMarkup, "\[/?h[0-9]\]", "")
        strMarkup = Regex.Replace(strMarkup, "\[/?[ibusclr][0-9]?\]", "")

        Return strMarkup
    End Function

    ''' <summary>
    ''' Each variable whose bracketed title appears in the markup (ignoring case) has every
    ''' occurrence replaced with its value. Titles starting with "epub_" or "mobi_" are skipped, and
    ''' their tokens stay in the text.
    ''' </summary>
    Private Function ReplaceAllVars(ByVal cProject As clsProject, ByVal colActiveTags As LibSpacejock.clsCollection(Of String), ByVal FinalExportType As eFinalExportType, ByVal Markup As String) As String
        Try

            Dim Replacement As String = ""
            Dim strVar As String = ""


            For Each V As clsVar In colTemp

                With V
                    If .Title.ToLower.StartsWith("epub_") Or .Title.ToLower.StartsWith("mobi_") Then
                        'dont do ebook vars
                    Else
                        strVar = "[" & .Title.Trim & "]"
                        If Markup.IndexOf(strVar, StringComparison.CurrentCultureIgnoreCase) >= 0 Then
                            ' A Tags value of "1" marks a conditional variable whose text depends
                            ' on the export type; see MatchCond.
                            If .Tags = "1" Then
                                Replacement = MatchCond(FinalExportType, V)
                            Else
                                Replacement = .DescText

                                ' Values stored as RTF are converted to trimmed plain text,
                                ' through the rich text box and then the RTF converter, before
                                ' they are substituted.
                                If Replacement.Contains("\rtf") Then
                                    If Replacement.Contains("heading 1") Then
                                        Replacement = Replacement.Trim
                                    End If
                                    Replacement = RTF_Handler.PassThroughRichTextBox(Replacement)

                                    Replacement = cRTF.RtfToPlainText(Replacement, False).Trim

                                    Replacement = Replacement.Trim

                                End If

                            End If

                            ' Quote conversion applies to both conditional and plain values.
                            Replacement = cText.ConvertFancyQuotes(Replacement)

                            ' ImageFile holds a semicolon-separated list of tags. The value is
                            ' inserted only when one of those tags, trimmed, equals an active tag;
                            ' otherwise the placeholder is deleted.
                            If .ImageFile.Length > 0 Then
                                ' has tag-specific image
                                Dim arImages() As String = Split(.ImageFile, ";", False)
                                Dim IsActiveTagImage As Boolean = False
                                Dim strTag As String
                                For i As Integer = 0 To arImages.Length - 1
                                    strTag = arImages(i).Trim
                                    ' Active tags are read by 1-based index.
                                    For p As Integer = 1 To colActiveTags.Count
                                        If colActiveTags.ByIndex(p) = strTag Then

                                            IsActiveTagImage = True
                                            Exit For
                                        End If
                                    Next
                                    If IsActiveTagImage Then Exit For
                                Next
                                If IsActiveTagImage = False Then
                                    Markup = Replace(Markup, strVar, "", 1, -1, CompareMethod.Text)
                                Else
                                    Markup = Replace(Markup, strVar, Replacement.Trim, 1, -1, CompareMethod.Text)
                                End If

                            Else
                                Markup = Replace(Markup, strVar, Replacement.Trim, 1, -1, CompareMethod.Text)
                            End If
                        End If
                    End If
                End With

            Next

            Return Markup


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Turns an include directive into the text it names. The part after the first "=" and before
    ''' the first "]" is the target. It may be followed by between=(start,end) to cut out a section,
    ''' or by SCID= or CHID= to take one scene or one chapter from a project file. Relative targets
    ''' are looked for in the project folder and then in the IncludesPath setting. A missing or
    ''' unreadable file raises an exception, which is logged and rethrown.
    ''' </summary>
    Private Function HandleIncludeFile(ByVal ProjectPath As String, ByVal Markup As String, ByVal SceneSep As String) As String

        Try


            Dim strFileContent As String = ""
            Dim Between1 As String = ""
            Dim Between2 As String = ""
            Dim IsYwProject As Boolean = False
            Dim strParam As String = ""

            Dim IsBetween As Boolean = False

            Dim IsChapter As Boolean
            Dim IsScene As Boolean

            Dim ToAdd As String


            ' Example: "[include=notes.txt]" leaves "notes.txt".
            Markup = Mid(Markup, Instr(Markup, "=", CompareMethod.Text) + 1)
            Markup = Left(Markup, Instr(Markup, "]", CompareMethod.Text) - 1)

            If Markup.IndexOf("between=", IgnoreCase) >= 0 Then

                Dim arBetween() As String = Split(Markup, ",", False)
                ' The split should give exactly three parts: the file, the start marker and the
                ' end marker. A comma inside either marker adds parts and triggers this exception,
                ' and fewer than three parts makes the indexing below throw.
                If arBetween.Length > 3 Then
                    Throw New Exception("Please don't include extra commas when using the 'between=' keyword")
                End If

                Markup = arBetween(0)
                Between1 = arBetween(1)
                Between2 = arBetween(2)
                Between1 = Replace(Between1, "between=(", "").Trim
                Between2 = Between2.Substring(0, Between2.Length - 2).Trim
                IsBetween = True
            ElseIf Markup.IndexOf("SCID=", IgnoreCase) >= 0 Then
                ' 5 is the length of "SCID=". The scene ID is everything after it, and the file
                ' name is the trimmed text before it.
                strParam = Mid(Markup, Instr(Markup, "SCID=", CompareMethod.Text) + 5)   ' scene ID == SCID
                Markup = Left(Markup, Instr(Markup, "SCID=", CompareMethod.Text) - 1).Trim
                IsScene = True
            ElseIf Markup.IndexOf("CHID=", IgnoreCase) >= 0 Then
                strParam = Mid(Markup, Instr(Markup, "CHID=", CompareMethod.Text) + 5)   ' chapter ID == CHID
                Markup = Left(Markup, Instr(Markup, "CHID=", CompareMethod.Text) - 1).Trim
                IsChapter = True
            End If


            ToAdd = Markup


            '''handle valid extensions
            If ValidYWExtensions.IndexOf(cFile.ExtOnly(ToAdd), IgnoreCase) >= 0 Then IsYwProject = True

            '''figure out path for file
            If ToAdd = cFile.FileOnly(ToAdd) Then

                'first look in scene folder 
                'then swap the filename into the project path, if it exists use that
                Dim fPath As String = System.IO.Path.Combine(ProjectPath, ToAdd)
                ' A bare file name is tried in the project folder first and then in the includes
                ' folder. If it is in neither, ToAdd is left as given for the existence check
                ' below.
                If cFile.FileExists(fPath) Then
                    ToAdd = fPath
                Else
                    'otherwise revert to the stock includes dir and see if we can file the file there
                    fPath = System.IO.Path.Combine(cSettings.sGet("IncludesPath", ""), ToAdd)
                    If cFile.FileExists(fPath) Then ToAdd = fPath
                End If

            ElseIf Not ToAdd.Contains(":\") AndAlso Not ToAdd.StartsWith("/") Then
                ' Separators in a relative path are converted before it is joined to the project
                ' folder. The includes-folder fallback joins the unconverted path.
                Dim tmpfile As String = cFile.ConvertSlashes(ToAdd)
                tmpfile = System.IO.Path.Combine(ProjectPath, tmpfile)
                If cFile.FileExists(tmpfile) Then
                    ToAdd = tmpfile
                Else
                    'otherwise revert to the stock includes dir and see if we can file the file there
                    tmpfile = System.IO.Path.Combine(cSettings.sGet("IncludesPath", ""), ToAdd)
                    If cFile.FileExists(tmpfile) Then ToAdd = tmpfile
                End If

            ElseIf SEPCHAR = "/" AndAlso ToAdd.Contains(":\") Then
                ' A drive-letter path on a system whose separator is "/" is only logged, not
                ' converted.
                cLog.AddAction("Include file path seems to be Windows-specific, cannot convert to unix-style path", System.Reflection.MethodInfo.GetCurrentMethod)
            End If

            If Not cFile.FileExists(ToAdd) Then
                Throw New Exception("Include file " & ToAdd & " not found. Please fix!")
            End If

            If cFile.LoadTextFile(ToAdd, strFileContent, False) Then
                If IsBetween Then
                    ' Only the section between the two markers is kept. HTML content gets an
                    ' "<html>" line added in front, and TeX content has its matter-switching and
                    ' page-style commands removed.
                    strFileContent = cXML.ExtractBetweenTags(strFileContent, Between1, Between2)
                    If cFile.ExtOnly(ToAdd).ToLower.StartsWith("htm") Then
                        strFileContent = "<html>" & vbCrLf & strFileContent
                    ElseIf cFile.ExtOnly(ToAdd).ToLower = "tex" Then
                        strFileContent = Replace(strFileContent, "\mainmatter", "")
                        strFileContent = Replace(strFileContent, "\frontmatter", "")
                        strFileContent = Replace(strFileContent, "\pagestyle{plain}", "")
                        strFileContent = Replace(strFileContent, "\thispagestyle{empty}", "")
                    End If
                ElseIf IsYwProject Then

                    ' handle scene/chapter includes here

                    Dim SubProject As New clsProject

                    ' The whole project is parsed so that scenes and chapters can be looked up by
                    ' numeric ID, and a non-numeric ID makes CInt throw. Without SCID or CHID, the
                    ' raw file text is returned.
                    SubProject.ExtractEntireProjectFromXML(cFile.PathOnly(ToAdd), strFileContent)
                    If IsScene Then
                        strFileContent = SubProject.SceneByID(CInt(strParam)).Markup

                    ElseIf IsChapter Then
                        Dim s As New Text.StringBuilder
                        Dim cnt As Integer = SubProject.ScenesInChapter(CInt(strParam), False).Count
                        Dim i As Integer = 0
                        For Each Sc As clsScene In SubProject.ScenesInChapter(CInt(strParam), False)
                            s.Append(Sc.Markup)
                            i += 1
                            ' The separator goes only between scenes. Example: three scenes A, B
                            ' and C give A, SceneSep, B, SceneSep, C.
                            If i < cnt Then s.Append(SceneSep)
                        Next
                        strFileContent = s.ToString

                    End If


                End If
                Markup = strFileContent
            Else
                Throw New Exception("Problem with include file " & ToAdd & " - Please fix!")
            End If

            Return Markup


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the variable's text only when its AKA is the exact phrase for the current export
    ''' type, and an empty string otherwise. Export types not tested here, such as Text, always get
    ''' the text. Example: AKA "Only when exporting to Rtf" yields the text for Rtf export and ""
    ''' for Html.
    ''' </summary>
    Private Function MatchCond(ByVal FinalExportType As eFinalExportType, ByVal cVar As clsVar) As String

        If FinalExportType = eFinalExportType.Html Then
            If cVar.AKA = "Only when exporting to Html" Then
                Return cVar.DescText
            Else
                Return ""
            End If

        ElseIf FinalExportType = eFinalExportType.Latex Then
            If cVar.AKA = "Only when exporting to LaTeX" Then
                Return cVar.DescText
            Else
                Return ""
            End If
        ElseIf FinalExportType = eFinalExportType.Ebook Then
            If cVar.AKA = "Only when exporting to ebook" Then
                Return cVar.DescText
            Else
                Return ""
            End If


        ElseIf FinalExportType = eFinalExportType.Rtf Then
            If cVar.AKA = "Only when exporting to Rtf" Then
                Return cVar.DescText
            Else
                Return ""
            End If
        ElseIf FinalExportType = eFinalExportType.DocX Then
            If cVar.AKA = "Only when exporting to DocX" Then
                Return cVar.DescText
            Else
                Return ""
            End If

        Else
            Return cVar.DescText
        End If

    End Function

End Class

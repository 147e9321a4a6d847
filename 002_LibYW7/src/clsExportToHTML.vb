' Builds one HTML file from the chapters a user picked. Each picked chapter gets a heading block
' that depends on its title and flags. Each scene that passes the unused and HTML-only tests then
' goes through a fixed chain: variable markup, HTML preservation, markup-to-HTML conversion, tag
' stripping and restoration. Scenes are joined with dividers, and the finished file is written out
' and opened.
Imports LibSpacejock
Imports LibSpacejock.Globals
Imports System.IO
Imports System.Reflection
Imports System.Text
Public Class clsExportToHTML
    ''' <summary>
    ''' One instance is reused for every scene, and each PreserveHtml call is matched by a
    ''' RestoreHTML call on the same scene's text.
    ''' </summary>
    Private cPreserve As clsPreserveHTM

    Public Sub New()
        cPreserve = New clsPreserveHTM
        cRTF = New clsRTF
    End Sub

#Region "Export to HTML"
    Public Sub ExportToHTML(cProject As clsProject, cOpt As clsPickOpts)
        ' A project with no chapters produces no file.
        If cProject.ChapterCount = 0 Then Exit Sub
        Try
            Dim cParseScene As New clsParseScene(cProject)
            ' This empty collection is replaced at once by the option's own list, so chapters
            ' follow the order of that list.
            Dim colPickedChIDs As New LibSpacejock.clsCollection(Of Int32)

            ' Get the list of chapters to save

            colPickedChIDs = cOpt.colPickedChIDs

            ' The same centered divider is also handed to MarkupWithParsedVars, not only placed
            ' between scenes here.
            Dim strSceneDivider As String = "<center>" & cProject.HtmlSceneDivider & "</center>"
            Dim myCharsBefore As String, myCharsBetween As String
            Dim strMarkedUp As String
            Dim strHTML As String, myScene As clsScene
            Dim myCh As clsChapter, myNextScene As clsScene
            Dim intChID As Integer, i As Int32
            Dim strFileName As String
            Dim strCSS As String
            Dim strLine As String
            Dim s As StringBuilder

            myCharsBefore = "<font name='arial' size=+1>"
            myCharsBetween = "<p align='justify'><i>&nbsp;</i></p>"

            ' The built-in CSS is the default, and a project.css in the project folder replaces
            ' it. A failed read is logged and does not stop the export.
            strCSS = My.Resources.CSSEbook
            strFileName = Path.Combine(cProject.ProjectPath(), "project.css")
            Try
                If cFile.FileExists(strFileName) Then
                    cFile.ReadAsciiForced(strFileName, strCSS)
                End If
            Catch ex As Exception
                cLog.AddAction(ex, MethodBase.GetCurrentMethod())
            End Try

            strLine = ""

            s = New StringBuilder

            ' This check runs after the CSS is loaded, so an empty target name still reads
            ' project.css but writes nothing.
            If cOpt.ExportFilename = "" Then Exit Sub

            s.AppendLine("<html><head>")
            s.AppendLine(strCSS)
            s.AppendLine("</head><body>")
            s.AppendLine(myCharsBefore)

            For Each intChID In colPickedChIDs
                myCh = cProject.Chapters.ChapterByID(intChID)
                ' Only .ybhtm targets get a [pb] marker ahead of every chapter.
                If cOpt.ExportFilename.ToLower.EndsWith(".ybhtm") Then s.AppendLine("[pb]")


                ' "@#" is tested first because such titles also start with "@". These chapters get
                ' no break at all, while "@" titles or suppressed titles get one empty chapter
                ' paragraph.
                If myCh.Title.StartsWith("@#") Or myCh.SuppressChapterBreak Then
                ElseIf myCh.Title.StartsWith("@") Or myCh.SuppressChapterTitle Then
                    s.AppendLine("<p class='chapter'>&nbsp;</b></p>")
                Else
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    If myCh.Title.Length > 0 Then s.AppendLine("<p class='chapter'><b>" & cHTML.TextToHtmlConst(myCh.Title) & "</b></p>")
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                    s.AppendLine(myCharsBetween)
                End If

                ' Scene indices are 1-based, running up to SceneCount inclusive.
                For i = 1 To myCh.SceneCount
                    If cOpt.WithUnused = True Or Not cProject.SceneByChIDAndIndex(myCh.ID, i).Unused Then

                        myScene = cProject.SceneByChIDAndIndex(myCh.ID, i)
                        Try
                            If myScene.Unused = False Or cOpt.WithUnused = True Then

                                ' A scene flagged as export-condition-specific is kept only when
                                ' it is marked for HTML.
                                If myScene.ExportCondSpecific = False Or myScene.ExportWhenHTML = True Then
                                    strLine = cParseScene.MarkupWithParsedVars(myScene, New LibSpacejock.clsCollection(Of String), eFinalExportType.Html, strSceneDivider)
                                    ' Preservation happens before the markup conversion and is
                                    ' undone only after all stripping, so the stripping works on
                                    ' the converted text.
                                    strLine = cPreserve.PreserveHtml(strLine, True)

                                    strHTML = cRTF.MarkupToHTMLExport(strLine, True)
                                    ' Conversion errors are logged under the scene title, and the
                                    ' scene is still written.
                                    If cRTF.cErrors.Count > 0 Then
                                        cLog.AddAction("The following errors occurred while exporting scene titled " & myScene.Title)
                                        For Each strErr As String In cRTF.cErrors
                                            cLog.AddAction(strErr)
                                        Next
                                    End If
                                    ' After conversion, TEX, epub and mobi blocks appear in
                                    ' escaped &lt; form, which is why the start markers are
                                    ' written that way here.
                                    strHTML = cXML.StripBetweenTagsF(strHTML, "&lt;TEX ", " /TEX&gt;")
                                    strHTML = cXML.StripBetweenTagsF(strHTML, "&lt;epub", "/epub&gt;")
                                    strHTML = cXML.StripBetweenTagsF(strHTML, "&lt;mobi", "/mobi&gt;")
                                    strHTML = cXML.StripBetweenTagsF(strHTML, "[epub_", "]")
                                    strHTML = cXML.StripBetweenTagsF(strHTML, "[mobi_", "]")
                                    If Not cOpt.SaveComments Then strHTML = cXML.StripBetweenTagsF(strHTML, "/*", "*/")
                                    strHTML = cText.RemoveCRLFFromEndF(strHTML)
                                    Try
                                        strHTML = strHTML.Trim
                                    Catch ex As Exception

                                    End Try
                                    strHTML = cPreserve.RestoreHTML(strHTML)
                                    ' The description is converted with the same markup routine
                                    ' but bypasses the preserve and strip steps.
                                    If cOpt.SaveSummaries = True And myScene.DescText.Length > 0 Then
                                        s.AppendLine("Description: " & cRTF.MarkupToHTMLExport(myScene.DescText, True))
                                        s.AppendLine(myCharsBetween)
                                        s.AppendLine("Content:")
                                        s.AppendLine(myCharsBetween)
                                    End If
                                    s.AppendLine(strHTML)
                                    s.AppendLine("")
                                    ' A divider follows a scene only when a later scene of the
                                    ' chapter passes the same export test. Skipped scenes between
                                    ' them are passed over.
                                    If i < myCh.SceneCount Then
                                        myNextScene = cProject.SceneByID(myCh(i + 1))
                                        Dim NextIndex As Integer = i + 1
                                        ' Example: with four scenes and scene 3 unused (WithUnused
                                        ' off), scene 2 checks scene 3, which fails, then moves to
                                        ' scene 4, which passes, so a divider is added. If scene 4
                                        ' also failed, the loop would stop at SceneCount and no
                                        ' divider would follow.
                                        Do While NextIndex < myCh.SceneCount AndAlso Not ((myNextScene.Unused = False Or cOpt.WithUnused = True) AndAlso (myNextScene.ExportCondSpecific = False Or myNextScene.ExportWhenHTML = True))
                                            NextIndex += 1
                                            myNextScene = cProject.SceneByID(myCh(NextIndex))
                                        Loop
                                        If (myNextScene.Unused = False Or cOpt.WithUnused = True) AndAlso (myNextScene.ExportCondSpecific = False Or myNextScene.ExportWhenHTML = True) Then
                                            s.AppendLine(strSceneDivider)
                                            s.AppendLine("")
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' A failing scene is logged and skipped, and the export continues with
                            ' the next scene.
                            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
                        End Try
                    End If
                Next
            Next
            s.AppendLine("</font>")
            s.AppendLine("</body></html>")
            ' The whole document is built in memory and written in one call, then opened with
            ' RunFile.
            cFile.WriteAsciiForced(cOpt.ExportFilename, s.ToString)
            cFile.RunFile(cOpt.ExportFilename)
        Catch ex As Exception
            ' Errors outside the per-scene handler reach the caller, and in that case no file is
            ' written.
            Throw ex
        End Try

    End Sub
#End Region


End Class

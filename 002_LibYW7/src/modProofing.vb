Imports System.Text
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Module modProofing

    ''' <summary>Convert RTF string to markup, then extract the chapter(s) from it</summary>
    ''' <param name="P"></param>
    ''' <param name="strRTF"></param>
    ''' <returns>Count of number of chapters renewed</returns>
    ''' <remarks></remarks>
    Public Function ExtractProofedChapters(P As clsProject, strRTF As String) As Integer
        Dim strMarkup As String = cRTF.RTFToMarkup(strRTF)
        Return ExtractProofedChaptersFromMarkup(P, strMarkup)
    End Function

    ''' <summary>Extract the chapter(s) from the markup</summary>
    ''' <param name="P"></param>
    ''' <param name="strMarkup"></param>
    ''' <returns>Number of scenes updated</returns>
    ''' <remarks></remarks>
    Public Function ExtractProofedChaptersFromMarkup(P As clsProject, strMarkup As String) As Integer

        Try

            'Step 1 - ensure there is at least one scene
            Dim i As Integer = strMarkup.IndexOf("[ScID:", IgnoreCase)
            If i <= 0 Then
                cLog.AddAction("Error in RTF - no scene IDs present. You can only import chapters created with 'Export Chapter', and they must be from the current project.")
                Throw New Exception("Error in RTF - no scene IDs present. You can only import chapters created with 'Export Chapter', and they must be from the current project.")
            End If

            Dim m As Integer = 0
            Do While i > 0

                'step 2 is to strip out the scene ID, ensure that it is valid, then
                'delete the text
                Dim j As Integer = strMarkup.IndexOf("]", i)
                Dim vID As String() = LibSpacejock.Compat.CompatStd.Split(strMarkup.Substring(i, j - i + 1), ":", False)

                If vID.Length >= 2 Then

                    Dim strID As String = vID(1)
                    strID = LibSpacejock.Compat.CompatStd.Replace(strID, ":", "")
                    strID = LibSpacejock.Compat.CompatStd.Replace(strID, "]", "")
                    If LibSpacejock.Compat.CompatStd.IsNumeric(strID) Then
                        Dim sceneID As Integer = CInt(LibSpacejock.Compat.CompatStd.Val(strID))

                        If P.SceneByID(sceneID).ID > 0 Then
                            Dim Sc As clsScene = P.SceneByID(sceneID)

                            'Step 3 is to find the last closing ScID to know what the markup is
                            i = j
                            j = strMarkup.IndexOf("[/ScID]", i, IgnoreCase)
                            If j <= 0 Then Throw New Exception("Closing scene tag not found in imported chapters file. Cannot import content for " & Sc.Title)

                            Dim strScMarkup As String = strMarkup.Substring(i + 1, j - i - 1)
                            'trim off the leading marker and carriage return, and the ending markers and carriage returns

                            If strScMarkup.StartsWith(modCompatGlobals.vbCrLf) Then
                                strScMarkup = strScMarkup.Substring(2)
                            ElseIf strScMarkup.StartsWith(modCompatGlobals.vbLf) Then
                                strScMarkup = strScMarkup.Substring(1)
                            End If

                            strScMarkup = cText.StripCRLFFromEnd(strScMarkup)
                            strScMarkup &= modCompatGlobals.vbCrLf

                            Sc.Markup = strScMarkup
                            m += 1
                            Sc.TriggerSaveEvent()
                        Else
                            Throw New Exception("Unknown Scene ID in the import file - this can happen if you deleted a scene from your project since exporting for proofing, OR if the scene tags in the exported file were altered.")
                        End If


                    Else
                        Throw New Exception("Import cancelled - Scene ID was not a number in the import file. Please do not edit or alter the [ScID] tags in the exported chapter file.")
                    End If


                End If

                'Step 4 is to look for the next opening scene ID
                i = strMarkup.IndexOf("[ScID:", j, IgnoreCase)

            Loop	'next proofed scene.

            Return m


        Catch ex As Exception
            Throw ex
        End Try


    End Function

    Public Function ChapterProofAsMarkup(P As clsProject, ChID As Integer, IncludeUnused As Boolean) As String

        Try

            Dim msg As New StringBuilder
            Dim Ch As clsChapter = P.ChapterByID(ChID)

            If IncludeUnused Or Ch.RegularChapter() Then

                msg.AppendLine("[ChID:" & ChID & "]")
                Dim s As clsScene
                For i As Integer = 1 To Ch.SceneCount
                    s = P.SceneByID(Ch.SceneID(i))
                    If IncludeUnused Or s.Unused = False Then
                        msg.AppendLine("[ScID:" & s.ID & "]")
                        msg.AppendLine(s.Markup)
                        msg.AppendLine("[/ScID]")
                    End If
                Next
                msg.AppendLine("[/ChID]")
            End If

            Return msg.ToString

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Module

' Builds per-character statistics, stored on the character objects: viewpoint scene counts,
' appearance counts and viewpoint word totals, then formats them as text reports. Each Update
' routine zeroes its counters and recounts the whole project, and each report calls its Update
' first, so totals never pile up across runs. A scene counts as used only when neither it nor the
' chapter that owns it is flagged Unused. Percentages give each character's share of a
' project-wide total.
Option Strict On
Option Explicit On

Imports LibSpacejock.Compat
Imports LibSpacejock.Globals

Public Module modCharCounts

    Sub UpdateScenesPerChar(ByVal P As clsProject)
        Try
            For Each Chr As clsCharacter In P.Chars
                ' All three counters are zeroed first because the loop below only adds.
                Chr.VPSceneCount = 0
                Chr.VPSceneCountUnused = 0
                Chr.SceneCount = 0
            Next

            Dim blnUsed As Boolean
            Dim iCharVPID As Integer
            Dim iCharID As Integer
            ' Walks every scene in P.Scenes, not chapter by chapter.
            For Each Scene As clsScene In P.Scenes

                blnUsed = False
                If Scene.Unused = False Then
                    ' A used scene inside an Unused chapter still counts as unused.
                    If P.ChapterThatOwns(Scene.ID).Unused = False Then
                        blnUsed = True
                    End If
                End If

                iCharVPID = Scene.ViewPointID
                If blnUsed Then
                    ' Every scene adds exactly one to one of the two viewpoint counters, for
                    ' whichever character ViewPointID resolves to.
                    P.CharByID(iCharVPID).VPSceneCount += 1
                Else
                    P.CharByID(iCharVPID).VPSceneCountUnused += 1
                End If

                ' Starts at index 2, so the first entry in the scene's character list is never
                ' added to SceneCount. Only used scenes add to it.
                For i As Integer = 2 To Scene.CharCount
                    iCharID = Scene.CharIDByIndex(i)
                    If blnUsed Then
                        P.CharByID(iCharID).SceneCount += 1
                    End If
                Next
            Next
        Catch ex As Exception
            ' Errors are logged and swallowed, which can leave the counters partly rebuilt.
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Function ScenesPerChar(ByVal P As clsProject) As String
        Try
            UpdateScenesPerChar(P)
            Dim sFormat As String
            Dim strOut As String = ""
            ' The denominator is the used-scene count. Zero raises an exception to the caller
            ' instead of dividing.
            Dim iUsed As Integer = P.UsedSceneCount
            If iUsed = 0 Then
                Throw New Exception("All scenes in this project have been marked unused")
            End If
            For Each Chr As clsCharacter In P.Chars
                If Chr.VPSceneCount = 0 Then
                    sFormat = "(0.00%)"
                Else
                    ' Example: 12 viewpoint scenes out of 48 used gives 0.25, shown as "(25.00%)".
                    sFormat = CompatStd.Format((Chr.VPSceneCount / iUsed), "(0.00%)")
                End If
                strOut &= Chr.Title & ": " & Chr.VPSceneCount & " " & sFormat & vbCrLf
            Next
            ' With no characters, an empty string comes back without the footnote.
            If strOut = "" Then Return strOut
            Return strOut & " (Does not include characters within unused scenes)"
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Sub UpdateWordsPerChar(ByVal P As clsProject)
        Try
            For Each Chr As clsCharacter In P.Chars
                Chr.WordCount = 0
            Next

            For Each Ch As clsChapter In P.Chapters
                ' Only chapters not flagged Unused and with Type 0 contribute.
                If Ch.Unused = False And Ch.Type = 0 Then
                    For iScene As Integer = 1 To Ch.SceneCount
                        Dim Scene As clsScene = P.SceneByID(Ch(iScene))
                        If Scene.Unused = False Then
                            ' The whole scene's word count is credited to its viewpoint character.
                            P.CharByID(Scene.ViewPointID).WordCount += Scene.Wordcount
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Function WordsPerChar(ByVal P As clsProject) As String
        Try

            ' Checked before any division, so a zero total returns a message instead.
            If P.Wordcount = 0 Then Return "There aren't any words in this project"
            UpdateWordsPerChar(P)
            Dim strOut As String = ""
            Dim sFormat As String
            Dim iWC As Integer = P.Wordcount
            For Each Chr As clsCharacter In P.Chars
                If Chr.WordCount = 0 Then
                    sFormat = "(0.00%)"
                Else
                    sFormat = CompatStd.Format((Chr.WordCount / iWC), "(0.00%)")
                End If
                strOut &= Chr.Title & ": " & Chr.WordCount & " " & sFormat & vbCrLf

            Next
            If strOut = "" Then Return "There are no characters in this project"
            Return strOut & vbCrLf & "(Does not include unused scenes or scenes within unused chapters)"
        Catch ex As Exception
            ' Errors come back as the report text rather than being thrown.
            Return ex.Message
        End Try
    End Function
End Module

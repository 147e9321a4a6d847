' Parses one chapter's text into an optional summary, a body and a list of scenes. LoadText reads
' a file and SetText takes a string. Both reset the totals and let SplitText divide the text at
' the first <@@@> separator into Summary and BodyText. Then ExtractScenes cuts BodyText at each
' [SCENE] marker, strips the bracketed tags into clsYW2Scene fields and keeps the remaining text
' as scene content. ExtractScenes consumes BodyText, so SplitText must run first. When scene
' counting yields no words, both entry points fall back to counting every word after the summary
' separator.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.Compat.CompatStd
Imports LibSpacejock.Compat.modCompatGlobals
Namespace yWriter2
''' <summary>
''' A 'chapter'/text within a project.
''' Can also contain information about a text file thats used.
''' </summary>
Public Class clsYW2Text
    Public ChapterTitle As String
    Dim BodyText As String
    Public Summary As String
    ''' <summary>
    ''' Splits summary from body; only the first occurrence divides them, and any later ones are
    ''' deleted from the body.
    ''' </summary>
    Const SUMMARY_SEPARATOR As String = "<@@@>"
    ''' <summary>
    ''' Seven characters long, which is why ExtractScenes removes it with Mid(BodyText, I + 7).
    ''' </summary>
    Const SCENE_SEPARATOR As String = "[SCENE]"
    Private mvarRawText As String
    ''' <summary>
    ''' Rebuilt from scratch by every ExtractScenes call.
    ''' </summary>
    Public Scenes As New clsCollection(Of clsYW2Scene)
    Public TotalWordCount As Integer
    Public ReadOnly Property SceneCount() As Integer
        Get
            SceneCount = Scenes.Count
        End Get
    End Property
    ''' <summary>
    ''' Default property; the index goes to clsCollection.Item unchanged, and LoadProject reads
    ''' scenes from 1 to SceneCount.
    ''' </summary>
    Default Public ReadOnly Property Scene(ByVal Index As Integer) As clsYW2Scene
        Get
            Scene = Scenes.Item(Index)
        End Get
    End Property

    ''' <summary>
    ''' With CountWords False, as LoadProject passes, scene word counts stay 0, but the fallback
    ''' below still sets TotalWordCount from the body when a separator is present. Errors are logged
    ''' and not rethrown, leaving partly reset state.
    ''' </summary>
    Public Sub LoadText(ByVal Filename As String, Optional ByVal CountWords As Boolean = True)
        Try
            Dim buf As String = ""
            TotalWordCount = 0
            Summary = ""
            BodyText = ""
            cFile.LoadTextFile(Filename, buf, False)

            ' SplitText returns its input unchanged, so buf still holds the full text, summary
            ' included, for the fallback count.
            buf = SplitText(buf)

            ExtractScenes(CountWords)

            ' If no scenes then word count text as total
            If TotalWordCount = 0 Then
                Dim I As Integer
                I = Instr(buf, SUMMARY_SEPARATOR, CompareMethod.Text)
                If I > 0 And I + Len(SUMMARY_SEPARATOR) <= Len(buf) Then
                    buf = Mid(buf, I + Len(SUMMARY_SEPARATOR))
                    TotalWordCount = cText.Wordcount(buf)
                End If
            End If
            buf = ""
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as LoadText for text already in memory; the fallback again counts only what
    ''' follows the first separator.
    ''' </summary>
    Public Sub SetText(ByVal LoadedText As String, Optional ByVal CountWords As Boolean = True)

        Try
            TotalWordCount = 0
            Summary = ""
            BodyText = ""
            Call SplitText(LoadedText)
            ExtractScenes(CountWords)

            If TotalWordCount = 0 Then
                Dim I As Integer
                I = Instr(LoadedText, SUMMARY_SEPARATOR, CompareMethod.Text)
                If I > 0 And I + Len(SUMMARY_SEPARATOR) <= Len(LoadedText) Then
                    LoadedText = Mid(LoadedText, I + Len(SUMMARY_SEPARATOR))
                    TotalWordCount = cText.Wordcount(LoadedText)
                End If
            End If
            LoadedText = ""
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Sets Summary and BodyText from the first &lt;@@@&gt;: "Sum&lt;@@@&gt;Body" gives I = 4,
    ''' Summary "Sum" and BodyText "Body". Returns its input unchanged, or an empty string if an
    ''' error is logged.
    ''' </summary>
    Private Function SplitText(ByVal LoadedText As String) As String

        Try

            Dim I As Integer
            I = Instr(LoadedText, SUMMARY_SEPARATOR, CompareMethod.Text)
            If I = 0 Then
                ' No separator, all text
                Summary = ""
                BodyText = LoadedText
            ElseIf I = 1 Then
                ' Separator at the start - all summary
                Summary = ""
                ' Here Summary stays empty, and the whole text minus every separator becomes
                ' BodyText.
                BodyText = Replace(LoadedText, SUMMARY_SEPARATOR, "")
            Else
                ' Split Summary and Content
                Summary = Left(LoadedText, I - 1)
                BodyText = Replace(Mid(LoadedText, I), SUMMARY_SEPARATOR, "")
            End If

            SplitText = LoadedText
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            SplitText = ""
        End Try

    End Function

    ''' <summary>
    ''' Consumes BodyText: each pass cuts off one scene and leaves BodyText starting at the next
    ''' marker, so after the loop it no longer holds the chapter body. Any exception, such as a
    ''' value tag with no closing ']' giving Mid a negative length, is logged and ends extraction,
    ''' keeping the scenes added so far.
    ''' </summary>
    Private Sub ExtractScenes(ByVal CountWords As Boolean)
        Try

            ' Add all scenes to scene collection

            Scenes.Clear()

            Dim I As Integer
            Dim Scene As clsYW2Scene
            ' Case-insensitive search, so [scene] also marks a scene.
            I = Instr(BodyText, SCENE_SEPARATOR, CompareMethod.Text)
            ' With no marker the loop never runs, so this single scene is counted here.
            If I = 0 Then
                ' No scenes!
                Scene = New clsYW2Scene
                ' A marker-free chapter becomes one scene with a placeholder actor and
                ' descriptions; its Status and Field values stay 0.
                Scene.Actor = "NONE"
                Scene.Col = 0
                Scene.Content = BodyText.Trim
                Scene.Desc = "N/A"
                Scene.LongDesc = "N/A"
                If CountWords Then
                    Scene.Wordcount = cText.Wordcount(Scene.Content)
                    TotalWordCount = TotalWordCount + Scene.Wordcount
                End If
                Scenes.Add(Scene, "", Nothing, Nothing)
            End If

            Do While I <> 0
                Scene = New clsYW2Scene

                ' Find the location of the next marker
                I = Instr(BodyText, SCENE_SEPARATOR, CompareMethod.Text)

                ' Remove
                BodyText = Left(BodyText, I - 1) & Mid(BodyText, I + 7)

                ' Keep the following scenes aside while this scene's tags are read
                Dim Rest As String = ""
                ' The search starts at I, where the removed marker was, so the following marker is
                ' found. Example: "pre[SCENE][ACTOR:Bob]x[SCENE]y" becomes "pre[ACTOR:Bob]x" with
                ' Rest "[SCENE]y", which keeps later scenes' tags out of this scene.
                Dim NextI As Integer = Instr(I, BodyText, SCENE_SEPARATOR, CompareMethod.Text)
                If NextI > 0 Then
                    Rest = Mid(BodyText, NextI)
                    BodyText = Left(BodyText, NextI - 1)
                End If

                ' Find lowest position
                Dim Col As Integer
                Dim Act As Integer
                Dim Des As Integer
                Dim Lin As Integer
                Dim Goa As Integer
                Dim Cfl As Integer
                Dim Res As Integer
                Dim col_end As Integer

                ' Column
                Col = Instr(I, BodyText, "[COL:", CompareMethod.Text)
                ' Val reads the leading digits and stops at ']', so "[COL:3]" gives 3; the tag is
                ' then cut out of BodyText.
                If Col > 0 Then
                    col_end = Instr(Col, BodyText, "]", CompareMethod.Text)
                    Scene.Col = Val(Mid(BodyText, Col + 5))
                    BodyText = Left(BodyText, Col - 1) & Mid(BodyText, col_end + 1)
                Else
                    Col = 1
                End If

                ' Actor
                Act = Instr(I, BodyText, "[ACTOR:", CompareMethod.Text)
                If Act > 0 Then
                    col_end = Instr(Act, BodyText, "]", CompareMethod.Text)
                    ' The value runs from after "[ACTOR:" (7 characters) to the next ']'. For the
                    ' example above it gives "BOB", and BodyText becomes "prex".
                    Scene.Actor = Mid(BodyText, Act + 7, col_end - (Act + 7)).ToUpper.Trim
                    BodyText = Left(BodyText, Act - 1) & Mid(BodyText, col_end + 1)
                Else
                    ' When a tag is missing, its start position becomes 1, so the next tag is
                    ' sought from the start of BodyText. On the first pass that includes any text
                    ' before the first marker.
                    Act = 1
                End If

                ' Description
                Des = Instr(Act, BodyText, "[DESC:", CompareMethod.Text)
                ' Each descriptive tag is sought from where the previous one was found, so they
                ' are expected in the order DESC, LONGDESC, GOAL, CONFLICT, RESULT, STATUS. One
                ' placed before an earlier found tag is not seen.
                If Des > 0 Then
                    col_end = Instr(Des, BodyText, "]", CompareMethod.Text)
                    Scene.Desc = Mid(BodyText, Des + 6, col_end - (Des + 6))
                    BodyText = Left(BodyText, Des - 1) & Mid(BodyText, col_end + 1)
                Else
                    Des = 1
                End If

                ' Line
                Lin = Instr(Des, BodyText, "[LONGDESC:", CompareMethod.Text)
                If Lin > 0 Then
                    col_end = Instr(Lin, BodyText, "]", CompareMethod.Text)
                    Scene.LongDesc = Mid(BodyText, Lin + 10, col_end - (Lin + 10))
                    BodyText = Left(BodyText, Lin - 1) & Mid(BodyText, col_end + 1)
                Else
                    Lin = 1
                End If

                ' Goal
                Goa = Instr(Lin, BodyText, "[GOAL:", CompareMethod.Text)
                If Goa > 0 Then
                    col_end = Instr(Goa, BodyText, "]", CompareMethod.Text)
                    Scene.Goal = Mid(BodyText, Goa + 6, col_end - (Goa + 6))
                    BodyText = Left(BodyText, Goa - 1) & Mid(BodyText, col_end + 1)
                Else
                    Goa = 1
                End If

                ' Conflict
                Cfl = Instr(Goa, BodyText, "[CONFLICT:", CompareMethod.Text)
                If Cfl > 0 Then
                    col_end = Instr(Cfl, BodyText, "]", CompareMethod.Text)
                    Scene.Conflict = Mid(BodyText, Cfl + 10, col_end - (Cfl + 10))
                    BodyText = Left(BodyText, Cfl - 1) & Mid(BodyText, col_end + 1)
                Else
                    Cfl = 1
                End If

                ' Result
                Res = Instr(Cfl, BodyText, "[RESULT:", CompareMethod.Text)
                If Res > 0 Then
                    col_end = Instr(Res, BodyText, "]", CompareMethod.Text)
                    Scene.Result = Mid(BodyText, Res + 8, col_end - (Res + 8))
                    BodyText = Left(BodyText, Res - 1) & Mid(BodyText, col_end + 1)
                Else
                    Res = 1
                End If

                'Status
                Dim Stat As Integer
                Stat = Instr(Res, BodyText, "[STATUS:", CompareMethod.Text)
                If Stat > 0 Then
                    col_end = Instr(Stat, BodyText, "]", CompareMethod.Text)
                    Scene.Status = Val(Mid(BodyText, Stat + 8, col_end - (Stat + 8)))
                    BodyText = Left(BodyText, Stat - 1) & Mid(BodyText, col_end + 1)
                Else
                    Stat = 1
                End If
                ' A missing, zero or non-numeric status becomes 2.
                If Scene.Status = 0 Then
                    Scene.Status = 2
                End If

                ' Extract and create an attributes string
                Dim PlaceHolder As Integer
                ' F1 to F4 and the time tags below are sought from the start of BodyText. BodyText
                ' holds only this scene plus, on the first pass, any text before the first marker,
                ' so the order of these tags does not matter.
                PlaceHolder = Instr(BodyText, "[F1:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.Field1 = Val(Mid(BodyText, PlaceHolder + 4, col_end - (PlaceHolder + 4)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If
                ' Zero, whether missing or written as 0, becomes 1; the same holds for Field2 to
                ' Field4.
                If Scene.Field1 = 0 Then
                    Scene.Field1 = 1
                End If

                PlaceHolder = Instr(BodyText, "[F2:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.Field2 = Val(Mid(BodyText, PlaceHolder + 4, col_end - (PlaceHolder + 4)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If
                If Scene.Field2 = 0 Then
                    Scene.Field2 = 1
                End If
                PlaceHolder = Instr(BodyText, "[F3:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.Field3 = Val(Mid(BodyText, PlaceHolder + 4, col_end - (PlaceHolder + 4)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If
                If Scene.Field3 = 0 Then
                    Scene.Field3 = 1
                End If
                PlaceHolder = Instr(BodyText, "[F4:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.Field4 = Val(Mid(BodyText, PlaceHolder + 4, col_end - (PlaceHolder + 4)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If
                If Scene.Field4 = 0 Then
                    Scene.Field4 = 1
                End If

                ' Day, time and duration tags keep 0 when absent; unlike the fields, they get no
                ' default.
                PlaceHolder = Instr(BodyText, "[DAY:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.Day = Val(Mid(BodyText, PlaceHolder + 5, col_end - (PlaceHolder + 5)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If

                PlaceHolder = Instr(BodyText, "[HOUR:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.Hour = Val(Mid(BodyText, PlaceHolder + 6, col_end - (PlaceHolder + 6)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If

                PlaceHolder = Instr(BodyText, "[MIN:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.Minute = Val(Mid(BodyText, PlaceHolder + 5, col_end - (PlaceHolder + 5)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If

                PlaceHolder = Instr(BodyText, "[LDAY:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.LastsDays = Val(Mid(BodyText, PlaceHolder + 6, col_end - (PlaceHolder + 6)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If

                PlaceHolder = Instr(BodyText, "[LHOUR:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.LastsHours = Val(Mid(BodyText, PlaceHolder + 7, col_end - (PlaceHolder + 7)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If

                PlaceHolder = Instr(BodyText, "[LMIN:", CompareMethod.Text)
                If PlaceHolder > 0 Then
                    col_end = Instr(PlaceHolder, BodyText, "]", CompareMethod.Text)
                    Scene.LastsMinutes = Val(Mid(BodyText, PlaceHolder + 6, col_end - (PlaceHolder + 6)))
                    BodyText = Left(BodyText, PlaceHolder - 1) & Mid(BodyText, col_end + 1)
                Else
                    PlaceHolder = 1
                End If

                ' Rest is reattached so the next marker can be found. In the example,
                ' "prex[SCENE]y" gives I = 5, content "prex" and BodyText "[SCENE]y" for the next
                ' pass, whose scene content is "y".
                BodyText = BodyText & Rest
                I = Instr(BodyText, SCENE_SEPARATOR, CompareMethod.Text)
                If I = 0 Then
                    ' Last scene: everything left, trimmed, is its content.
                    Scene.Content = BodyText.Trim
                Else
                    Scene.Content = Left(BodyText, I - 1).Trim
                    BodyText = Mid(BodyText, I)
                End If

                ' TotalWordCount accumulates across scenes; both callers reset it to 0 before
                ' calling.
                If CountWords Then
                    Scene.Wordcount = cText.Wordcount(Scene.Content)
                    TotalWordCount = TotalWordCount + Scene.Wordcount
                End If
                Scenes.Add(Scene, "", Nothing, Nothing)
                Scene = Nothing
            Loop
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Class
End Namespace

Option Strict On
Option Explicit On

Imports System.Text
Imports LibSpacejock.Globals

Public Module modChapterScenes

    '----------------------------------------
    ' Removes the specified scene from the specified chapter 
    ' without recording it in the Trash can
    ' These functions should only be used 
    ' when moving a real scene from one chapter to another or
    ' when the scene's catalog entry is being deleted and both
    ' the scene and the chapter that owned it are being recorded
    ' in the Trash.
    ' This also means that the scene's Type is not changed. It's naturally 
    '   carried over into the new chapter.
    '
    ' Returns the TRUE if the Scene was removed form the scenelist
    ' and FALSE otherwise.
    '
    '----------------------------------------
    Public Function RemoveSceneFromChapterSKIPTRASH(ByVal P As clsProject, _
                                                    ByVal ChID As Integer, _
                                                    ByVal ScID As Integer) As Boolean

        Return RemoveSceneFromChapterSKIPTRASH(P, P.ChapterByID(ChID), ScID)
    End Function

    ''' <summary>
    ''' The list is keyed by the decimal scene ID. BelongsToChID and Type are left as they were, and
    ''' only a scene change is raised.
    ''' </summary>
    Public Function RemoveSceneFromChapterSKIPTRASH(ByVal P As clsProject, _
                                                    ByVal cCh As clsChapter, _
                                                    ByVal ScID As Integer) As Boolean

        Dim strKey As String = ScID.ToString
        ' An absent ID returns False and raises nothing.
        If cCh.SceneIDs.Contains(strKey) Then
            cCh.SceneIDs.Remove(strKey)
            P.RaiseChanged(eRecord.eScene, ScID)
            Return True
        Else
            Return False
        End If
    End Function
    '----------------------------------------
    ' Adds the specified scene to the end of the specified chapter's
    ' sceneList.
    '
    '----------------------------------------
    Public Function AddSceneToChapter(ByVal P As clsProject, _
                                      ByVal ChID As Integer, _
                                      ByVal ScID As Integer) As Boolean

        Dim cCh As clsChapter = P.ChapterByID(ChID)
        Return AddSceneToChapter(P, cCh, ScID)
    End Function

    '----------------------------------------
    ' Adds the specified scene to the end of the specified chapter's
    ' sceneList.
    '
    ' This function requires an available chapter object. Use it when you
    ' want to place the scene in a different chapter (ie move the scene
    ' physically).
    '
    '----------------------------------------
    Public Function AddSceneToChapter(ByVal P As clsProject, _
                                      ByVal cCh As clsChapter, _
                                      ByVal ScID As Integer) As Boolean

        ' The key must match the one used for removal: scene 42 is stored under "42".
        Dim strKey As String = ScID.ToString
        Try
            ' A duplicate returns False and leaves the list unchanged.
            If cCh.SceneIDs.Contains(strKey) = True Then
                Return False
            End If

            ' Passing Nothing for both position arguments appends at the end.
            If cCh.SceneIDs.Add(ScID, strKey, Nothing, Nothing) Then
                ' Owner and type are updated before the change events, so listeners see the final
                ' state.
                SetBelongsTo(P, cCh.ID, ScID)
                SetSceneToParentType(P, cCh.ID, ScID)
                P.RaiseChanged(eRecord.eScene, ScID)
                P.RaiseChanged(eRecord.eChapter, cCh.ID)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '----------------------------------------
    ' chID can be zero which means undefined.
    Public Function SetBelongsTo(ByVal P As clsProject, _
                                 ByVal ChID As Integer, _
                                 ByVal ScID As Integer) As Boolean

        ' An unknown scene makes this return False instead of throwing.
        Try
            P.SceneByID(ScID).BelongsToChID = ChID
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '----------------------------------------
    ' Call this routine when the parent chapter has a required
    ' datatype other than the normal Scene marking type (see modPrject
    '   constant SceneTypeDefault).
    ' If the scene's current type is already something else, it's not changed
    '
    Public Function SetSceneToParentType(ByVal P As clsProject, _
                                         ByVal ChID As Integer, _
                                         ByVal ScID As Integer) As Boolean

        Dim Ch As clsChapter = P.ChapterByID(ChID)
        Return SetSceneToParentType(P, Ch, P.SceneByID(ScID))
    End Function

    Public Function SetSceneToParentType(ByVal P As clsProject, _
                                         ByVal cCh As clsChapter, _
                                         ByVal Scene As clsScene) As Boolean
        '----------------------------------------
        ' Call this routine when the parent chapter has a required
        ' datatype other than the normal Scene marking type (see modPrject
        '   constant SceneTypeDefault).
        ' If the scene's current type is of the normal Scene marking type side, the scene's
        ' type is forced to match parent chapter's
        ' If the scene's current type is already something else, it's not changed
        '
        ' Returns TRUE if the type property was changed

        If cCh.Type = 0 Then Return False
        ' Example: with a chapter of type 1, a type-0 scene becomes 1, and a type-2 scene stays 2.
        If Scene.Type = 0 Then
            Scene.Type = cCh.Type
            Return True
        End If

        Return False
    End Function

    Public Sub UpdateAllTypes(ByVal P As clsProject)
        '----------------------------------------
        ' Checks each scene in each chapter and sets the type to match
        ' the chapter's type (if at all approprite).
        '
        ' This function only needs to run when the project is first
        ' loaded because the previous Project might have been
        ' built with an earlier version.
        ' This is example #,000,000 of my retroactive fixing of differences
        ' between how the data was stored and how it now needs to be stored.
        '---------------------------------------
        For Each Ch As clsChapter In P.Chapters
            Dim Scene As clsScene
            For iScene As Integer = 1 To Ch.SceneCount
                Scene = P.SceneByID(Ch(iScene))
                ' Entries whose scene resolves to an ID of zero or less are skipped.
                If Scene.ID <= 0 Then
                    Continue For
                End If
                SetSceneToParentType(P, Ch.ID, Scene.ID)
            Next
        Next
    End Sub
    '------------------------------------------
    '  This version is specific to YW7 because as of v7.00 each
    ' chapter stores its own scene collection (instead of a global
    ' scene list). So this SUB accounts for this.
    Public Sub InsertSceneBeforeID(ByVal P As clsProject, _
                                   ByVal ChID As Integer, _
                                   ByVal ScID As Integer, _
                                   ByVal BeforeScID As Integer)

        Dim Ch As clsChapter = P.ChapterByID(ChID)
        ' The looked-up index goes through the index rules below, where 0 or a value past the end
        ' appends.
        Dim iDex As Integer = Ch.SceneIndex(BeforeScID)
        InsertSceneIDBeforeIndex(P, Ch, ScID, iDex)
    End Sub

    Public Sub InsertSceneBeforeID(ByVal P As clsProject, _
                                   ByVal cCh As clsChapter, _
                                   ByVal ScID As Integer, _
                                   ByVal BeforeScID As Integer)

        Dim iDex As Integer = cCh.SceneIndex(BeforeScID)
        InsertSceneIDBeforeIndex(P, cCh, ScID, iDex)
    End Sub

    '------------------------------------------
    ' Places the scene in the chapter (ChID) between scene 
    ' positions iSceneIndex-1 and iSceneIndex.
    ' If the scene was already there, a False value is returned.
    ' If iSCeneIndex > the scenes in the chapter count, the scene is
    ' placed at the end of the list, which is equivilant to calling
    ' AddSceneToChapter
    ' This version is specific to YW7 because as of v7.00 each
    ' chapter stores its own scene collection (instead of a global
    ' scene list). So this SUB accounts for this.
    '------------------------------------------
    Public Function InsertSceneIDBeforeIndex(ByVal P As clsProject, _
                                             ByVal ChID As Integer, _
                                             ByVal ScID As Integer, _
                                             ByVal BeforeSceneIndex As Integer) As Boolean

        Dim cCh As clsChapter = P.ChapterByID(ChID)
        Return InsertSceneIDBeforeIndex(P, cCh, ScID, BeforeSceneIndex)
    End Function

    Public Function InsertSceneIDBeforeIndex(ByVal P As clsProject, _
                                             ByVal cCh As clsChapter, _
                                             ByVal ScID As Integer, _
                                             ByVal BeforeSceneIndex As Integer) As Boolean

        Try
            ' The default is False, so every early exit reports failure.
            InsertSceneIDBeforeIndex = False

            Dim strKey As String = ScID.ToString

            ' A duplicate is logged and left where it is.
            If cCh.SceneIDs.Contains(strKey) Then
                cLog.AddAction("Tried to add sceneid " & strKey _
                                    & " to chapter " & cCh.ID _
                                    & " but it's already there!")
                Return False
            End If

            ' Example with 3 scenes: index 2 puts the new scene at position 2 and shifts the old
            ' one to 3. Index 0 or 4 and above appends.
            If cCh.SceneCount = 0 Or BeforeSceneIndex = 0 Then
                InsertSceneIDBeforeIndex = cCh.SceneIDs.Add(ScID, strKey, Nothing, Nothing)

            ElseIf BeforeSceneIndex <= cCh.SceneCount Then
                InsertSceneIDBeforeIndex = cCh.SceneIDs.Add(ScID, strKey, BeforeSceneIndex, Nothing)

            Else
                InsertSceneIDBeforeIndex = cCh.SceneIDs.Add(ScID, strKey, Nothing, Nothing)

            End If
            ' Unlike AddSceneToChapter, the scene's Type is not matched to the chapter here.
            SetBelongsTo(P, cCh.ID, ScID)
            ' Change events are raised only when the add succeeded.
            If InsertSceneIDBeforeIndex = True Then
                P.RaiseChanged(eRecord.eScene, ScID)
                P.RaiseChanged(eRecord.eChapter, cCh.ID)
            Else

                InsertSceneIDBeforeIndex = False
            End If

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try

    End Function
    '------------------------------------------
    ' Place a scene right after scene AfterID.
    ' If AfterID isn't in the sceneid list it's added at the end
    ' This version is specific to YW7 because as of v7.00 each
    ' chapter stores its own scene collection (instead of a global
    ' scene list). So this SUB accounts for this.
    '------------------------------------------
    Public Function AppendSceneAfterID(ByVal P As clsProject, _
                                       ByVal cCh As clsChapter, _
                                       ByVal ScID As Integer, _
                                       ByVal AfterID As Integer) As Boolean

        Try
            ' An AfterID of zero or less returns False without adding anything.
            If AfterID <= 0 Then Return False
            Dim iDex As Integer = cCh.SceneIndex(AfterID)
            Return AppendSceneIDAfterIndex(P, cCh, ScID, iDex)
        Catch
            Return False
        End Try
    End Function
    '------------------------------------------
    ' Places a sceneid at the position AFTER the
    ' positionIndexth scene.
    '   Example: AppendSceneAfterIndex 5,3 will make it so scene
    '   #5 comes after scene #3.
    '   The SceneChanged event is triggered
    ' This version is specific to YW7 because as of v7.00 each
    ' chapter stores its own scene collection (instead of a global
    ' scene list). So this SUB accounts for this.
    '------------------------------------------

    Public Function AppendSceneIDAfterIndex(ByVal P As clsProject, _
                                            ByVal cCh As clsChapter, _
                                            ByVal ScID As Integer, _
                                            ByVal AfterSceneIndex As Integer) As Boolean

        Dim blnSuccess As Boolean = False
        Try
            Dim strKey As String = ScID.ToString

            ' Index 0 appends at the end, not the start. Example with 3 scenes: index 1 places the
            ' new scene at position 2.
            If cCh.SceneCount = 0 Or AfterSceneIndex = 0 Then
                blnSuccess = cCh.SceneIDs.Add(ScID, strKey, Nothing, Nothing)

            ElseIf AfterSceneIndex <= cCh.SceneCount Then
                blnSuccess = cCh.SceneIDs.Add(ScID, strKey, Nothing, AfterSceneIndex)

            Else
                blnSuccess = cCh.SceneIDs.Add(ScID, strKey, Nothing, Nothing)

            End If

            ' The owner and both change events are applied whatever Add returned.
            SetBelongsTo(P, cCh.ID, ScID)

            P.RaiseChanged(eRecord.eScene, ScID)
            P.RaiseChanged(eRecord.eChapter, cCh.ID)

            Return blnSuccess
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            blnSuccess = False
        End Try
        Return blnSuccess
    End Function

    Public Function CreateNewScene(ByVal P As clsProject, _
                                   ByVal cCh As clsChapter, _
                                   Optional ByVal InsertBeforeScID As Integer = -1, _
                                   Optional ByVal InsertAfterScID As Integer = -1) As Integer

        Try
            '----------------------------------------
            ' Creates a new scene and places it in the current chapter.
            ' The new scene's ID is returned.
            ' After this routine is called, the new scene should
            ' be tracked or set to  the active scene.
            '----------------------------------------
            Dim NewScID As Integer = -1
            NewScID = P.AddNewScene(cCh.ID)
            If InsertBeforeScID > 0 Then
                Dim iDex As Integer = cCh.SceneIndex(InsertBeforeScID)

                If iDex > 0 Then
                    ' The new scene is taken out first so that it ends up only once, at the
                    ' requested position.
                    RemoveSceneFromChapterSKIPTRASH(P, cCh, NewScID)
                    ' The index is read again after the removal so it refers to the shortened
                    ' list.
                    iDex = cCh.SceneIndex(InsertBeforeScID)
                    InsertSceneIDBeforeIndex(P, cCh, NewScID, iDex)
                End If
                ' If the target scene is not in this chapter, the new scene stays where
                ' AddNewScene placed it. InsertBeforeScID wins when both positions are given.
                SetBelongsTo(P, cCh.ID, NewScID)

            ElseIf InsertAfterScID > 0 Then
                Dim iDex As Integer = cCh.SceneIndex(InsertAfterScID)

                If iDex > 0 Then
                    RemoveSceneFromChapterSKIPTRASH(P, cCh, NewScID)
                    iDex = cCh.SceneIndex(InsertAfterScID)
                    AppendSceneIDAfterIndex(P, cCh, NewScID, iDex)
                End If

                SetBelongsTo(P, cCh.ID, NewScID)
            End If

            Return NewScID

        Catch
            ' A return of -1 means failure, though a scene may already have been created.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Scenes are numbered from 1, with two blank lines between entries but none after the last. A
    ''' failure returns the text built so far.
    ''' </summary>
    Public Function MakeSceneSummary(ByVal P As clsProject, _
                                     ByVal cCh As clsChapter) As String
        Dim sBuilder As New StringBuilder
        Try
            For iScene As Integer = 1 To cCh.SceneCount

                sBuilder.AppendLine("Scene: " & iScene)
                sBuilder.AppendLine(P.SceneByChIDAndIndex(cCh.ID, iScene).DescText)

                If iScene < cCh.SceneCount Then
                    sBuilder.AppendLine()
                    sBuilder.AppendLine()
                End If

            Next
        Catch
        End Try

        Return sBuilder.ToString
    End Function


End Module

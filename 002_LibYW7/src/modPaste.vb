Imports LibSpacejock.Compat
Imports LibSpacejock.Globals

Public Module modPaste

#Region "Paste Functions"

    ''' <summary>
    ''' Links a record's ID in the pasted package (OldID) to its ID in the target project (NewID).
    ''' The pair maps are keyed by OldID, so a scene's old reference finds its new ID directly.
    ''' </summary>
    Friend Class clsPair
        Public OldID As Integer
        Public NewID As Integer
    End Class


    ''' <summary>Paste chapters - data should be XML, output from PackageChapters. Scene-related
    ''' data (location and item IDs) will be updated to reflect new or
    ''' existing IDs of the parent project</summary>
    ''' <param name="P"></param>
    ''' <param name="strData"></param>
    ''' <remarks></remarks>
    Public Sub PasteChapters(P As clsProject, strData As String, Merge As Boolean)

        Try

            ' Items, locations and characters are pasted before any scene, so all three ID maps
            ' are complete when UpdateObjectIDs reads them. Each type has its own map because IDs
            ' of different record types can be the same number.
            Dim colIDChanges As New LibSpacejock.clsCollection(Of clsPair)
            'This collection will keep the track of the renumbering
            'of objects that are different in the importing project.

            'Paste all the items and locs and chars, update the colID collection and enable remapping
            'of IDs with the project.
            PasteItems(P, strData, colIDChanges, Merge)
            Dim colLocIDChanges As New LibSpacejock.clsCollection(Of clsPair)
            PasteLocs(P, strData, colLocIDChanges, Merge)
            Dim colCharIDChanges As New LibSpacejock.clsCollection(Of clsPair)
            PasteChars(P, strData, colCharIDChanges, Merge)

            'Retrieve the scenes from the file
            Dim Scs As New clsScenes
            Dim colSceneSerialIDs As New LibSpacejock.clsCollection(Of Integer)

            If Scs.CreateFromXML(strData, P.LoadedProjectVersion, P.ProjectPath) Then
                'since paste scenes doesn't accept an array of scenes, do one chapter at time here:-	
                Dim Chs As New clsChapters
                ' The chapters are read from the same string as the scenes. PackageChapters writes
                ' both into one package.
                If Chs.CreateFromXML(strData) Then
                    Dim Ch As clsChapter
                    For Each Ch In Chs
                        ' Zero makes AddChapter assign a fresh ID. Ch.ID is read again below, so
                        ' it must hold the new ID after the call.
                        Ch.ID = 0
                        P.AddChapter(Ch)

                        'put the scene serial IDs into the array
                        colSceneSerialIDs.Clear()
                        Dim k As Integer
                        For k = 1 To Ch.SceneCount
                            Dim newScnSerialID As Integer = Ch.SceneIDBySortOrder(k)
                            colSceneSerialIDs.Add(newScnSerialID)
                        Next

                        'pasting scenes to the chapter has screwed the sort order - fix now
                        Ch.RemoveAllScenes()

                        'now add all the scenes to the chapter
                        For Each n As Integer In colSceneSerialIDs
                            ' A scene that the chapter lists but the package lacks is logged and
                            ' skipped. The rest of the chapter is still pasted.
                            If Scs.Contains(n) Then
                                Dim s As clsScene = Scs.SceneByID(n)
                                ' This is set after AddChapter, so the scene points at the
                                ' chapter's new ID, not the one from the package.
                                s.BelongsToChID = Ch.ID
                                s.ID = 0
                                P.cScenes.AddScene(s)
                                UpdateObjectIDs(P, s, colLocIDChanges, colIDChanges, colCharIDChanges)
                                ' The zero set above is replaced inside AddScene, so the ID is
                                ' read only after it. Adding scenes one by one in this loop keeps
                                ' the chapter's original scene order.
                                Dim ScID As Integer = s.ID
                                AddSceneToChapter(P, Ch, ScID)
                            Else
                                cLog.AddAction("Scene ID " & n & " not found during chapter paste")
                            End If
                        Next
                    Next
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>Paste scenes - data should be XML, output from PackageScenes. Scene-related
    ''' data (location and item IDs) will be updated to reflect new or
    ''' existing IDs of the parent project</summary>
    ''' <param name="P"></param>
    ''' <param name="strData"></param>
    ''' <remarks></remarks>
    Public Sub PasteScenes(P As clsProject, ChID As Integer, strData As String, Merge As Boolean)

        Try

            Dim colIDChanges As New LibSpacejock.clsCollection(Of clsPair)
            'This collection will keep the track of the renumbering
            'of objects that are different in the importing project.
            'Eg - we have paste for character with ID = 10. Our project already has
            'character with ID = 10, but it is different. Therefore, paste this one 
            'with an insert (ie - not override) and give it a new ID (let's say 30).
            'If we paste scene that references character ID=10, we need to reference
            'it as character ID = 30 (ie, the new character) instead.

            'Paste all the items and locs and chars, update the colID collection, and enable remapping
            'of IDs with the project.
            PasteItems(P, strData, colIDChanges, Merge)
            Dim colLocIDChanges As New LibSpacejock.clsCollection(Of clsPair)
            PasteLocs(P, strData, colLocIDChanges, Merge)
            Dim colCharIDChanges As New LibSpacejock.clsCollection(Of clsPair)
            PasteChars(P, strData, colCharIDChanges, Merge)

            'Retrieve the scenes from the file
            Dim Scs As New clsScenes
            If Scs.CreateFromXML(strData, P.LoadedProjectVersion, P.ProjectPath) Then

                For Each s As clsScene In Scs
                    'for each scene, get a new ID and bolt it onto 
                    'the existing project. First, fix the 
                    'pointers back to location, item and character
                    'IDs using the collections
                    UpdateObjectIDs(P, s, colLocIDChanges, colIDChanges, colCharIDChanges)
                    'assign a new ID and add to the project and to the chapter
                    s.ID = 0
                    ' Unlike PasteChapters, every pasted scene goes into the single chapter ChID.
                    P.AddSceneToProjectAndChapter(s, ChID)
                Next

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>We have added a scene to a chapter - Item, Char and Location IDs will
    ''' need updating (in the scene, and in the caller's char collection).
    ''' This is necessary because the original IDs that come from the scene
    ''' are not valid within the current project - instead, we add those details
    ''' to the project first, get new IDs and assign.</summary>
    ''' <param name="P"></param>
    ''' <param name="Sc"></param>
    ''' <param name="colNewLocIDs"></param>
    ''' <param name="colNewItemIDs"></param>
    ''' <param name="colNewCharIDs"></param>
    ''' <remarks></remarks>
    Private Sub UpdateObjectIDs(P As clsProject, Sc As clsScene, colNewLocIDs As LibSpacejock.clsCollection(Of clsPair), colNewItemIDs As LibSpacejock.clsCollection(Of clsPair), colNewCharIDs As LibSpacejock.clsCollection(Of clsPair))

        Dim i As Integer, k As Integer

        Try
            Dim ID As Integer
            Dim colIDs As New LibSpacejock.clsCollection(Of Integer)

            Dim m As Integer, j As Integer
            'Do items first :
            colIDs.Clear()
            ' The new IDs are collected before RemoveAllItems, because the old IDs can only be
            ' read while the list is still filled. Every old ID is looked up in the map built by
            ' PasteItems. For example, with pair 10 to 30, a scene holding item 10 ends up holding
            ' item 30.
            For m = 1 To Sc.ItemCount
                ID = Sc.ItemIDByIndex(m)
                colIDs.Add(colNewItemIDs(CStr(ID)).NewID)
            Next
            Sc.RemoveAllItems()
            For Each j In colIDs
                Sc.AddItemByID(j)
            Next

            'Do chars next:
            colIDs.Clear()
            ' Characters use the same collect-then-replace order, with the map from PasteChars.
            For i = 1 To Sc.CharCount
                ID = Sc.CharIDByIndex(i)
                colIDs.Add(colNewCharIDs(CStr(ID)).NewID)
            Next
            Sc.RemoveAllChar()
            For Each k In colIDs
                Sc.AddCharByID(k)
            Next

            'Repeat for locs
            colIDs.Clear()
            ' Locations use the same order, with the map from PasteLocs.
            For i = 1 To Sc.LocationCount
                ID = Sc.LocationIDByIndex(i)
                colIDs.Add(colNewLocIDs(CStr(ID)).NewID)
            Next
            Sc.RemoveAllLoc()
            For Each loc As Integer In colIDs
                Sc.AddLocationByID(loc)
            Next

        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub

    ''' <summary>Get whether the copied data is chapters, scene(s),
    ''' character(s), locations - this will tell us what to paste!</summary>
    ''' <param name="P"></param>
    ''' <param name="strData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPasteType(P As clsProject, strData As String) As String

        ' A chapter package also carries scene, location, item and character data, and a scene
        ' package carries the metadata types. So the most inclusive type is tested first, and
        ' reordering these checks would misclassify the data.
        Dim strSearch As String
        strSearch = "<CHAPTER>"
        If strData.Contains(strSearch) Then Return "chapter"
        strSearch = "<SCENE>"
        If strData.Contains(strSearch) Then Return "scene"
        strSearch = "<CHARACTER>"
        If strData.Contains(strSearch) Then Return "character"
        strSearch = "<LOCATION>"
        If strData.Contains(strSearch) Then Return "location"
        strSearch = "<ITEM>"
        If strData.Contains(strSearch) Then Return "item"
        strSearch = "<PROJECTNOTE>"
        If strData.Contains(strSearch) Then Return "note"
        Return "unknown"

    End Function


    Public Function Paste(P As clsProject, Type As eRecord, strData As String) As Boolean

        Dim colIDChanges As New LibSpacejock.clsCollection(Of clsPair)

        ' Each case first checks for its own tag, so data of another type returns False and pastes
        ' nothing. Merge is always False here, so a title clash adds a copy instead of reusing the
        ' existing record. Scenes and chapters fall to Case Else.
        Select Case Type

            Case eRecord.eCharacter
                If strData.Contains("<CHARACTER>") Then
                    Return PasteChars(P, strData, colIDChanges, False)
                Else
                    Return False
                End If


            Case eRecord.eLocation
                If strData.Contains("<LOCATION>") Then
                    Return PasteLocs(P, strData, colIDChanges, False)
                Else
                    Return False
                End If

            Case eRecord.eItem
                If strData.Contains("<ITEM>") Then
                    Return PasteItems(P, strData, colIDChanges, False)
                Else
                    Return False
                End If

            Case eRecord.eNote
                If strData.Contains("<PROJECTNOTE>") Then
                    Return PasteNotes(P, strData)
                Else
                    Return False
                End If

            Case Else
                Return False
        End Select

    End Function

#End Region

#Region "Private Paste Functions"

    Private Function PasteItems(P As clsProject, strData As String, colChanges As LibSpacejock.clsCollection(Of clsPair), Merge As Boolean) As Boolean

        Try
            'Load the Items
            Dim Items As New clsItems

            If Items.CreateFromXML(strData) Then
                For Each Itm As clsItem In Items
                    'check for existing item
                    Dim strTitle As String = Itm.Title
                    Dim i As Integer = -1
                    For Each itm2 As clsItem In P.Items
                        If cText.StringsEqual(itm2.Title, strTitle) Then
                            i = itm2.ID
                            Exit For
                        End If
                    Next

                    ' Without Merge, a title clash adds a new record with " (copy)" appended. With
                    ' Merge, the pasted item maps onto the existing one and nothing is added. For
                    ' example, pasted ID 7 matching project item 3 gives pair 7 to 3 when merging;
                    ' otherwise it gives 7 to the newly assigned ID.
                    If i <> -1 AndAlso Merge = False Then
                        Itm.Title &= " (copy)"
                        i = -1
                    End If

                    Dim Pair As New clsPair
                    Pair.OldID = Itm.ID

                    If i = -1 Then
                        'item does not exist, add now
                        Itm.ID = -1
                        ' -1 makes AddItem assign the ID. NewID is read back from Itm, so AddItem
                        ' must write the new ID there.
                        P.AddItem(Itm)
                        Pair.NewID = Itm.ID
                    Else
                        Pair.NewID = i
                    End If

                    colChanges.Add(Pair, Pair.OldID)

                Next
            End If

            ' Returns True also when the data held no items.
            Return True

        Catch ex As Exception
            ' Items added before the error stay in the project, and the pair map may be partly
            ' filled.
            Return False
        End Try
    End Function

    Private Function PasteNotes(P As clsProject, strData As String) As Boolean

        Try
            'Load the Notes
            Dim Notes As New clsNotes

            If Notes.CreateFromXML(strData) Then
                For Each n As clsNote In Notes
                    'check for existing notes with same name
                    Dim strTitle As String = n.Title
                    Dim i As Integer = -1
                    For Each n2 As clsNote In P.Notes
                        If cText.StringsEqual(n2.Title, strTitle) Then
                            i = n2.ID
                            Exit For
                        End If
                    Next

                    ' Notes are never merged; every pasted note is added as a new one. The suffix
                    ' is applied to the title once and not checked again, so pasting the same note
                    ' twice adds two notes with the same " (copy)" title.
                    n.ID = -1
                    If i <> -1 Then
                        'name exists! Change name, just add a (copy) to it
                        n.Title &= " (copy)"
                    End If

                    'add Note to project
                    P.AddNote(n)

                Next
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function PasteChars(P As clsProject, strData As String, colChanges As LibSpacejock.clsCollection(Of clsPair), Merge As Boolean) As Boolean

        Try
            'Load the Characters
            Dim Chars As New clsCharacters

            If Chars.CreateFromXML(strData) Then
                For Each Ch As clsCharacter In Chars
                    'check for existing character with same name
                    Dim strTitle As String = Ch.Title
                    Dim i As Integer = -1
                    For Each c As clsCharacter In P.Chars
                        If cText.StringsEqual(c.Title, strTitle) Then
                            i = c.ID
                            Exit For
                        End If
                    Next

                    ' Same merge rule as PasteItems: a title match is reused only when Merge is
                    ' set.
                    If i <> -1 AndAlso Merge = False Then
                        'name exists! Change name, just add a (copy) to it
                        Ch.Title &= " (copy)"
                        i = -1
                    End If

                    Dim Pair As New clsPair
                    Pair.OldID = Ch.ID

                    If i = -1 Then
                        'character does not exist, 
                        'add as new character to project
                        Ch.ID = -1
                        ' NewID is read back from Ch, so AddChar must write the assigned ID there.
                        P.AddChar(Ch)
                        Pair.NewID = Ch.ID
                    Else
                        Pair.NewID = i
                    End If

                    colChanges.Add(Pair, Pair.OldID)

                Next

            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function



    Private Function PasteLocs(P As clsProject, strData As String, colChanges As LibSpacejock.clsCollection(Of clsPair), Merge As Boolean) As Boolean

        Try
            'Load the Locations
            Dim Locs As New clsLocations

            If Locs.CreateFromXML(strData) Then
                For Each Lo As clsLocation In Locs

                    'check for existing loc with same name
                    Dim strTitle As String = Lo.Title
                    Dim i As Integer = -1
                    For Each l As clsLocation In P.Locations
                        If cText.StringsEqual(l.Title, strTitle) Then
                            i = l.ID
                            Exit For
                        End If
                    Next

                    ' Same merge rule as PasteItems.
                    If i <> -1 AndAlso Merge = False Then
                        'name exists! Change name, just add a (copy) to it
                        Lo.Title &= " (copy)"
                        i = -1
                    End If

                    Dim Pair As New clsPair
                    Pair.OldID = Lo.ID

                    If i = -1 Then
                        Lo.ID = -1
                        'loc does not exist, add as new loc to project
                        P.AddLocation(Lo)
                        ' NewID is read back from Lo after AddLocation assigns it.
                        Pair.NewID = Lo.ID
                    Else
                        Pair.NewID = i
                    End If

                    colChanges.Add(Pair, Pair.OldID)

                Next
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

End Module

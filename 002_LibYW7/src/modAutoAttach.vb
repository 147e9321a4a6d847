' Scans each scene's plain text, chapter by chapter, and links to the scene every item, location
' or character whose name appears in it. The three public routines share one loop shape and all
' match through TextContainsTitle: first the title, then (for characters only) the full name, then
' each non-blank alias. Links that already exist are skipped and none are removed, so a rerun only
' adds links. Exceptions are rethrown, so a failure partway leaves earlier scenes already linked.
Option Strict On
Option Explicit On

Imports LibSpacejock.Compat

Public Module modAutoAttach

    Public Sub AutoAttachItems(ByVal P As clsProject)

        Try
            For Each Ch As clsChapter In P.Chapters
                ' Chapter scene positions start at 1. Ch(iScene) yields a scene ID, which
                ' SceneByID resolves.
                For iScene As Integer = 1 To Ch.SceneCount
                    Dim Scene As clsScene = P.SceneByID(Ch(iScene))
                    ' The plain text is fetched once per scene and reused for every item checked
                    ' against it.
                    Dim strScene As String = Scene.PlainText
                    For Each Itm As clsItem In P.Items
                        ' Items already linked skip both the title and alias searches.
                        If Scene.ContainsItemID(Itm.ID) Then
                            Continue For
                        End If
                        ' Aliases are searched only when the title itself is not found.
                        If TextContainsTitle(P, strScene, Itm.Title) Then
                            Scene.AddItemByID(Itm.ID)
                        Else
                            For Each AKA As String In Itm.AKAArray
                                ' Blank aliases are skipped here. TextContainsTitle also rejects
                                ' whitespace-only names.
                                If AKA <> "" Then
                                    If TextContainsTitle(P, strScene, AKA) Then
                                        Scene.AddItemByID(Itm.ID)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub AutoAttachLocations(ByVal P As clsProject)

        Try
            For Each Ch As clsChapter In P.Chapters
                For iScene As Integer = 1 To Ch.SceneCount
                    Dim Scene As clsScene = P.SceneByID(Ch(iScene))
                    Dim strScene As String = Scene.PlainText
                    For Each Loc As clsLocation In P.Locations
                        If Scene.ContainsLocID(Loc.ID) Then
                            Continue For
                        End If
                        If TextContainsTitle(P, strScene, Loc.Title) Then
                            Scene.AddLocationByID(Loc.ID)
                        Else
                            For Each AKA As String In Loc.AKAArray
                                If AKA <> "" Then
                                    If TextContainsTitle(P, strScene, AKA) Then
                                        Scene.AddLocationByID(Loc.ID)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub AutoAttachCharacters(ByVal P As clsProject)

        Try
            For Each Ch As clsChapter In P.Chapters
                For iScene As Integer = 1 To Ch.SceneCount
                    Dim Scene As clsScene = P.SceneByID(Ch(iScene))
                    Dim strScene As String = Scene.PlainText
                    For Each Chr As clsCharacter In P.Chars
                        If Scene.ContainsCharID(Chr.ID) Then
                            Continue For
                        End If
                        ' Characters are checked in the order Title, then FullName, then aliases.
                        If TextContainsTitle(P, strScene, Chr.Title) Then
                            Scene.AddCharByID(Chr.ID)
                        ElseIf TextContainsTitle(P, strScene, Chr.FullName) Then
                            Scene.AddCharByID(Chr.ID)
                        Else
                            For Each AKA As String In Chr.AKAArray
                                If AKA <> "" Then
                                    If TextContainsTitle(P, strScene, AKA) Then
                                        Scene.AddCharByID(Chr.ID)
                                    End If
                                End If
                            Next
                        End If
                    Next
                Next
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True if Title occurs anywhere in PlainText, including inside longer words: "Ann"
    ''' matches "Annual". Only multi-word names get a second, non-exact try. "Red Gate" can match
    ''' "the red gate", but "Bob" never matches "bob".
    ''' </summary>
    Private Function TextContainsTitle(ByVal P As clsProject, _
                                 ByVal PlainText As String, _
                                 ByVal Title As String) As Boolean

        If Title.Trim = "" Then Return False
        Try
            ' String.Contains is ordinal and case-sensitive.
            If PlainText.Contains(Title) Then Return True
            If Title.Contains(" ") Then
                ' Instr returns a 1-based position. Zero means not found, so any value above zero
                ' is a hit under the Text compare method.
                If CompatStd.Instr(PlainText, Title, CompatStd.CompareMethod.Text) > 0 Then Return True
            End If
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Module

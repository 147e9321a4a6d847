' Turns selected project records into one text block of XML-style sections, for copying. Copy
' picks the packager for a record type. Chapters pull in their scenes, and scenes pull in the
' locations, items and characters they reference. The output therefore nests: PackageChapters
' returns the scene package, then the CHAPTERS block. The scene package is LOCATIONS, ITEMS,
' CHARACTERS, then SCENES. Every packager rethrows any exception to the caller.
Imports System.Text

Public Module modPackage

    Public Function Copy(P As clsProject, Type As eRecord, colIDs As LibSpacejock.clsCollection(Of Integer)) As String

        Select Case Type
            Case eRecord.eCharacter
                Return PackageChars(P, colIDs)

            Case eRecord.eItem
                Return PackageItems(P, colIDs)

            Case eRecord.eLocation
                Return PackageLocations(P, colIDs)

            Case eRecord.eNote
                Return PackageNotes(P, colIDs)

            Case eRecord.eScene
                Return PackageScenes(P, colIDs)

            Case eRecord.eChapter
                Return PackageChapters(P, colIDs)

        End Select

        ' Any record type not listed above, such as a whole-collection value, produces an empty
        ' string rather than an error.
        Return ""

    End Function
    Public Function PackageChapters(P As clsProject, colChIDs As LibSpacejock.clsCollection(Of Integer)) As String

        Try
            Dim msg As New StringBuilder
            Dim msgChs As New StringBuilder
            Dim colScIDs As New LibSpacejock.clsCollection(Of Integer)
            msgChs.AppendLine("<CHAPTERS>")
            For Each chID As Integer In colChIDs
                Dim Ch As clsChapter = P.ChapterByID(chID)
                Ch.DataAsXML()
                'add the scenes to the collection
                For y As Integer = 1 To Ch.SceneCount
                    ' Scene IDs from every chapter are gathered into one collection, in chapter
                    ' order then in each chapter's scene order. This lets a single PackageScenes
                    ' call emit all of them, with their shared metadata packaged once.
                    colScIDs.Add(Ch.SceneID(y))
                Next
                msgChs.AppendLine(Ch.DataAsXML)
            Next

            msgChs.AppendLine("</CHAPTERS>")
            ' The scene package, with its metadata, is placed ahead of the CHAPTERS block in the
            ' result.
            msg.AppendLine(PackageScenes(P, colScIDs))
            msg.AppendLine(msgChs.ToString)

            Return msg.ToString

        Catch ex As Exception
            Throw ex
        End Try


    End Function

    Public Function PackageScenes(P As clsProject, colScIDs As LibSpacejock.clsCollection(Of Integer)) As String

        Try

            Dim msg As New StringBuilder
            Dim msgMetadata As New StringBuilder
            Dim strXML As String = ""
            Dim s As clsScene
            'Get scenes - we will then need to get the metadata for those scenes and save it.
            Dim colChIDs As New LibSpacejock.clsCollection(Of Integer)
            Dim colItemIDs As New LibSpacejock.clsCollection(Of Integer)
            Dim colLocIDs As New LibSpacejock.clsCollection(Of Integer)
            Dim lngChar As Integer
            Dim lngLoc As Integer
            Dim lngItem As Integer
            msg.AppendLine("<SCENES>")
            For Each scID As Integer In colScIDs
                'do in sort order so scenes are restored in the original order
                s = P.SceneByID(scID)

                ' Each scene's XML is built from the project's loaded version and path, so the
                ' same scene may serialize differently in different projects.
                strXML = s.DataAsXML(P.LoadedProjectVersion, P.ProjectPath)
                'for each scene, get metadata
                For j As Integer = 1 To s.CharCount
                    lngChar = s.CharIDByIndex(j)
                    ' The character collection is keyed by the ID's string form, so each character
                    ' is packaged once. For example, if scenes 3 and 7 both reference character 5,
                    ' the second Contains("5") is True and no second copy is added.
                    If colChIDs.Contains(CStr(lngChar)) = False Then
                        colChIDs.Add(lngChar, lngChar)
                    End If
                Next

                For j As Integer = 1 To s.ItemCount
                    lngItem = s.ItemIDByIndex(j)
                    ' Items are de-duplicated across scenes the same way as characters.
                    If colItemIDs.Contains(CStr(lngItem)) = False Then
                        colItemIDs.Add(lngItem, lngItem)
                    End If
                Next

                For j As Integer = 1 To s.LocationCount
                    lngLoc = s.LocationIDByIndex(j)
                    ' Locations are de-duplicated across scenes the same way as characters.
                    If colLocIDs.Contains(CStr(lngLoc)) = False Then
                        colLocIDs.Add(lngLoc, lngLoc)
                    End If
                Next

                msg.AppendLine(strXML)

            Next

            msg.AppendLine("</SCENES>")
            ' Metadata sections are written in a fixed order (locations, items, characters), and
            ' the SCENES block goes last.
            msgMetadata.AppendLine(PackageLocations(P, colLocIDs))
            msgMetadata.AppendLine(PackageItems(P, colItemIDs))
            msgMetadata.AppendLine(PackageChars(P, colChIDs))
            msgMetadata.Append(msg.ToString)

            Return msgMetadata.ToString

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function PackageLocations(P As clsProject, colLocIDs As LibSpacejock.clsCollection(Of Integer)) As String

        'Get XML definitions for passed location and ID

        Try
            Dim msg As New StringBuilder
            msg.AppendLine("<LOCATIONS>")
            For Each ID As Integer In colLocIDs
                ' Every ID passed in yields one LOCATION entry. No de-duplication happens here, so
                ' callers that need uniqueness must supply it, as PackageScenes does.
                msg.AppendLine(P.LocationByID(ID).DataAsXML)
            Next
            msg.AppendLine("</LOCATIONS>")

            Return msg.ToString

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Public Function PackageItems(P As clsProject, colItemIDs As LibSpacejock.clsCollection(Of Integer)) As String

        'Get XML definitions for passed items and ID

        Try

            Dim msg As New StringBuilder
            msg.AppendLine("<ITEMS>")
            For Each ID As Integer In colItemIDs
                msg.AppendLine(P.ItemByID(ID).DataAsXML)
            Next
            msg.AppendLine("</ITEMS>")

            Return msg.ToString

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Public Function PackageChars(P As clsProject, colCharIDs As LibSpacejock.clsCollection(Of Integer)) As String

        'Get XML definitions for passed characters and ID

        Try

            Dim msg As New StringBuilder
            msg.AppendLine("<CHARACTERS>")

            For Each ID As Integer In colCharIDs
                ' Character IDs of zero or below are skipped and never looked up. This is the only
                ' packager that filters its IDs.
                If ID > 0 Then
                    msg.AppendLine(P.CharByID(ID).DataAsXML)
                End If
            Next
            msg.AppendLine("</CHARACTERS>")

            Return msg.ToString

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    Public Function PackageNotes(P As clsProject, colIDs As LibSpacejock.clsCollection(Of Integer)) As String

        'Get XML definitions for passed notes and ID

        Try

            Dim msg As New StringBuilder
            msg.AppendLine("<PROJECTNOTES>")

            For Each ID As Integer In colIDs
                ' Notes are written in the order of the passed collection, inside a PROJECTNOTES
                ' wrapper.
                msg.AppendLine(P.NoteByID(ID).DataAsXML)
            Next
            msg.AppendLine("</PROJECTNOTES>")

            Return msg.ToString

        Catch ex As Exception
            Throw ex
        End Try

    End Function


End Module

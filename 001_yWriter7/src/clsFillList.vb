' Fills an SJList grid with a project's characters, locations or items, either all of them or only
' those linked to one scene. The public FillAll and FillPresent overloads pass default flags on to
' their fullest form, which picks a private filler by eRecord kind. Each filler clears the list,
' adds one row per record keyed and tagged by its ID, sets the first cell's icon from the image
' names below, may append extra cells (full name, AKA), then draws the grid. Exceptions raised
' inside a filler's Try are logged through cLog rather than passed to the caller.
Imports System.Reflection
Imports LibSpacejock
Imports LibSpacejockControls
Imports LibSpacejockWin.Globals
Imports LibYW7

Public Class clsFillList

    ''' <summary>
    ''' Icon names for the first cell of each row. The VP icon marks major characters in the full
    ''' list, but marks the first character slot in a scene list.
    ''' </summary>
    Private Const ImageIconName As String = "New_Ico_Item_Sml"
    Private Const ImageCharName As String = "New_Ico_Char_Secondary_Sml"
    Private Const ImageLocName As String = "New_Ico_Location_Sml"
    Private Const ImageVPName As String = "New_Ico_Char_VP_Sml"
    Private Initialised As Boolean = False

    Private Sub Init()

        If Initialised Then
            Exit Sub
        End If

        Initialised = True
    End Sub

    Public Sub FillAll(ByVal cProject As clsProject, ByVal FillWhat As eRecord, ByVal List As CustomControls.SJList)
        FillAll(cProject, FillWhat, List, False, False, False)
    End Sub

    Public Sub FillAll(ByVal cProject As clsProject, ByVal FillWhat As eRecord, ByVal List As CustomControls.SJList, MajorOnly As Boolean)
        FillAll(cProject, FillWhat, List, MajorOnly, False, False)
    End Sub

    ''' <summary>
    ''' Location and item lists always get an AKA cell here, because True is passed. MajorOnly,
    ''' WithFullName and WithAKA reach only the character filler. An eRecord value other than these
    ''' three leaves the list untouched.
    ''' </summary>
    Public Sub FillAll(ByVal cProject As clsProject, ByVal FillWhat As eRecord, ByVal List As CustomControls.SJList, MajorOnly As Boolean, WithFullName As Boolean, WithAKA As Boolean)

        Select Case FillWhat
            Case eRecord.Character
                FillAllChars(cProject, List, MajorOnly, WithFullName, WithAKA)

            Case eRecord.Location
                FillAllLocations(cProject, List, True)

            Case eRecord.Item
                FillAllItems(cProject, List, True)
        End Select
    End Sub

    Public Sub FillPresent(ByVal cProject As clsProject, ByVal FillWhat As eRecord, ByVal ScID As Integer, ByVal List As CustomControls.SJList)
        FillPresent(cProject, FillWhat, ScID, List, False, False, False)
    End Sub

    Public Sub FillPresent(ByVal cProject As clsProject, ByVal FillWhat As eRecord, ByVal ScID As Integer, ByVal List As CustomControls.SJList, MajorOnly As Boolean)
        FillPresent(cProject, FillWhat, ScID, List, MajorOnly, False, False)
    End Sub

    ''' <summary>
    ''' Every flag reaches the character filler, while locations and items receive only ShowAKA.
    ''' ScID picks the scene whose linked records are listed.
    ''' </summary>
    Public Sub FillPresent(ByVal cProject As clsProject, ByVal FillWhat As eRecord, ByVal ScID As Integer, ByVal List As CustomControls.SJList, MajorOnly As Boolean, ShowFullName As Boolean, ShowAKA As Boolean)

        Select Case FillWhat
            Case eRecord.Character
                FillCharInScene(cProject, List, ScID, MajorOnly, ShowFullName, ShowAKA)

            Case eRecord.Location
                FillLocInScene(cProject, List, ScID, ShowAKA)

            Case eRecord.Item
                FillItemsInScene(cProject, List, ScID, ShowAKA)
        End Select
    End Sub

    Private Sub FillAllChars(ByVal cProject As clsProject, ByVal List As CustomControls.SJList, MajorOnly As Boolean, WithFullname As Boolean, WithAKA As Boolean)

        ' Rows are cleared before refilling, so repeated calls replace the contents instead of
        ' adding to them.
        List.ClearRows(True)

        Try
            Dim NewRow As CustomControls.clsRow
            For Each ch As clsCharacter In cProject.Chars
                ' This keeps a character unless MajorOnly is set and the character is not major.
                ' For example, MajorOnly=True with Major=False gives (False) Or (False), so the
                ' character is skipped.
                If (ch.Major And MajorOnly) Or Not MajorOnly Then
                    ' The row key and the Tag both hold the character ID, so either one maps the
                    ' row back to its record.
                    NewRow = List.Add(ch.ID, ch.Title)
                    NewRow.Tag = ch.ID
                    If WithFullname Then
                        NewRow.AddCell(ch.FullName)
                    End If
                    If WithAKA Then
                        ' A failure here loses only this AKA cell; the row stays and the loop goes
                        ' on.
                        Try
                            NewRow.AddCell(ch.AKA)
                        Catch ex As Exception
                        End Try
                    End If

                    ' In the full list the icon follows the Major flag, not the character's
                    ' position.
                    If ch.Major Then
                        NewRow.Cells.Item(0).IconName = ImageVPName
                    Else
                        NewRow.Cells.Item(0).IconName = ImageCharName
                    End If
                End If
            Next

            ' The first row is deselected before drawing, and the count check avoids indexing an
            ' empty list.
            If List.Items.Count() > 0 Then List.Items.Item(0).Selected = False

            List.DrawGrid()

        Catch ex As Exception
            ' An exception ends the loop. Rows already added stay in the list, DrawGrid is not
            ' reached, and the error is logged under this method's name.
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub FillCharInScene(ByVal cProject As clsProject, ByVal List As CustomControls.SJList, ScID As Integer, MajorOnly As Boolean, ShowFullName As Boolean, ShowAKA As Boolean)

        Dim ChID As Integer
        Dim Ch As clsCharacter
        Dim NewRow As CustomControls.clsRow

        List.ClearRows(False)
        ' The scene ID is stored on the list as text, so the list records which scene it was
        ' filled from.
        List.Tag = ScID.ToString

        Try
            ' Scene character slots are 1-based, and the upper bound is read once when the loop
            ' starts.
            For i As Integer = 1 To cProject.SceneByID(ScID).CharCount
                ChID = cProject.SceneByID(ScID).CharID(i)

                ' A zero ID marks an empty slot, which is skipped.
                If ChID <> 0 Then
                    Ch = cProject.CharByID(ChID)

                    ' Characters titled "N/A" are left out of the scene list.
                    If Ch.Title <> "N/A" Then
                        If (Not MajorOnly) Or ((MajorOnly) And Ch.Major) Then
                            NewRow = List.Add(ChID, Ch.Title)
                            NewRow.Tag = ChID
                            If ShowFullName Then
                                NewRow.AddCell(Ch.FullName)
                            End If

                            If ShowAKA Then
                                NewRow.AddCell(Ch.AKA)
                            End If

                            ' Here the icon depends on the slot, not on Major. A minor character
                            ' in slot 1 still gets the VP icon, and a major one in slot 2 gets the
                            ' secondary icon.
                            If i = 1 Then
                                NewRow.Cells.Item(0).IconName = ImageVPName
                            Else
                                NewRow.Cells.Item(0).IconName = ImageCharName
                            End If
                        End If
                    End If
                End If
            Next

            If List.Items.Count() > 0 Then List.Items.Item(0).Selected = False

            List.DrawGrid()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub FillLocInScene(ByVal cProject As clsProject, ByVal List As CustomControls.SJList, ScID As Integer, ShowAKA As Boolean)

        Dim LocID As String
        Dim NewRow As CustomControls.clsRow
        Dim sc As clsScene

        List.ClearRows(False)
        List.Tag = ScID.ToString

        ' The scene is fetched before the Try, so an exception from SceneByID reaches the caller
        ' instead of the log.
        sc = cProject.SceneByID(ScID)
        Try
            ' The loop walks the scene's 1-based location slots and resolves each ID through
            ' LocationByID to get the row title.
            For i As Integer = 1 To sc.LocationCount
                LocID = cProject.SceneByID(ScID).LocationID(i)
                Dim Loc As clsLocation = cProject.LocationByID(sc.LocationID(i))
                NewRow = List.Add(LocID, Loc.Title)
                NewRow.Tag = LocID
                NewRow.Cells.Item(0).IconName = ImageLocName
                If ShowAKA Then
                    ' A failure here loses only this AKA cell; the row is kept.
                    Try
                        NewRow.AddCell(Loc.AKA)
                    Catch ex As Exception
                    End Try
                End If

                NewRow.Tag = LocID
            Next

            List.DrawGrid()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub FillItemsInScene(ByVal cProject As clsProject, ByVal List As CustomControls.SJList, ScID As Integer, ShowAKA As Boolean)

        Dim ItID As String
        Dim Item As clsItem
        Dim NewRow As CustomControls.clsRow

        List.ClearRows(False)
        List.Tag = ScID.ToString

        Try
            ' The loop walks the scene's 1-based item slots and resolves each ID through ItemByID
            ' to get the row title.
            For i As Integer = 1 To cProject.SceneByID(ScID).ItemCount
                ItID = cProject.SceneByID(ScID).ItemID(i)
                Item = cProject.ItemByID(cProject.SceneByID(ScID).ItemID(i))
                NewRow = List.Add(ItID, Item.Title)
                NewRow.Cells.Item(0).IconName = ImageIconName
                NewRow.Tag = ItID
                If ShowAKA Then
                    Try
                        NewRow.AddCell(Item.AKA)
                    Catch ex As Exception
                    End Try
                End If
                NewRow.Tag = ItID
            Next
            List.DrawGrid()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

#Region "Fill All"

    Private Sub FillAllLocations(ByVal cProject As clsProject, ByVal List As CustomControls.SJList, WithAKA As Boolean)

        Dim NewRow As CustomControls.clsRow

        List.ClearRows(True)

        Try
            ' Every project location gets a row, in collection order. The AKA cell is added
            ' without an inner Try, so a failure there ends the whole fill through the outer
            ' catch.
            For Each Loc As clsLocation In cProject.Locations
                NewRow = List.Add(Loc.ID, Loc.Title)
                NewRow.Cells.Item(0).IconName = ImageLocName

                If WithAKA Then
                    NewRow.AddCell(Loc.AKA)
                End If

                NewRow.Tag = Loc.ID
            Next

            If List.Items.Count() > 0 Then List.Items.Item(0).Selected = False

            List.DrawGrid()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub FillAllItems(ByVal cProject As clsProject, ByVal List As CustomControls.SJList, WithAKA As Boolean)

        Dim NewRow As CustomControls.clsRow

        List.ClearRows(False)

        Try
            ' One row per project item, keyed and tagged by the item ID. An AKA failure is
            ' swallowed for that row alone.
            For Each it As clsItem In cProject.Items
                NewRow = List.Add(it.ID, it.Title)
                NewRow.Cells.Item(0).IconName = ImageIconName
                If WithAKA Then
                    Try
                        NewRow.AddCell(it.AKA)
                    Catch ex As Exception
                    End Try
                End If
                NewRow.Tag = it.ID
            Next

            If List.Items.Count() > 0 Then List.Items.Item(0).Selected = False

            List.DrawGrid()

        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

#End Region

End Class

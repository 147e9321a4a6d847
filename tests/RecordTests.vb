Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports LibSpacejockControls.CustomControls

''' <summary>
''' [records]: characters, locations and items added, listed and edited, attached to scenes, attached automatically
''' and copied between projects, each through the main window's menus, lists and dialogs (and the editor's lists).
''' Sample: scenes 1 "Arrival" (viewpoint Anna, Harbour, Lantern), 2 "Storm", 3 "Departure"; character Anna is ID 1.
''' </summary>
Public Class RecordTests

    ''' <summary>A small picture file Name in a new folder.</summary>
    Private Shared Function NewImage(ByVal Name As String) As String
        Dim FileName As String = Path.Combine(NewFolder(), Name)
        Using B As New Bitmap(6, 4)
            B.Save(FileName, Imaging.ImageFormat.Png)
        End Using
        Return FileName
    End Function

    ''' <summary>The text of a message box, which is then closed with the button named Answer.</summary>
    Private Shared Function Answer(ByVal Box As Form, Optional ByVal Button As String = "OK") As String
        Dim Text As String = MessageText(Box)
        ' Captions may carry an ampersand mnemonic, so "&Yes" is matched as "Yes". First throws if
        ' no button has that caption. The text is read before the click because the click closes
        ' the box.
        Box.Controls.OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = Button).PerformClick()
        Return Text
    End Function

    ''' <summary>Sends the window messages of a mouse press and release (left, or right for the context menu) on Row.</summary>
    Private Shared Sub Click(ByVal List As SJList, ByVal Row As clsRow, Optional ByVal Right As Boolean = False)
        Dim B As Rectangle = Row.Bounds
        ' The mouse position is packed with y in the high 16 bits and x in the low 16 bits, x
        ' being 20 pixels in from the row's left edge. For example, bounds Top 40, Height 20 and
        ' Left 0 give y = 50 and x = 20, so the value is (50 << 16) Or 20 = 3276820.
        Dim Where As New IntPtr(((B.Top + B.Height \ 2) << 16) Or (B.Left + 20))
        ' &H201/&H204 are the standard left and right button-down messages, with wParam 1 or 2
        ' marking which button is held. The matching button-up messages (&H202/&H205) follow with
        ' no buttons held, so the list sees a complete click.
        Send(List, If(Right, &H204, &H201), If(Right, 2, 1), Where)
        Send(List, If(Right, &H205, &H202), 0, Where)
    End Sub

    ''' <summary>Sends one window message to the control, as the display does.</summary>
    Private Shared Sub Send(ByVal C As Control, ByVal Msg As Integer, ByVal WParam As Integer, ByVal LParam As IntPtr)
        ' WndProc is protected, so it is called through reflection and the message goes straight
        ' to the control's handler without passing through the message queue. C.Handle makes sure
        ' the control has a window handle before the message is built.
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {Message.Create(C.Handle, Msg, New IntPtr(WParam), LParam)})
        Pump(100)
    End Sub

    <Fact>
    Public Sub NewCharacterWithPictureIsListedEditedSavedAndCounted()
        Dim Folder As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            Dim Picture As String = NewImage("face.png")
            WithDialog(Of yWriter7.frmEditCharacter)(Sub() F.AddNewCharToolStripMenuItem.PerformClick(),
                                                    Sub(E)
                                                        E.txtShortName.Text = "Bob"
                                                        E.TabControl1.SelectedTab = E.TabImage
                                                        ' The file chooser opened by the image button is
                                                        ' answered with the new picture while the click is
                                                        ' still running.
                                                        Answering(Sub() E.cmdSelectImage.PerformClick(), PickFile(Picture))
                                                        E.cmdSave.PerformClick()
                                                    End Sub)
            ' Choosing the picture copies it into the project's Images folder under its own name.
            Assert.True(File.Exists(Path.Combine(Folder, "Images", "face.png")))

            ' The list window (View/Edit) shows both; Edit opens the focused one.
            Dim Listed As String() = Nothing
            WithDialog(Of yWriter7.frmListRecords)(Sub() F.mnuEditChar.PerformClick(),
                                                  Sub(L)
                                                      Listed = L.SJL.Items.Select(Function(R) R.Text).ToArray
                                                      ' Row 1 is Bob, second after the sample's Anna, so
                                                      ' Edit opens Bob rather than Anna.
                                                      L.SJL.FocusedItem = L.SJL.Items(1)
                                                      WithDialog(Of yWriter7.frmEditCharacter)(Sub() L.cmdEdit.PerformClick(),
                                                                                              Sub(E)
                                                                                                  E.txtFullname.Text = "Robert Stone"
                                                                                                  E.cmdSave.PerformClick()
                                                                                              End Sub)
                                                      L.cmdOK.PerformClick()
                                                  End Sub)
            Assert.Equal({"Anna", "Bob"}, Listed)
            F.mnuSaveProj.PerformClick()
            ' Reading the saved project file checks that the values were written to disk, not only
            ' held in memory.
            Dim Saved As String = File.ReadAllText(F.cProject.FileWithPath)
            Assert.Contains("<Title><![CDATA[Bob]]></Title>", Saved)
            Assert.Contains("<FullName><![CDATA[Robert Stone]]></FullName>", Saved)
            Assert.Contains("<ImageFile><![CDATA[face.png]]></ImageFile>", Saved)

            ' Scenes and words per viewpoint character (Anna: 1 of 3 scenes, 8 of 17 words).
            Dim Text As String = Nothing
            WithDialog(Of Form)(Sub() F.mnuScenesPerCharacter.PerformClick(), Sub(B) Text = Answer(B))
            ' The counts are per viewpoint: 1 of 3 scenes gives 33.33%. Bob is listed at zero
            ' rather than left out.
            Assert.StartsWith("Anna: 1 (33.33%)" & vbCrLf & "Bob: 0 (0.00%)", Text)
            WithDialog(Of Form)(Sub() F.mnuWordsPerCharacter.PerformClick(), Sub(B) Text = Answer(B))
            ' 8 of 17 words is 0.47058..., which is shown rounded to two decimals as 47.06%.
            Assert.StartsWith("Anna: 8 (47.06%)" & vbCrLf & "Bob: 0 (0.00%)", Text)
        Finally
            ' Disposing in Finally closes the window even when an assertion above fails, so later
            ' tests do not inherit it.
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub LocationAddedInTheListWindowWithPicture_CancelledAddLeavesNone()
        Dim Folder As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            Dim Picture As String = NewImage("castle.png")
            Dim Listed As String() = Nothing
            WithDialog(Of yWriter7.frmListRecords)(Sub() F.mnuAddLocation.PerformClick(),
                                                  Sub(L)
                                                      ' Adding through the list window's Add button should
                                                      ' put the new record straight into the list that is
                                                      ' still open.
                                                      WithDialog(Of yWriter7.frmEditLocation)(Sub() L.cmdAdd.PerformClick(),
                                                                                             Sub(E)
                                                                                                 E.txtTitle.Text = "Castle"
                                                                                                 E.TabControl1.SelectedTab = E.TabImage
                                                                                                 Answering(Sub() E.cmdSelectImage.PerformClick(), PickFile(Picture))
                                                                                                 E.cmdOK.PerformClick()
                                                                                             End Sub)
                                                      ' The second add is cancelled; the list still shows
                                                      ' two names afterwards, so a cancelled add must not
                                                      ' leave an empty record behind.
                                                      WithDialog(Of yWriter7.frmEditLocation)(Sub() L.cmdAdd.PerformClick(), Sub(E) E.cmdCancel.PerformClick())
                                                      Listed = L.SJL.Items.Select(Function(R) R.Text).ToArray
                                                      L.cmdOK.PerformClick()
                                                  End Sub)
            ' New records are appended after the sample's location, not sorted in among it.
            Assert.Equal({"Harbour", "Castle"}, Listed)
            Assert.Equal(2, F.cProject.LocationCount)
            Dim Castle As LibYW7.clsLocation = F.cProject.Locations.First(Function(L) L.Title = "Castle")
            Assert.Equal("castle.png", Castle.ImageFile)
            Assert.True(File.Exists(Path.Combine(Folder, "Images", "castle.png")))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ItemAddedFromTheMenuAndEditedFromTheItemsTab()
        Dim Folder As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            Dim Picture As String = NewImage("sword.png")
            WithDialog(Of yWriter7.frmEditItem)(Sub() F.AddNewItemToolStripMenuItem.PerformClick(),
                                               Sub(E)
                                                   E.txtTitle.Text = "Sword"
                                                   E.TabControl1.SelectedTab = E.TabImage
                                                   Answering(Sub() E.cmdSelectImage.PerformClick(), PickFile(Picture))
                                                   E.cmdOK.PerformClick()
                                               End Sub)
            ' Selecting the Items tab and pumping lets the tab's list be shown and laid out, so
            ' its row bounds are real before it is clicked.
            F.TabControlMain.SelectedTab = F.TabProjectItem
            Pump()
            ' Enter on the item's row opens it again.
            Click(F.SJLProjectItems, F.SJLProjectItems.Items(1))
            Dim Shown As String = Nothing
            ' &H102 is the character message and 13 is the Enter character code.
            WithDialog(Of yWriter7.frmEditItem)(Sub() Send(F.SJLProjectItems, &H102, 13, IntPtr.Zero),
                                               Sub(E)
                                                   Shown = E.txtTitle.Text
                                                   E.txtAKA.Text = "Blade"
                                                   E.cmdOK.PerformClick()
                                               End Sub)
            Assert.Equal("Sword", Shown)
            Dim Sword As LibYW7.clsItem = F.cProject.Items.First(Function(I) I.Title = "Sword")
            ' Editing only the alternate name leaves the image file chosen when the item was
            ' added.
            Assert.Equal({"Blade", "sword.png"}, {Sword.AKA, Sword.ImageFile})
            Assert.True(File.Exists(Path.Combine(Folder, "Images", "sword.png")))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CharactersAttachedThroughTheChooserTheContextMenuAndTheDeleteKey()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' AddNewChar returns the new character's ID, 2 here after Anna's 1, which is then used
            ' to name it.
            F.cProject.CharByID(F.cProject.AddNewChar()).Title = "Bob"
            Dim Storm As LibYW7.clsScene = F.cProject.SceneByID(2)
            ' Rows are looked up by a string key holding the scene ID, so "2" is Storm, the scene
            ' without a viewpoint.
            Click(F.SJLScenes, F.SJLScenes.Items("2"))

            ' Both chosen for the scene without a viewpoint: the first becomes the viewpoint.
            WithDialog(Of yWriter7.frmListRecords)(Sub() F.mnuAddCharToScene.PerformClick(),
                                                  Sub(L)
                                                      For Each R As clsRow In L.SJL.Items
                                                          R.Selected = True
                                                      Next
                                                      L.cmdOK.PerformClick()
                                                  End Sub)
            ' CharID(1) is the first slot, which holds the viewpoint character.
            Assert.Equal({1, 2}, {Storm.CharID(1), Storm.CharID(2)})

            ' In the scene's Characters tab: the context menu makes Bob the viewpoint, Delete takes Anna out, and
            ' the menu removes Bob. (The scene list is refilled after each change, so Storm is picked again.)
            F.TabControlScene.SelectedTab = F.tabSceneCharacters
            Pump()
            ' A right click on Bob's row opens the context menu. The Enabled check below shows the
            ' menu was prepared for a selected row.
            Click(F.SJLCharUsed, F.SJLCharUsed.Items("2"), True)
            Assert.True(F.ctxAddNewSJ.Enabled)
            F.ctxSetVPSJ.PerformClick()
            Assert.Equal({2, 1}, {Storm.CharID(1), Storm.CharID(2)})
            ' The wait lets the scene list finish refilling before Storm is clicked again.
            Pump(600)
            Click(F.SJLScenes, F.SJLScenes.Items("2"))
            Click(F.SJLCharUsed, F.SJLCharUsed.Items("1"))
            ' &H101 is the key-up message, carrying the Delete key code.
            Send(F.SJLCharUsed, &H101, Keys.Delete, IntPtr.Zero)
            ' Taking Anna out leaves one character, Bob, who stays the viewpoint.
            Assert.Equal({1, 2}, {Storm.CharCount, Storm.ViewPointID})
            Pump(600)
            Click(F.SJLScenes, F.SJLScenes.Items("2"))
            Click(F.SJLCharUsed, F.SJLCharUsed.Items("2"), True)
            F.ctxRemoveSJ.PerformClick()
            Assert.Equal(0, Storm.CharCount)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CharactersAreAttachedWhereTheirNameOrAlternateNameIsUsed()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            F.cProject.CharByID(1).AKA = "She"
            ' The menu asks for confirmation first, and Yes lets the scan go ahead.
            WithDialog(Of Form)(Sub() F.AutomaticallyAddCharactersToScenesToolStripMenuItem.PerformClick(), Sub(B) Answer(B, "Yes"))
            ' Expected counts for scenes 1 to 3 are 1, 0 and 1. Scene 3 gains Anna, and Storm
            ' stays empty.
            Assert.Equal({1, 0, 1}, {1, 2, 3}.Select(Function(ScID) F.cProject.SceneByID(ScID).CharCount))
            Assert.True(F.cProject.SceneByID(3).ContainsCharID(1))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub CharacterCopiedFromOneProjectIsPastedIntoAnother()
        ' Clearing the clipboard first keeps data from an earlier test from being pasted.
        Clipboard.Clear()
        Dim A As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            A.TabControlMain.SelectedTab = A.TabProjectChar
            Pump()
            Click(A.SJLProjectChars, A.SJLProjectChars.Items(0), True)
            A.ctxCopyProjectChar.PerformClick()
        Finally
            ' The first window is disposed before the second opens. The copied character must
            ' therefore survive on the clipboard, not in the window.
            A.Dispose()
        End Try

        Dim B As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' Renaming the second project's Anna to Zoe makes the pasted Anna distinguishable from
            ' the existing one.
            B.cProject.CharByID(1).Title = "Zoe"
            B.TabControlMain.SelectedTab = B.TabProjectChar
            Pump()
            Click(B.SJLProjectChars, B.SJLProjectChars.Items(0), True)
            Dim Text As String = Nothing
            WithDialog(Of Form)(Sub() B.ctxPasteProjectChar.PerformClick(), Sub(Box) Text = Answer(Box))
            Assert.Equal("Character(s) from the clipboard have been pasted into your project", Text)
            ' The pasted character is appended after the existing ones.
            Assert.Equal({"Zoe", "Anna"}, B.cProject.Chars.Select(Function(C) C.Title))

            ' In the editor, characters pasted into the locations list are refused with the program's message.
            Assert.True(B.EditScene(1))
            Pump()
            Dim E As yWriter7.frmEditor = B.colEditors.Item("1")
            E.TabControlMain.SelectedTab = E.tabLocations
            Pump()
            Click(E.ListLocAll, E.ListLocAll.Items(0), True)
            ' The clipboard still holds character data, so pasting into the locations list must be
            ' refused.
            WithDialog(Of Form)(Sub() E.ctxPasteObjects.PerformClick(), Sub(Box) Text = Answer(Box))
            Assert.StartsWith("Unable to paste 'character' data here.", Text)
            ' The refused paste leaves the project's single location unchanged.
            Assert.Equal(1, B.cProject.LocationCount)
        Finally
            B.Dispose()
        End Try
    End Sub

End Class

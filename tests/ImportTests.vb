Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms
Imports LibSpacejock.DocX

''' <summary>
''' [import]: the imports of the Project menu (a work in progress, an outline, older project formats, scene files,
''' characters/locations/items, another project, an outline inside the project, proofed chapters), each run from the
''' main window as the user runs it, on files made here.
''' </summary>
Public Class ImportTests

#Region "Helpers"

    ''' <summary>
    ''' Single throws when no chapter, or more than one, carries the title, so a missing or doubled
    ''' chapter fails the test instead of one of them being picked.
    ''' </summary>
    Private Shared Function Chapter(ByVal P As clsProject, ByVal Title As String) As clsChapter
        Return P.ChaptersAsList.Single(Function(C) C.Title = Title)
    End Function

    ''' <summary>
    ''' Scene IDs are read with SceneID(i) for i from 1 to SceneCount, so the list keeps the
    ''' chapter's own order, first scene first. A chapter with SceneCount 0 gives an empty list,
    ''' because Range(1, 0) is empty.
    ''' </summary>
    Private Shared Function ScenesOf(ByVal P As clsProject, ByVal Ch As clsChapter) As List(Of clsScene)
        Return Enumerable.Range(1, Ch.SceneCount).Select(Function(i) P.SceneByID(Ch.SceneID(i))).ToList()
    End Function

    ''' <summary>
    ''' Searches every scene of the project, whatever its chapter. Single requires exactly one scene
    ''' with that title.
    ''' </summary>
    Private Shared Function SceneTitled(ByVal P As clsProject, ByVal Title As String) As clsScene
        Return P.Scenes.Cast(Of clsScene).Single(Function(S) S.Title = Title)
    End Function

    ''' <summary>Writes Lines joined by CRLF (the older formats read CRLF only).</summary>
    Private Shared Sub WriteLines(ByVal FileName As String, ParamArray Lines As String())
        ' The folder is created first so files such as Characters\BOB.txt or Data\Ch1.ini can be
        ' written into folders that do not exist yet. A folder that already exists is left as it
        ' is.
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        ' The trailing CRLF ends the last line too, so every line, the final one included, is
        ' terminated the same way.
        File.WriteAllText(FileName, String.Join(vbCrLf, Lines) & vbCrLf)
    End Sub

#End Region

    <Fact>
    Public Sub WorkInProgressIsSplitIntoChaptersAndScenes()
        Dim Folder As String = NewFolder()
        Dim Wip As String = Path.Combine(Folder, "Novel.docx")
        ' The markup has a title line, a "Chapter 1" heading, two passages split by "* * *", and a
        ' "Chapter 2" heading. The assertions below expect the first chapter to become two scenes
        ' at the "* * *" and the [b] tags to come back as markup.
        Assert.True(New clsWriteDocX().WriteMarkup(String.Join(vbCrLf, "My Novel", "Chapter 1", "Anna came [b]home[/b].",
                                                               "* * *", "The storm broke.", "Chapter 2", "She left."), Wip))
        ' The new project goes in a folder of its own, apart from the sample project that is open
        ' in the window.
        Dim NewFile As String = Path.Combine(NewFolder(), "Novel.yw7")
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            Dim Page1 As yWriter7.frmImportWIP = Nothing
            Dim Preview As String = ""
            ' The handlers after the click are listed in the order the import shows its windows: a
            ' reply of OK, the three wizard pages, then the name of the project to create.
            Answering(Sub() F.mnuImportProject.PerformClick(),
                      Reply(DialogResult.OK),
                      Sub(D)
                          ' Page1 is kept outside the lambda so the next handler can read its
                          ' preview after the wizard has moved on to the second page.
                          Page1 = CType(D, yWriter7.frmImportWIP)
                          Page1.txtWipFile.Text = Wip
                          Page1.cmdNext.PerformClick()
                      End Sub,
                      Sub(D)
                          ' This is the text the first page showed for the chosen file, read once
                          ' cmdNext has been clicked on it.
                          Preview = Page1.RichTextBox1.Text
                          CType(D, yWriter7.frmImportWIP2).cmdNext.PerformClick()
                      End Sub,
                      Sub(D) CType(D, yWriter7.frmImportWIP3).cmdImport.PerformClick(),
                      PickFile(NewFile))

            Assert.StartsWith("My Novel", Preview)
            ' The import opens a new project under the chosen name instead of adding to the sample
            ' project.
            Assert.Equal(NewFile, F.cProject.FileWithPath)
            Assert.True(File.Exists(NewFile))
            Dim One As List(Of clsScene) = ScenesOf(F.cProject, Chapter(F.cProject, "Chapter 1"))
            Assert.Equal(2, One.Count)
            ' Contains, not Equal, so whatever the import writes around the passage does not
            ' matter; the bold tags must survive the round trip through the docx.
            Assert.Contains("Anna came [b]home[/b].", One(0).Markup)
            Assert.Contains("The storm broke.", One(1).Markup)
            ' Chapter 2 holds only the one passage; Trim drops the surrounding white space, so
            ' only the words are compared.
            Assert.Equal("She left.", ScenesOf(F.cProject, Chapter(F.cProject, "Chapter 2")).Single().PlainText.Trim())
        Finally
            ' Dispose sits in Finally so the window is closed even when an assertion fails.
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OutlineFileBecomesANewProjectOfThreeScenesAChapter()
        Dim Folder As String = NewFolder()
        Dim Outline As String = Path.Combine(Folder, "Outline.txt")
        ' The outline gives four text lines around one blank line. Worked through the expected
        ' titles: "Anna arrives. She looks around." is titled "Anna arrives." (first sentence up
        ' to the dot); "The storm breaks! Boats sink." is titled "The storm breaks!" (up to the
        ' !); "Anna finds the lantern" has no sentence end, so it is titled "No short description"
        ' and keeps the line as its description.
        WriteLines(Outline, "Anna arrives. She looks around.", "", "The storm breaks! Boats sink.", "Anna finds the lantern", "She meets the keeper.")
        Dim NewFile As String = Path.Combine(NewFolder(), "Outlined.yw7")
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            ' After the click come a reply of OK, the outline to read, and the new project to
            ' create.
            Answering(Sub() F.mnuImportSceneFile.PerformClick(), Reply(DialogResult.OK), PickFile(Outline), PickFile(NewFile))

            Assert.True(File.Exists(NewFile))
            Assert.Equal("Imported Project", F.cProject.Title)
            Dim One As List(Of clsScene) = ScenesOf(F.cProject, Chapter(F.cProject, "Chapter 1"))
            Assert.Equal({"Anna arrives.", "The storm breaks!", "No short description"}, One.Select(Function(S) S.Title))
            Assert.Equal("Anna finds the lantern", One(2).DescText)
            ' The blank line does not start a chapter here. The fourth text line goes to Chapter 2
            ' only because Chapter 1 already holds three scenes.
            Assert.Equal("She meets the keeper.", ScenesOf(F.cProject, Chapter(F.cProject, "Chapter 2")).Single().Title)
        Finally
            F.Dispose()
        End Try
        ' A first sentence ending in ! gives the title also when the line has no . at all.
        Dim P As New clsProject
        ' The project is used without a window, so its autosave timer is stopped before anything
        ' is added.
        P.StopAutoSaveTimer()
        ' The line has a ! but no dot, which is the case the comment above covers.
        Assert.True(ImportOutlineToScenes(P, "Waves rise! Boats sink", True))
        Assert.Equal("Waves rise!", P.Scenes.Cast(Of clsScene).Single().Title)
    End Sub

    ''' <summary>Two scenes by one actor, and the Charlist naming him again: each actor becomes one character.</summary>
    <Fact>
    Public Sub OpenProjectConvertsAYWriter2Project()
        Dim Old As String = NewFolder()
        Dim Yw2 As String = Path.Combine(Old, "Old2.yw2")
        ' The project file lists the title, then "AUTHOR" and the author's name, then pairs of a
        ' quoted chapter title and its chapter file.
        WriteLines(Yw2, "Old Two", "AUTHOR", "Two Author", """Chapter One""", "ch1.txt", """Chapter Two""", "ch2.txt")
        ' In a chapter file, the text before <@@@> is the chapter summary. Each [SCENE] line
        ' carries its tags, and the scene text follows the last tag.
        WriteLines(Path.Combine(Old, "ch1.txt"), "Summary of one<@@@>[SCENE][ACTOR:Bob][DESC:Arrival][LONGDESC:Bob arrives]Bob came home.",
                   "[SCENE][ACTOR:Mary][DESC:Storm]Rain fell.")
        WriteLines(Path.Combine(Old, "ch2.txt"), "<@@@>[SCENE][ACTOR:Bob][DESC:Departure]He left.",
                   "[SCENE][ACTOR:Bob][DESC:Return][F1:3][STATUS:1][DAY:4]He came back.")
        WriteLines(Path.Combine(Old, "Characters", "BOB.txt"), "FULLNAME:Robert Brown")
        ' Bob is named in three scenes and again here, and Mary in one scene and here. Zed appears
        ' only in this list.
        WriteLines(Path.Combine(Old, "Characters", "Charlist.dat"), "Bob", "Mary", "Zed")
        Dim NewFile As String = Path.Combine(NewFolder(), "FromTwo.yw7")
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' Opening a .yw2 asks whether to convert it (answered Yes), then for the file of the
            ' converted project.
            Answering(Sub() F.mnuLoadProj.PerformClick(), PickFile(Yw2), Reply(DialogResult.Yes), PickFile(NewFile))

            Dim P As clsProject = F.cProject
            Assert.Equal(NewFile, P.FileWithPath)
            Assert.Equal("Old Two", P.Title)
            ' Worked through: the actors met in the scenes come first, in capitals ("BOB", then
            ' "MARY"). Zed, known only from Charlist.dat, follows as written. That gives three
            ' characters, not five.
            Assert.Equal({"BOB", "MARY", "Zed"}, P.CharsAsList.Select(Function(C) C.Title))
            Dim Bob As clsCharacter = P.CharsAsList(0)
            ' FULLNAME is read from Characters\BOB.txt, which matches the capitalised title.
            Assert.Equal("Robert Brown", Bob.FullName)
            Assert.Equal("Summary of one", Chapter(P, "Chapter One").DescText)
            ' The scene's ACTOR tag makes Bob the viewpoint of the scene.
            Assert.Equal(Bob.ID, SceneTitled(P, "Departure").ViewPointID)
            ' Only the text after the tags becomes the scene's markup.
            Assert.Equal("He left.", SceneTitled(P, "Departure").Markup)
            ' Each scene keeps its own tags, a field tag before the status tag included.
            Assert.Equal(0, SceneTitled(P, "Departure").Day)
            Assert.Equal(4, SceneTitled(P, "Return").Day)
            ' The tag F1:3 comes out as Field(1) = 3.
            Assert.Equal(3, SceneTitled(P, "Return").Field(1))
            Assert.Equal("He came back.", SceneTitled(P, "Return").Markup)
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>yWriter3 (settings files under Data, RTF under RTF) and yWriter4 (one XML file): scenes keep their links.</summary>
    <Fact>
    Public Sub YWriter3And4ProjectsKeepTheirLinks()
        Dim Three As String = NewFolder()
        ' The settings file names the list files, which are read from the Data folder. Its &amp;
        ' is expected back as a plain & in the description.
        WriteLines(Path.Combine(Three, "Old3.yw3"), "Title=Old Three", "Desc=An old &amp; dusty book", "ChapterFile=Chapters.ini",
                   "SceneFile=Scenes.ini", "CharacterFile=Characters.ini", "LocationFile=Locations.ini", "ItemFile=Items.ini")
        Dim Data As String = Path.Combine(Three, "Data")
        WriteLines(Path.Combine(Data, "Chapters.ini"), "Chapters_1=Ch1.ini")
        ' A chapter file lists its scenes by ID (Scenes_1=7), not by file name.
        WriteLines(Path.Combine(Data, "Ch1.ini"), "ID=4", "Title=First Chapter", "Scenes_1=7")
        WriteLines(Path.Combine(Data, "Scenes.ini"), "Scenes_1=Sc7.ini")
        ' Scene 7 names its RTF file, which is looked up under the RTF folder, and links to
        ' records by ID: viewpoint 2, character 3, location 5, item 6.
        WriteLines(Path.Combine(Data, "Sc7.ini"), "ID=7", "Title=Arrival", "RTFFile=Sc7.rtf", "ViewpointID=2", "Characters_1=3", "Locations_1=5", "Items_1=6")
        WriteLines(Path.Combine(Three, "RTF", "Sc7.rtf"), "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Bob came to the {\b old} house.\par}")
        WriteLines(Path.Combine(Data, "Characters.ini"), "Characters_1=Char2.ini", "Characters_2=Char3.ini")
        WriteLines(Path.Combine(Data, "Char2.ini"), "ID=2", "Title=Bob")
        WriteLines(Path.Combine(Data, "Char3.ini"), "ID=3", "Title=Mary")
        WriteLines(Path.Combine(Data, "Locations.ini"), "Locations_1=Loc5.ini")
        WriteLines(Path.Combine(Data, "Loc5.ini"), "ID=5", "Title=Old House")
        WriteLines(Path.Combine(Data, "Items.ini"), "Items_1=Item6.ini")
        WriteLines(Path.Combine(Data, "Item6.ini"), "ID=6", "Title=Key")

        Dim P As New clsProject
        P.StopAutoSaveTimer()
        ' The converter's result is passed to LoadProjectFromXML together with the old project's
        ' folder, and the load must succeed.
        Assert.True(P.LoadProjectFromXML(Three, New clsImportYW3().YW3ToCurrent(Path.Combine(Three, "Old3.yw3"))))
        Assert.Equal("An old & dusty book", P.DescText)
        Dim Arrival As clsScene = ScenesOf(P, Chapter(P, "First Chapter")).Single()
        ' The RTF group {\b old} becomes [b]old[/b]. Trim drops the paragraph end that comes from
        ' \par.
        Assert.Equal("Bob came to the [b]old[/b] house.", Arrival.Markup.Trim())
        ' Worked through: the scene lists only Characters_1=3 (Mary), yet index 1 is Bob. The
        ' viewpoint, ID 2, comes first in the scene's characters, and the listed character follows
        ' it.
        Assert.Equal({"Bob", "Mary"}, {Arrival.CharIDByIndex(1), Arrival.CharIDByIndex(2)}.Select(Function(ID) P.CharByID(ID).Title))
        Assert.Equal("Old House", P.LocationByID(Arrival.LocationIDByIndex(1)).Title)
        Assert.Equal("Key", P.ItemByID(Arrival.ItemIDByIndex(1)).Title)

        Dim Four As String = NewFolder()
        ' In yWriter4 everything is one XML file. Records carry IDs, the scene links to them with
        ' CHARID, LocID and ITEMID, and the chapter links to the scene with SCID.
        WriteLines(Path.Combine(Four, "Old4.yw4"), "<YWRITER4><PROJECT><Title>Old Four</Title></PROJECT>",
                   "<LOCATIONS><LOCATION><ID>2</ID><Title>Dock</Title></LOCATION></LOCATIONS>",
                   "<ITEMS><ITEM><ID>3</ID><Title>Rope</Title></ITEM></ITEMS>",
                   "<CHARACTERS><CHARACTER><ID>4</ID><Title>Sam</Title></CHARACTER></CHARACTERS>",
                   "<PROJECTNOTES><PROJECTNOTE><ID>1</ID><Title>Idea</Title></PROJECTNOTE></PROJECTNOTES>",
                   "<SCENES><SCENE><ID>5</ID><Title>Quay</Title><RTFFile>RTF_00005.rtf</RTFFile>",
                   "<CHARACTERS><CHARID>4</CHARID></CHARACTERS><LOCATIONS><LocID>2</LocID></LOCATIONS><ITEMS><ITEMID>3</ITEMID></ITEMS></SCENE></SCENES>",
                   "<CHAPTERS><CHAPTER><ID>6</ID><Title>Part One</Title><SCENES><SCID>5</SCID></SCENES></CHAPTER></CHAPTERS></YWRITER4>")
        ' The scene's RTFFile name is found under the RTF folder of the project.
        WriteLines(Path.Combine(Four, "RTF", "RTF_00005.rtf"), "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Sam tied the {\i rope}.\par}")

        P = New clsProject
        P.StopAutoSaveTimer()
        Assert.True(P.LoadProjectFromXML(Four, New clsImportYW4().YW4toCurrent(Path.Combine(Four, "Old4.yw4"))))
        Dim Quay As clsScene = ScenesOf(P, Chapter(P, "Part One")).Single()
        Assert.Equal("Sam tied the [i]rope[/i].", Quay.Markup.Trim())
        ' The file gives the scene no viewpoint element, yet the test expects Sam, its only linked
        ' character, as viewpoint.
        Assert.Equal("Sam", P.CharByID(Quay.ViewPointID).Title)
        Assert.Equal("Dock", P.LocationByID(Quay.LocationIDByIndex(1)).Title)
        Assert.Equal("Rope", P.ItemByID(Quay.ItemIDByIndex(1)).Title)
        ' PROJECTNOTES entries become the project's notes.
        Assert.Equal("Idea", P.NotesAsList.Single().Title)

        ' A .ywc4 file holds each scene's RTF in the scene: it is read from SCENERTF, not from the notes' CDATA before it.
        Dim FourC As String = NewFolder()
        ' The scene holds two CDATA sections, and the notes come first. Only the one inside
        ' SCENERTF is to be taken as the scene's RTF.
        WriteLines(Path.Combine(FourC, "Old4.ywc4"), "<YWRITER4><PROJECT><Title>Old Four</Title></PROJECT>",
                   "<SCENES><SCENE><ID>7</ID><Title>Knots</Title><Notes><![CDATA[Check the knots]]></Notes>",
                   "<SCENERTF><![CDATA[e1xydGYxXGFuc2l7XGZvbnR0Ymx7XGYwIEFyaWFsO319XGYwIEtub3RzIGhlbGQuXHBhcn0=]]></SCENERTF></SCENE></SCENES>",
                   "<CHAPTERS><CHAPTER><ID>8</ID><Title>Part Two</Title><SCENES><SCID>7</SCID></SCENES></CHAPTER></CHAPTERS></YWRITER4>")
        P = New clsProject
        P.StopAutoSaveTimer()
        Assert.True(P.LoadProjectFromXML(FourC, New clsImportYW4().YW4toCurrent(Path.Combine(FourC, "Old4.ywc4"))))
        ' The asserted text comes from SCENERTF alone; the notes' "Check the knots" must not
        ' appear.
        Assert.Equal("Knots held.", ScenesOf(P, Chapter(P, "Part Two")).Single().Markup.Trim())
    End Sub

    <Fact>
    Public Sub TextAndRtfFilesBecomeScenesOfTheFocusedChapter()
        Dim Folder As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            ' The text file has a CRLF inside it, and the RTF file has an upper-case extension, so
            ' both the file type and its case are exercised.
            File.WriteAllText(Path.Combine(Folder, "Letter.txt"), "Dear Anna," & vbCrLf & "Come home.")
            File.WriteAllText(Path.Combine(Folder, "Diary.RTF"), "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 A {\b dark} night.\par}")
            Dim One As clsChapter = Chapter(F.cProject, "Chapter One")

            ' Two names, each quoted, in one string select both files in one pick.
            Answering(Sub() F.ScenesToolStripMenuItem.PerformClick(), Reply(DialogResult.OK), PickFile("""Letter.txt"" ""Diary.RTF"""))

            ' Skip(2) passes over the two scenes that the sample's Chapter One holds already,
            ' leaving only the added ones, in the order picked.
            Dim Added As List(Of clsScene) = ScenesOf(F.cProject, One).Skip(2).ToList()
            ' Each new scene is titled with its file name, without the extension.
            Assert.Equal({"Letter", "Diary"}, Added.Select(Function(S) S.Title))
            ' Plain text is kept exactly, line break included; the RTF is turned into markup.
            Assert.Equal("Dear Anna," & vbCrLf & "Come home.", Added(0).Markup)
            Assert.Equal("A [b]dark[/b] night.", Added(1).Markup.Trim())
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>A file dropped low on the scene list, where no chapter row lies level with it, still becomes a scene.</summary>
    <Fact>
    Public Sub FileDroppedOnTheSceneListBecomesAScene()
        Dim Folder As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            Dim Dropped As String = Path.Combine(Folder, "Dropped.txt")
            File.WriteAllText(Dropped, "Fog on the quay.")
            ' The point lies 20 pixels in and 10 above the bottom of the scene list. It is made a
            ' screen point, because DragEventArgs carries screen coordinates.
            Dim At As Point = F.SJLScenes.PointToScreen(New Point(20, F.SJLScenes.Height - 10))
            ' The data object carries the FileDrop format with a string array of paths, as a drop
            ' from the file manager does.
            Dim Drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {Dropped}), 0, At.X, At.Y, DragDropEffects.Copy, DragDropEffects.Copy)
            ' OnDragDrop is protected on Control, so it is invoked through reflection. This raises
            ' the list's DragDrop handling without a real mouse drag.
            GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(F.SJLScenes, {Drop})

            ' The drop point lies below every chapter row, yet the scene is expected at the end of
            ' Chapter One with a fixed title.
            Dim Last As clsScene = ScenesOf(F.cProject, Chapter(F.cProject, "Chapter One")).Last()
            Assert.Equal("Imported scene", Last.Title)
            Assert.Equal("Fog on the quay.", Last.Markup)
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>A second project, written with LibYW7 in a new folder by Fill and saved, to be appended; gives its file.</summary>
    Private Shared Function SavedProject(ByVal Name As String, ByVal Fill As Action(Of clsProject)) As String
        Dim Other As New clsProject
        ' Each call creates its project in a fresh folder, so projects made by different tests
        ' never share files.
        Assert.True(Other.CreateEmptyProject(Path.Combine(NewFolder(), Name)))
        Fill(Other)
        ' The project must be saved before it can be appended, and CriticalSave has to report
        ' success.
        Assert.True(Other.CriticalSave())
        ' The path is read before Clear, so it is kept whatever Clear resets in the object.
        Dim OtherFile As String = Other.FileWithPath
        Other.Clear(True)
        Return OtherFile
    End Function

    ''' <summary>Characters, locations and items exported from another project are added beside the ones here.</summary>
    <Fact>
    Public Sub ExportedCharactersLocationsAndItemsAreAdded()
        ' This project is never saved. It only serves as the source of the three export files.
        Dim Other As New clsProject
        Other.StopAutoSaveTimer()
        Other.CharByID(Other.AddNewChar()).Title = "Mara"
        Other.LocationByID(Other.AddNewLocation(False)).Title = "Quay"
        Other.ItemByID(Other.AddNewItem(False)).Title = "Rope"
        Dim Exports As String = NewFolder()
        Dim CharFile As String = Path.Combine(Exports, "Chars.xml"), LocFile As String = Path.Combine(Exports, "Locs.xml"), ItemFile As String = Path.Combine(Exports, "Items.xml")
        ' And, not AndAlso, so all three exports run even if an earlier one returns False.
        Assert.True(ExportCharacters(Other, CharFile) And ExportLocations(Other, LocFile) And ExportItems(Other, ItemFile))

        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' Each import asks only for its file, and no other dialog is answered.
            Answering(Sub() F.ImportCharactersToolStripMenuItem.PerformClick(), PickFile(CharFile))
            Answering(Sub() F.ImportLocationsToolStripMenuItem.PerformClick(), PickFile(LocFile))
            Answering(Sub() F.ImportItemsToolStripMenuItem.PerformClick(), PickFile(ItemFile))

            Dim P As clsProject = F.cProject
            ' Worked through: the sample has Anna, Harbour and Lantern. Each import adds its one
            ' record after those.
            Assert.Equal({"Anna", "Mara"}, P.CharsAsList.Select(Function(C) C.Title))
            Assert.Equal({"Harbour", "Quay"}, P.LocationsAsList.Select(Function(L) L.Title))
            Assert.Equal({"Lantern", "Rope"}, P.ItemsAsList.Select(Function(I) I.Title))
            ' Two characters with two distinct IDs: Mara did not take the ID Anna already has.
            Assert.Equal(2, P.CharsAsList.Select(Function(C) C.ID).Distinct().Count())
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The appended project's records take IDs this project already uses (its Mara has the ID of Bob here, its Tess
    ''' the ID Mara then gets), so they are added under new IDs and the appended scene's links follow them; Anna, the
    ''' same ID and title in both, is not doubled.
    ''' </summary>
    <Fact>
    Public Sub AppendedProjectKeepsItsLinksUnderNewIDs()
        Dim OtherFile As String = SavedProject("Other.yw7",
            Sub(Other)
                ' The characters are added as Anna, Mara, Tess. The scene below links them as
                ' Mara, Tess, Anna, so the links do not follow the order in which the IDs were
                ' given.
                Dim Anna As Integer = Other.AddNewChar() : Other.CharByID(Anna).Title = "Anna"
                Dim Mara As Integer = Other.AddNewChar() : Other.CharByID(Mara).Title = "Mara"
                Dim Tess As Integer = Other.AddNewChar() : Other.CharByID(Tess).Title = "Tess"
                Dim Quay As Integer = Other.AddNewLocation(False) : Other.LocationByID(Quay).Title = "Quay"
                Dim Rope As Integer = Other.AddNewItem(False) : Other.ItemByID(Rope).Title = "Rope"
                Dim Ch As Integer = Other.AddNewChapter() : Other.ChapterByID(Ch).Title = "Part Two"
                Dim Sc As New clsScene With {.Title = "Mooring"}
                Assert.True(Other.AddSceneToProjectAndChapter(Sc, Ch))
                Sc.AddCharByID(Mara) : Sc.AddCharByID(Tess) : Sc.AddCharByID(Anna) : Sc.AddLocationByID(Quay) : Sc.AddItemByID(Rope)
            End Sub)

        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' Bob is added to the open project before the append, which makes its character IDs
            ' overlap the appended ones.
            F.cProject.CharByID(F.cProject.AddNewChar()).Title = "Bob"
            Answering(Sub() F.AppendYWriter5ProjectToolStripMenuItem.PerformClick(), PickFile(OtherFile))

            Dim P As clsProject = F.cProject
            ' Four titles after sorting: Bob stays, Anna is present once, and Mara and Tess are
            ' added. OrderBy keeps the check free of insertion order.
            Assert.Equal({"Anna", "Bob", "Mara", "Tess"}, P.CharsAsList.Select(Function(C) C.Title).OrderBy(Function(T) T))
            Dim Mooring As clsScene = ScenesOf(P, Chapter(P, "Part Two")).Single()
            ' Each of the scene's character links resolves to the right title through its new ID.
            Assert.Equal({"Anna", "Mara", "Tess"}, Enumerable.Range(1, Mooring.CharCount).Select(Function(i) P.CharByID(Mooring.CharIDByIndex(i)).Title).OrderBy(Function(T) T))
            Assert.Equal("Quay", P.LocationByID(Mooring.LocationIDByIndex(1)).Title)
            Assert.Equal("Rope", P.ItemByID(Mooring.ItemIDByIndex(1)).Title)
            ' The sample's own Arrival scene still points to Harbour, so the appended Quay did not
            ' take over an existing location ID.
            Assert.Equal("Harbour", P.LocationByID(SceneTitled(P, "Arrival").LocationIDByIndex(1)).Title)
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>The appended chapters take IDs the appended project also uses; each scene stays in its own chapter.</summary>
    <Fact>
    Public Sub AppendedScenesStayInTheirChapters()
        Dim OtherFile As String = SavedProject("Parts.yw7",
            Sub(Other)
                ' Five chapters, each given one scene whose number matches the chapter's ("Part 3"
                ' holds "Scene 3").
                Dim Chs As Integer() = Enumerable.Range(1, 5).Select(Function(N) Other.AddNewChapter()).ToArray()
                For N As Integer = 0 To 4
                    Other.ChapterByID(Chs(N)).Title = "Part " & (N + 1)
                    Assert.True(Other.AddSceneToProjectAndChapter(New clsScene With {.Title = "Scene " & (N + 1)}, Chs(N)))
                Next
            End Sub)

        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            Answering(Sub() F.AppendYWriter5ProjectToolStripMenuItem.PerformClick(), PickFile(OtherFile))
            Dim P As clsProject = F.cProject
            For N As Integer = 1 To 5
                ' Both sides of the link are checked: the scene's BelongsToChID, and the chapter's
                ' own scene list.
                Assert.Equal(Chapter(P, "Part " & N).ID, SceneTitled(P, "Scene " & N).BelongsToChID)
                Assert.Contains("Scene " & N, ScenesOf(P, Chapter(P, "Part " & N)).Select(Function(S) S.Title))
            Next
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Every character, location and item of the appended scene takes a new ID (Martha the ID of Anna here, Eli the
    ''' ID Martha then gets, and so on); the saved scene lists them in its own order, Martha still the viewpoint.
    ''' </summary>
    <Fact>
    Public Sub AppendedSceneKeepsTheOrderOfItsLinks()
        Dim OtherFile As String = SavedProject("Copper.yw7",
            Sub(Other)
                Dim Sc As New clsScene With {.Title = "The sample"}
                Assert.True(Other.AddSceneToProjectAndChapter(Sc, Other.AddNewChapter()))
                For Each Name As String In {"Martha", "Eli"}
                    ' Martha's character, location and item are each created and linked before
                    ' Eli's, so every link list reads Martha then Eli.
                    Dim ID As Integer = Other.AddNewChar() : Other.CharByID(ID).Title = Name : Sc.AddCharByID(ID)
                    ID = Other.AddNewLocation(False) : Other.LocationByID(ID).Title = Name & "'s house" : Sc.AddLocationByID(ID)
                    ID = Other.AddNewItem(False) : Other.ItemByID(ID).Title = Name & "'s key" : Sc.AddItemByID(ID)
                Next
            End Sub)

        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            Answering(Sub() F.AppendYWriter5ProjectToolStripMenuItem.PerformClick(), PickFile(OtherFile))

            ' The file on disk is read, so the assertions depend on the append having saved the
            ' project.
            Dim Saved = Xml.Linq.XDocument.Load(F.cProject.FileWithPath).Root
            Dim Scene = Saved.Descendants("SCENE").Single(Function(S) S.Element("Title").Value = "The sample")
            ' Worked through for ("Characters", "CharID"): each CharID under the scene's
            ' Characters element is matched against the ID of a record under the root's
            ' CHARACTERS, and that record's Title is returned. Single fails on a dangling or
            ' doubled ID.
            Dim Titles = Function(Kind As String, Link As String) Scene.Element(Kind).Elements(Link).Select(Function(L) Saved.Element(Kind.ToUpper()).Elements().Single(Function(R) R.Element("ID").Value = L.Value).Element("Title").Value)
            ' The sequences are compared without sorting, so the order of the links counts.
            Assert.Equal({"Martha", "Eli"}, Titles("Characters", "CharID"))
            Assert.Equal({"Martha's house", "Eli's house"}, Titles("Locations", "LocID"))
            Assert.Equal({"Martha's key", "Eli's key"}, Titles("Items", "ItemID"))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OutlineInsideTheProjectAddsChaptersAndScenes()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            Answering(Sub() F.ApplyOutlineToolStripMenuItem.PerformClick(),
                      Sub(D)
                          Dim O As yWriter7.frmImportOutline = CType(D, yWriter7.frmImportOutline)
                          ' The lines are joined by LF only. Each [desc] belongs to the chapter or
                          ' scene just above it. Tags in other cases ([Chapter], [SCENE], [Desc])
                          ' test case-insensitive reading.
                          O.txtMain.Text = String.Join(vbLf, "[chapter] Act One", "[desc] The start", "[scene] Meeting", "[desc] They meet", "[scene] Quarrel", "[chapter] Act Two", "[scene] Parting", "[Chapter] Act Three", "[SCENE] Return", "[Desc] Home again")
                          ' The preview is run before Okay, as a user would press it.
                          O.cmdPreview.PerformClick()
                          O.cmdOkay.PerformClick()
                      End Sub,
                      Reply(DialogResult.OK))

            ' The main window must be usable again once the import's dialogs have closed.
            Assert.True(F.Enabled)
            ' Messages are pumped until the chapter list shows Act Two, and only then are the rows
            ' checked.
            PumpUntil(Function() F.SJLChapters.Items.Select(Function(R) R.Text).Contains("Act Two"))
            Assert.Contains("Act Two", F.SJLChapters.Items.Select(Function(R) R.Text))
            Dim P As clsProject = F.cProject
            Assert.Equal("The start", Chapter(P, "Act One").DescText)
            ' Quarrel has no [desc] of its own and still follows Meeting in Act One.
            Assert.Equal({"Meeting", "Quarrel"}, ScenesOf(P, Chapter(P, "Act One")).Select(Function(S) S.Title))
            Assert.Equal("They meet", SceneTitled(P, "Meeting").DescText)
            Assert.Equal("Parting", ScenesOf(P, Chapter(P, "Act Two")).Single().Title)
            ' Tags are read in any case and left out of the titles and descriptions.
            Assert.Equal("Return", ScenesOf(P, Chapter(P, "Act Three")).Single().Title)
            Assert.Equal("Home again", SceneTitled(P, "Return").DescText)
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>Each line of the current scene becomes a scene; a blank line starts the next chapter.</summary>
    <Fact>
    Public Sub LinesOfTheCurrentSceneBecomeScenesAndChapters()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            Dim Storm As clsScene = SceneTitled(F.cProject, "Storm")
            ' Two lines, one blank line, then a third. The blank line ends the first chapter.
            Storm.Markup = "Wind rises" & vbCrLf & "Boats sink" & vbCrLf & vbCrLf & "Dawn comes"
            ' The tool works on the current scene, so Storm is made current first.
            F.CurrentScID = Storm.ID

            ' After the click come a Yes to the question and an OK to the message that follows.
            Answering(Sub() F.tsbCreateScenesAndChaptersFromScene.PerformClick(), Reply(DialogResult.Yes), Reply(DialogResult.OK))

            Dim P As clsProject = F.cProject
            ' The new chapters are numbered "New Chapter 1" and "New Chapter 2", and hold the
            ' lines in order.
            Assert.Equal({"Wind rises", "Boats sink"}, ScenesOf(P, Chapter(P, "New Chapter 1")).Select(Function(S) S.Title))
            Assert.Equal("Dawn comes", ScenesOf(P, Chapter(P, "New Chapter 2")).Single().Title)
        Finally
            F.Dispose()
        End Try
    End Sub

    ''' <summary>Chapters exported for proofing, edited outside and imported back, replace the scenes' text.</summary>
    <Fact>
    Public Sub ProofedChaptersReplaceTheScenesText()
        Dim Folder As String = NewFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(Folder))
        Try
            ' Every chapter row is selected, so the export takes in all the scenes.
            For Each Row In F.SJLChapters.Items
                Row.Selected = True
            Next
            Dim Proof As String = Path.Combine(Folder, "Proof.rtf")
            ' The export is answered No, then given the RTF file, then OK.
            Answering(Sub() F.ExportForProofingMenuItem.PerformClick(), Reply(DialogResult.No), PickFile(Proof), Reply(DialogResult.OK))

            Dim Rtf As String = File.ReadAllText(Proof)
            ' The exported RTF carries ScID: markers, and the test checks they are there before
            ' editing the file.
            Assert.Contains("ScID:", Rtf)
            ' Only Storm's sentence is changed, so the other scenes come back with their text
            ' unedited.
            File.WriteAllText(Proof, Rtf.Replace("The storm broke at night.", "The storm broke at dawn."))

            ' The import of the proofed file is answered Yes, then given the same file, then OK.
            Answering(Sub() F.ImportProofedChaptersMenuItem.PerformClick(), Reply(DialogResult.Yes), PickFile(Proof), Reply(DialogResult.OK))

            Dim P As clsProject = F.cProject
            Assert.Equal("The storm broke at dawn.", SceneTitled(P, "Storm").Markup.Trim())
            ' The untouched scenes keep their text, and the bold and italic come back as [b] and
            ' [i] markup after passing through RTF.
            Assert.Equal("Anna came to the [b]harbour[/b] with the [i]lantern[/i].", SceneTitled(P, "Arrival").Markup.Trim())
            Assert.Equal("She left at dawn.", SceneTitled(P, "Departure").Markup.Trim())
        Finally
            F.Dispose()
        End Try
    End Sub

End Class

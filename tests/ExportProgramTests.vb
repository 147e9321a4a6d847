Imports System.Diagnostics
Imports System.Reflection
Imports System.Windows.Forms
Imports LibSpacejockControls.CustomControls

''' <summary>
''' [export], the program side: the selected-scenes project through the main window's menu and the unattended
''' command-line exports through the real program run as a child process, since they end with End.
''' </summary>
Public Class ExportProgramTests

    <Fact>
    Public Sub SelectedScenesBecomeAProjectThatAppendReads()
        ' The main window opens on the sample project, and Finally disposes it even when a step
        ' fails.
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' The chapter row's bounds give a click point 5 pixels in from its left edge and
            ' halfway down.
            Dim B As Drawing.Rectangle = F.SJLChapters.Items("1").Bounds
            Dim E As New MouseEventArgs(MouseButtons.Left, 1, B.X + 5, B.Y + B.Height \ 2, 0)
            ' The list's protected mouse handlers are called by reflection in the order a real
            ' click fires them: down, up, click, mouse click.
            For Each Name As String In {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick"}
                GetType(Control).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(F.SJLChapters, New Object() {E})
            Next
            ' Pump(200) lets the scenes list fill with the chapter's scenes before one of them is
            ' selected.
            Pump(200)
            F.SJLScenes.Items("1").Selected = True
            ' The message box shown after the export is answered by setting its DialogResult to
            ' OK.
            WithDialog(Of Form)(Sub() F.ExportSelectedScenesToolStripMenuItem.PerformClick(), Sub(M) M.DialogResult = DialogResult.OK)
            ' Single requires exactly one matching file in the export folder.
            Dim Exported As String = Directory.GetFiles(F.cProject.ExportFolder, "ExportedScenes_*.yw7").Single()

            WithDialog(Of Form)(Sub() F.AppendYWriter5ProjectToolStripMenuItem.PerformClick(),
                                Sub(D)
                                    ' The path goes into the dialog's editable combo box, the one
                                    ' with DropDown style.
                                    D.Controls.OfType(Of ComboBox)().First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = Exported
                                    CType(D.AcceptButton, Button).PerformClick()
                                End Sub)
            Dim P As clsProject = F.cProject
            ' Appending adds the exported chapter after the two that are already there, under its
            ' own title.
            Assert.Equal({"Chapter One", "Chapter Two", "Chapter One"}, P.ChaptersAsList.Select(Function(C) C.Title))
            Dim Added As clsChapter = P.ChaptersAsList.Last()
            Assert.Equal({"Arrival"}, Enumerable.Range(1, Added.SceneCount).Select(Function(i) P.SceneByID(Added.SceneID(i)).Title))
            ' The characters stay a single entry, so appending the scene's viewpoint adds no copy
            ' of it.
            Assert.Equal({"Anna"}, P.CharsAsList.Select(Function(C) C.Title))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ProjectNamedRelativeToTheCurrentFolderListsItsEbookExporters()
        Dim FileName As String = WriteSampleProject(NewFolder())
        Dim Exporter As New clsSettings
        Exporter.sSet("Title", "Sample")
        ' The exporter profile is saved in the YWebk folder next to the project file.
        Exporter.SaveSettings(clsEpub.CreateFilenameFromExportName(Path.Combine(Path.GetDirectoryName(FileName), "YWebk"), "Tablet"))
        Dim Here As String = Environment.CurrentDirectory
        ' The current folder becomes the parent of the project folder, so the name passed below is
        ' relative to it; it is process-wide, so Finally puts the old value back.
        Environment.CurrentDirectory = Path.GetDirectoryName(Path.GetDirectoryName(FileName))
        Dim Listed As New List(Of String)
        Try
            Dim F As yWriter7.frmMain = StartMainWindow(Path.Combine(Path.GetFileName(Path.GetDirectoryName(FileName)), "Sample.yw7"))
            WithDialog(Of yWriter7.frmPickChapters)(Sub() F.ToEbookToolStripMenuItem.PerformClick(),
                                                    Sub(D)
                                                        ' The exporter names offered by the ebook dialog are
                                                        ' collected before Cancel closes it.
                                                        Listed.AddRange(D.cmbEbookExporters.Items.Cast(Of String))
                                                        D.cmdCancel.PerformClick()
                                                    End Sub)
            F.Dispose()
        Finally
            Environment.CurrentDirectory = Here
        End Try
        Assert.Equal({"Tablet"}, Listed)
    End Sub

    ''' <summary>Runs the program on Project with Switches; it must write its export and quit by itself.</summary>
    Private Shared Sub RunUnattended(ByVal Project As String, ByVal ParamArray Switches As String())
        ' The program runs under mono from the test's own folder, with each path in quotes so
        ' spaces in it do not split the arguments.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yWriter7.exe") & """ """ & Project & """ " & String.Join(" ", Switches)) With {.UseShellExecute = False}
        ' A new XDG_CONFIG_HOME keeps the child's settings apart from the test process's settings.
        Info.EnvironmentVariables("XDG_CONFIG_HOME") = NewFolder()
        ' The export opens its folder at the end: a stand-in opener does nothing.
        Dim Bin As String = NewFolder()
        ' The script holds only an interpreter line, so xdg-open exits at once; chmod makes it
        ' executable, and putting its folder first on PATH makes the child find it first.
        File.WriteAllText(Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Bin, "xdg-open")).WaitForExit()
        Info.EnvironmentVariables("PATH") = Bin & ":" & Environment.GetEnvironmentVariable("PATH")
        Using Run As Process = Process.Start(Info)
            ' A run still going after 90000 ms is killed and fails the assertion; a run that ends
            ' on its own has to exit with code 0.
            If Not Run.WaitForExit(90000) Then Run.Kill()
            Assert.True(Run.HasExited AndAlso Run.ExitCode = 0)
        End Using
    End Sub

    <Fact>
    Public Sub EbookAndPresetSwitchesExportAndQuit()
        Dim Folder As String = NewFolder()
        Dim FileName As String = WriteSampleProject(Folder)
        Dim P As New clsProject
        P.LoadProjV7(FileName)
        Dim Exporter As New clsSettings
        ' Epub and Mobi are both off, so the ebook export writes only its HTML file.
        Exporter.sSet("Title", "Sample") : Exporter.sSet("ExportToEpub", False) : Exporter.sSet("ExportToMobi", False)
        Exporter.SaveSettings(clsEpub.CreateFilenameFromExportName(P.EBKFolder, "Tablet"))
        Dim Preset As New clsExport With {.Title = "Part Two", .ExporterFilename = "PartTwo", .EbookExporter = "Tablet"}
        Preset.AddChID(2)
        AddExport(P, Preset)
        ' The project and its preset are written to the file, which the child process then reads.
        Assert.True(P.CriticalSave())
        P.Clear(True)

        ' The ebook export's HTML holds the text of both chapters.
        RunUnattended(FileName, "/EBOOK", "Tablet", "/NOUI")
        Dim T As String = File.ReadAllText(Path.Combine(Folder, "Export", "Sample.html"))
        Assert.Contains("harbour", T) : Assert.Contains("She left at dawn.", T)

        ' The quotes keep the preset title and its space together as one argument; the preset's
        ' HTML holds chapter 2's text and not chapter 1's.
        RunUnattended(FileName, "/PRESET", """Part Two""", "/NOUI")
        T = File.ReadAllText(Path.Combine(Folder, "Export", "PartTwo.html"))
        Assert.Contains("She left at dawn.", T) : Assert.DoesNotContain("harbour", T)
    End Sub
End Class

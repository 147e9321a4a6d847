Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports LibSpacejock.Globals

''' <summary>
''' [backups]: full backups (menu, status-bar reminder, before destructive actions, daily on load, alternative folder),
''' the scene autobackup viewer, restoring a full backup, backup to FTP and by e-mail (against local servers from
''' Debian's python3-pyftpdlib and python3-aiosmtpd, skipped when absent) and the editor's scene autobackups.
''' </summary>
Public Class BackupTests

    ''' <summary>Types Text into an input box and presses OK.</summary>
    Private Shared Sub Answer(ByVal Box As Form, ByVal Text As String)
        ' Fills only the first text box found in the box, so it must have at least one; First
        ' throws when there is none, and the test fails.
        AllControls(Box).OfType(Of TextBox).First().Text = Text
        Click(Box, "OK")
    End Sub

    ''' <summary>Picks Folder in Mono's folder dialog (its public SelectedPath, reached from the dialog's window).</summary>
    Private Shared Sub PickFolder(ByVal Dialog As Form, ByVal Folder As String)
        ' The form passed in is the dialog's window, not the FolderBrowserDialog component. The
        ' component is read from the window's non-public "owner" field. If Mono has no field by
        ' that name, GetField returns Nothing and the GetValue call throws a null reference.
        Dim Owner As Object = Dialog.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Dialog)
        ' The path is set on the component itself before OK is pressed on its window.
        CType(Owner, FolderBrowserDialog).SelectedPath = Folder
        Click(Dialog, "OK")
    End Sub

    Private Shared Function Entries(ByVal ZipFile As String) As List(Of String)
        ' Names come back as stored in the zip, with forward slashes for subfolders. The
        ' assertions below rely on that, for example "Images/map.txt".
        Return New SJZip.clsList().ListFilesInZip(ZipFile).Cast(Of String).ToList()
    End Function

    ''' <summary>The text of a scene RTF (as the editor and the viewer show it).</summary>
    Private Shared Function RtfText(ByVal Rtf As String) As String
        ' A RichTextBox turns the RTF into plain text. Trim drops the line break and spaces around
        ' it, so comparisons look only at the words.
        Using R As New RichTextBox
            R.Rtf = Rtf
            Return R.Text.Trim()
        End Using
    End Function

    ''' <summary>
    ''' Goes the other way: it wraps plain text in RTF, so scene backups written by a test can be
    ''' read back by RtfText and by the backup viewer.
    ''' </summary>
    Private Shared Function Rtf(ByVal Text As String) As String
        Using R As New RichTextBox
            R.Text = Text
            Return R.Rtf
        End Using
    End Function

    ''' <summary>
    ''' A local server run by /usr/bin/python3 with Arguments, listening on 127.0.0.1:Port; Nothing when python3 or the
    ''' module (the Debian package) is missing. Its output is collected in Output; Dispose stops it.
    ''' </summary>
    Private Class LocalServer
        Implements IDisposable
        ''' <summary>
        ''' Filled from the process's output and error events on other threads while the test thread
        ''' reads it, so Append and WaitFor both lock on it.
        ''' </summary>
        Public ReadOnly Output As New Text.StringBuilder
        Private ReadOnly Proc As Process

        Private Sub New(ByVal P As Process)
            Proc = P
        End Sub

        ''' <summary>
        ''' Returns Nothing when python3 or the module is missing, which lets a test skip itself.
        ''' Port is returned through ByRef. Throws TimeoutException when nothing accepts connections
        ''' within 10 seconds.
        ''' </summary>
        Public Shared Function Start(ByVal PythonModule As String, ByVal Arguments As String, ByRef Port As Integer) As LocalServer
            If Not File.Exists("/usr/bin/python3") Then Return Nothing
            ' "python3 -c import <module>" exits non-zero when the module cannot be imported. That
            ' decides, before any port is taken, whether the server can run at all.
            Using Check As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-c ""import " & PythonModule & """") With {.UseShellExecute = False, .RedirectStandardError = True})
                Check.WaitForExit()
                If Check.ExitCode <> 0 Then Return Nothing
            End Using
            ' Binding to port 0 lets the system pick a free port. The listener is stopped again at
            ' once so the Python server can bind that same port.
            Dim L As New TcpListener(IPAddress.Loopback, 0)
            L.Start()
            Port = CType(L.LocalEndpoint, IPEndPoint).Port
            L.Stop()
            ' "PORT" in Arguments is replaced by the number, so "-p PORT" becomes, say, "-p
            ' 40123". -u stops Python from buffering its output, so lines reach Output as they are
            ' printed.
            Dim PSI As New ProcessStartInfo("/usr/bin/python3", "-u -m " & PythonModule & " " & Arguments.Replace("PORT", CStr(Port))) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Dim S As New LocalServer(New Process With {.StartInfo = PSI})
            ' Handlers go on before Start and BeginOutputReadLine, so no early line is lost. At
            ' end of stream e.Data is Nothing, which adds only an empty line.
            AddHandler S.Proc.OutputDataReceived, Sub(o, e) S.Append(e.Data)
            AddHandler S.Proc.ErrorDataReceived, Sub(o, e) S.Append(e.Data)
            S.Proc.Start()
            S.Proc.BeginOutputReadLine()
            S.Proc.BeginErrorReadLine()
            ' Polls every 100 ms for up to 10 seconds. The first connection that succeeds shows
            ' the server is listening. That probe connection is closed again by Using, and a
            ' refused connection raises SocketException.
            Dim Until As Date = Now.AddSeconds(10)
            Do
                Try
                    Using C As New TcpClient("127.0.0.1", Port)
                        Return S
                    End Using
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Loop While Now < Until
            ' On timeout the process is killed, and the exception carries whatever the server
            ' printed, to explain why it did not start.
            S.Dispose()
            Throw New TimeoutException("The local server did not start: " & S.Output.ToString)
        End Function

        Private Sub Append(ByVal Line As String)
            SyncLock Output
                Output.AppendLine(Line)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Returns False instead of throwing after 10 seconds, so the caller can put Output into
        ''' its assertion message. Pump runs between checks, because the text arrives while the
        ''' program still has work to do.
        ''' </summary>
        Public Function WaitFor(ByVal Text As String) As Boolean
            Dim Until As Date = Now.AddSeconds(10)
            Do
                SyncLock Output
                    If Output.ToString.Contains(Text) Then Return True
                End SyncLock
                Pump(100)
            Loop While Now < Until
            Return False
        End Function

        ''' <summary>
        ''' Kills the server only if it is still running, then waits up to 5 seconds for it to exit.
        ''' An InvalidOperationException from the process is ignored so that Dispose still frees it.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Try
                If Not Proc.HasExited Then Proc.Kill()
                Proc.WaitForExit(5000)
            Catch ex As InvalidOperationException
            End Try
            Proc.Dispose()
        End Sub
    End Class

    <Fact>
    Public Sub BackupEntireProjectZipsTheProjectFolderAndCopiesItToTheAlternativeFolder()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim Folder As String = Path.GetDirectoryName(ProjectFile)
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            ' The daily backup ran when the project was loaded.
            Dim ZipFile As String = New clsBackupProject().TodaysBackupFilename(ProjectFile, True)
            Assert.Equal({"Sample.yw7"}, Entries(ZipFile).Where(Function(E) E.EndsWith(".yw7")))

            ' The file is added after loading, so finding it in both zips proves the menu backup
            ' zipped the folder again.
            File.WriteAllText(Path.Combine(Folder, "Images", "map.txt"), "harbour map")
            Dim Alt As String = NewFolder()
            ' The alternative folder is typed into the input box that this menu item opens.
            Answering(Sub() F.ConfigureAlternativeBackupFolderToolStripMenuItem.PerformClick(), Sub(Box) Answer(Box, Alt))
            Answering(Sub() F.mnuBackupProject.PerformClick(), Sub(Box) Click(Box, "OK"))

            ' The copy in the alternative folder is expected in a subfolder named after today's
            ' date as yyyy-MM-dd, under the fixed name "Full Backup Sample.zip".
            For Each Zip As String In {ZipFile, Path.Combine(Alt, Format(Now, "yyyy-MM-dd"), "Full Backup Sample.zip")}
                Dim Names As List(Of String) = Entries(Zip)
                Assert.Contains("Sample.yw7", Names)
                Assert.Contains("Images/map.txt", Names)
                ' The Autobackups folder is left out of full backups, in the main folder and in
                ' the alternative folder alike.
                Assert.DoesNotContain(Names, Function(E) E.StartsWith("Autobackups"))
            Next
            Assert.Equal(ZipFile, F.cProject.LastFullBackupFilename)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub WithoutDailyBackupsTheStatusBarButtonRemindsAndBacksUp()
        Dim Other As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' This menu item turns the setting AlwaysFullBackup off, as the assertion checks. The
            ' Finally block turns it back on, because settings are global and shared with the
            ' other tests.
            F.DailyBackupToolStripMenuItem.PerformClick()
            Assert.False(modGlobals.cSettings.sGet("AlwaysFullBackup", True))

            ' A project never backed up, opened without the daily backup: no backup, a red reminder.
            Answering(Sub() F.mnuLoadProj.PerformClick(),
                      Sub(D)
                          ' In the open dialog, the file-name box is the combo box whose text ends
                          ' in ".yw7". The other project's path is put there.
                          AllControls(D).OfType(Of ComboBox).First(Function(C) C.Text.EndsWith(".yw7")).Text = Other
                          Click(D, "Open")
                      End Sub)
            Dim ZipFile As String = New clsBackupProject().TodaysBackupFilename(Other, True)
            Assert.Equal(Other, F.cProject.FileWithPath)
            ' Without the daily backup, opening a project makes no zip; the status-bar button is
            ' shown in red.
            Assert.False(File.Exists(ZipFile))
            Assert.True(F.tssBackupButton.Available)
            Assert.Equal(Drawing.Color.Red, F.tssBackupButton.ForeColor)

            ' PerformButtonClick presses the main part of the status-bar button. Its message box
            ' is acknowledged, and afterwards the zip exists and the button is hidden.
            Answering(Sub() F.tssBackupButton.PerformButtonClick(), Sub(Box) Click(Box, "OK"))
            Assert.True(File.Exists(ZipFile))
            Assert.False(F.tssBackupButton.Available)
            Assert.Equal(Now.Date, F.cProject.LastFullBackup.Date)
        Finally
            modGlobals.cSettings.sSet("AlwaysFullBackup", True)
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ABackupIsTakenBeforeFormattingIsRemovedFromAllScenes()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            Dim ZipFile As String = New clsBackupProject().TodaysBackupFilename(ProjectFile, True)
            ' The zip made by the daily backup is deleted first. Any zip found afterwards must
            ' then come from the backup taken by the formatting command.
            File.Delete(ZipFile)
            Answering(Sub() F.RemoveFormattingFromAllScenesToolStripMenuItem.PerformClick(),
                      Sub(Box) Click(Box, "Yes"), Sub(Box) Click(Box, "OK"))
            Assert.DoesNotContain("[b]", F.cProject.SceneByID(1).Markup)
            ' The backup still holds the [b] markup, so it was taken before the formatting was
            ' removed.
            Assert.Contains("[b]harbour[/b]", New SJZip.clsUnzipToString().UnzipToString(ZipFile, "Sample.yw7"))
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheViewerListsLooseAndZippedSceneBackupsFiltersAndPreviews()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            ' One scene backup zipped by the editor's autobackup, one left loose beside the zip.
            modGlobals.cSettings.sSet("AutoBackupSequential", True)
            modGlobals.cSettings.sSet("SequentialFrequency", 1)
            Assert.True(EditorBackups.AutoBackup(F.cProject, Rtf("The storm broke at night."), "Storm", 2, True))
            ' The loose file's name carries the scene ID, a time and the title. The viewer shows
            ' these as "Arrival" and "09.30.00", as the assertions below expect.
            File.WriteAllText(Path.Combine(New clsBackupProject().TodaysBackupFolder(Path.GetDirectoryName(ProjectFile)), "Sample [ID-1] 09.30.00 Arrival.rtf"),
                              Rtf("Anna came to the harbour."))

            ' All and Filtered are set inside the handler below; Preview starts empty so the
            ' assertion still has a value if the handler fails early.
            Dim All, Filtered As String(), Preview As String = ""
            Answering(Sub() F.mnuAutobackups.PerformClick(),
                      Sub(Fm)
                          Dim V As yWriter7.frmBackupViewer = CType(Fm, yWriter7.frmBackupViewer)
                          ' Selects the first child of the first top-level node before the filter
                          ' is applied.
                          V.TreeView1.SelectedNode = V.TreeView1.Nodes(0).Nodes(0)
                          V.cmdApplyFilter.PerformClick()
                          ' Each row becomes "title|time" and the rows are sorted. Sorting makes
                          ' the order fixed, so "Arrival|09.30.00" comes before "Storm|…".
                          All = V.ListView1.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(1).Text & "|" & I.Text).OrderBy(Function(S) S).ToArray
                          ' Typed in upper case: the filter still has to match the title "Storm",
                          ' so it must ignore case.
                          V.txtFilter.Text = "STORM"
                          V.cmdApplyFilter.PerformClick()
                          Filtered = V.ListView1.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(1).Text).ToArray
                          ' The item is both focused and selected so the viewer shows its text in
                          ' the preview box.
                          V.ListView1.Items(0).Focused = True
                          V.ListView1.Items(0).Selected = True
                          Preview = V.RichTextBox1.Text.Trim
                          V.cmdExit.PerformClick()
                      End Sub)
            Assert.Equal(2, All.Length)
            Assert.Equal("Arrival|09.30.00", All(0))
            ' The storm backup's time is whenever the test ran, so only its pattern is checked.
            Assert.Matches("^Storm\|\d\d\.\d\d\.\d\d$", All(1))
            Assert.Equal({"Storm"}, Filtered)
            Assert.Equal("The storm broke at night.", Preview)
        Finally
            ' Sets the frequency back to 5, the value the other tests here also restore.
            modGlobals.cSettings.sSet("SequentialFrequency", 5)
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RestoringAFullBackupUnpacksTheProjectIntoAnEmptyFolder()
        Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
        Try
            ' An extra file in Images checks that a restore brings back the whole folder, not only
            ' the project file.
            File.WriteAllText(Path.Combine(F.cProject.ProjectPath, "Images", "map.txt"), "harbour map")
            Answering(Sub() F.mnuBackupProject.PerformClick(), Sub(Box) Click(Box, "OK"))
            Dim Dest As String = NewFolder()
            ' Three windows, in this order: Restore is pressed in the restore form, the empty
            ' folder is picked in the folder dialog, then the closing message is confirmed.
            Answering(Sub() F.RestoreAutobackupToolStripMenuItem.PerformClick(),
                      Sub(R) CType(R, yWriter7.frmRestoreAutobackup).cmdRestore.PerformClick(),
                      Sub(D) PickFolder(D, Dest),
                      Sub(Box) Click(Box, "OK"))
            Assert.Equal("harbour map", File.ReadAllText(Path.Combine(Dest, "Images", "map.txt")))

            ' A new project object loads the restored file on its own, apart from the main window.
            Dim P As New clsProject
            P.StopAutoSaveTimer()
            Assert.True(P.LoadProjV7(Path.Combine(Dest, "Sample.yw7")))
            Assert.Equal("Departure", P.SceneByID(3).Title)
            ' Scene markup comes through the zip and the restore unchanged.
            Assert.Equal("Anna came to the [b]harbour[/b] with the [i]lantern[/i].", P.SceneByID(1).Markup)
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub BackupToFTPUploadsTheFullBackupToTheConfiguredSite()
        Dim Root As String = NewFolder()
        Dim Port As Integer
        ' Starts pyftpdlib on the loopback address with write access and a user login, serving
        ' Root as its folder.
        Using Server As LocalServer = LocalServer.Start("pyftpdlib", "-i 127.0.0.1 -p PORT -w -u backup -P secret -d """ & Root & """", Port)
            ' Return with no assertion: the test passes without running when the module is
            ' missing.
            If Server Is Nothing Then Return ' python3-pyftpdlib is not installed
            Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
            Try
                Answering(Sub() F.ConfigureFTPSitesToolStripMenuItem.PerformClick(),
                          Sub(D)
                              Click(D, "Add")
                              Dim Boxes As TextBox() = D.Controls.OfType(Of TextBox).ToArray ' name, host, user, password, folder
                              Boxes(0).Text = "Local"
                              Boxes(1).Text = "127.0.0.1"
                              ' The port goes into the dialog's single number box.
                              D.Controls.OfType(Of NumericUpDown).First.Value = Port
                              Boxes(2).Text = "backup"
                              Boxes(3).Text = "secret"
                              Click(D, "OK")
                          End Sub)
                ' Single checks that exactly one FTP site was added to the submenu.
                Dim Site As ToolStripItem = F.BackupToFTPToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Single()
                Assert.Equal("Local", Site.Text)
                Answering(Sub() Site.PerformClick(), Sub(Box) Click(Box, "OK"))
                ' The folder box was left empty, so the upload is expected at the top of Root.
                Dim Uploaded As String = Path.Combine(Root, "Full Backup Sample.zip")
                ' The server's output becomes the failure message.
                Assert.True(File.Exists(Uploaded), Server.Output.ToString)
                Assert.Contains("Sample.yw7", Entries(Uploaded))
            Finally
                F.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BackupByEmailSendsTheFullBackupThroughTheConfiguredServer()
        Dim Port As Integer
        ' Starts aiosmtpd on the chosen port; -n keeps it from trying to switch user. The server
        ' prints each message it receives, and the assertions search that output.
        Using Server As LocalServer = LocalServer.Start("aiosmtpd", "-n -l 127.0.0.1:PORT", Port)
            If Server Is Nothing Then Return ' python3-aiosmtpd is not installed
            Dim F As yWriter7.frmMain = StartMainWindow(WriteSampleProject(NewFolder()))
            Try
                ' The e-mail items are enabled when the Backups menu opens on a project.
                F.mnuTools.ShowDropDown()
                F.mnuBackupMenu.ShowDropDown()
                Answering(Sub() F.ConfigureSMTPServerToolStripMenuItem.PerformClick(),
                          Sub(D)
                              AllControls(D).OfType(Of TextBox).First.Text = "127.0.0.1"
                              AllControls(D).OfType(Of NumericUpDown).First.Value = Port
                              Click(D, "OK")
                          End Sub)
                ' The SMTP settings, including the chosen port, are saved in MailServers.xml under
                ' DATAPATH.
                Assert.Contains("<Port>" & Port & "</Port>", File.ReadAllText(Path.Combine(yWriter7.DATAPATH, "MailServers.xml")))

                ' The recipient address is typed into the input box that the e-mail backup asks
                ' with.
                Answering(Sub() F.BackupToEmailToolStripMenuItem.PerformClick(), Sub(Box) Answer(Box, "writer@example.org"))
                Assert.Equal("Email sent", F.tssStatus.Text)
                ' The message arrives through the server process's output events, which may come
                ' after the status text, so the test waits for the attachment name.
                Assert.True(Server.WaitFor("filename=""Full Backup Sample.zip"""), Server.Output.ToString)
                Assert.Contains("To: ""A. Writer"" <writer@example.org>", Server.Output.ToString)
            Finally
                F.Dispose()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SavingInTheEditorZipsSceneBackupsAsTheSettingsSay()
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            Dim ZipFile As String = Path.Combine(New clsBackupProject().TodaysBackupFolder(Path.GetDirectoryName(ProjectFile)), "SequentialSceneBackups.zip")
            ' One backup file per scene, rewritten on every save.
            Answering(Sub() F.mnuSetupAutobackup.PerformClick(),
                      Sub(S)
                          ' optSameFile is ticked, then OK saves the editor settings.
                          CType(S, yWriter7.frmEditorSettings).optSameFile.Checked = True
                          CType(S, yWriter7.frmEditorSettings).cmdOK.PerformClick()
                      End Sub)
            ' Pump lets the editor window open before it is used.
            Assert.True(F.EditScene(1))
            Pump()
            ' Open editors are kept under the scene ID as text, so "1" is scene 1.
            Dim E As yWriter7.frmEditor = F.colEditors.Item("1")
            ' With the caret at the very start, the inserted text goes before the scene text. That
            ' gives "Gulls cried. Anna…", which the assertion below expects.
            E.txtMain.Select(0, 0)
            E.txtMain.SelectedText = "Gulls cried. "
            E.mnuSave.PerformClick()
            ' In single-file mode the scene's backup is named from its number and title, "Sc1
            ' Arrival.rtf".
            Assert.Contains("Sc1 Arrival.rtf", Entries(ZipFile))
            Assert.StartsWith("Gulls cried. Anna", RtfText(New SJZip.clsUnzipToString().UnzipToString(ZipFile, "Sc1 Arrival.rtf")))

            ' Switching back to sequential files keeps the stored frequency.
            modGlobals.cSettings.sSet("SequentialFrequency", 3)
            Answering(Sub() E.EditorSettingsToolStripMenuItem.PerformClick(),
                      Sub(S)
                          CType(S, yWriter7.frmEditorSettings).optSequential.Checked = True
                          CType(S, yWriter7.frmEditorSettings).cmdOK.PerformClick()
                      End Sub)
            ' The setting is read back as a string, so the check is against "3".
            Assert.Equal("3", modGlobals.cSettings.sGet("SequentialFrequency", ""))

            ' Sequential files, every save: a new timestamped file is added to the zip, none is left loose.
            Answering(Sub() E.EditorSettingsToolStripMenuItem.PerformClick(),
                      Sub(S)
                          CType(S, yWriter7.frmEditorSettings).optSequential.Checked = True
                          ' A frequency of 1 means a sequential backup is written on every save.
                          CType(S, yWriter7.frmEditorSettings).txtFreq.Text = "1"
                          CType(S, yWriter7.frmEditorSettings).cmdOK.PerformClick()
                      End Sub)
            E.txtMain.Select(0, 0)
            E.txtMain.SelectedText = "Waves. "
            E.mnuSave.PerformClick()
            ' Single requires exactly one sequential backup of scene 1 in the zip, with a time
            ' between "Sample [ID-1] " and " Arrival.rtf".
            Dim Sequential As String = Entries(ZipFile).Single(Function(N) N.StartsWith("Sample [ID-1] ") AndAlso N.EndsWith(" Arrival.rtf"))
            ' The newest text is prepended again, so the backup starts with "Waves. Gulls cried.".
            Assert.StartsWith("Waves. Gulls cried.", RtfText(New SJZip.clsUnzipToString().UnzipToString(ZipFile, Sequential)))
            ' No .rtf file is left beside the zip; the new backup went only into the zip.
            Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(ZipFile), "*.rtf"))
        Finally
            ' Sets the frequency back to 5 for the other tests.
            modGlobals.cSettings.sSet("SequentialFrequency", 5)
            F.Dispose()
        End Try
    End Sub

End Class

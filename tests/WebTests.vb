Imports LibSpacejock.Globals
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' [web]: the update check against a local update server (python3 -m http.server on 127.0.0.1, on a port the test
''' picks; the server's address is the setting UpdateServer), registration and About, help and web links. What the
''' program asks to open goes to a stand-in xdg-open first on the PATH that only records it.
''' </summary>
Public Class WebTests
    Implements IDisposable

    Private ReadOnly Folder As String = NewFolder()
    Private ReadOnly OldPath As String = Environment.GetEnvironmentVariable("PATH")
    Private ReadOnly Record As String
    Private ReadOnly F As yWriter7.frmMain
    Private Server As Process

    Public Sub New()
        Record = StandInOpener()
        F = StartMainWindow(WriteSampleProject(NewFolder()))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
        If Server IsNot Nothing Then Server.Kill() : Server.WaitForExit() : Server.Dispose()
        cSettings.DeleteSettingByName("UpdateServer")
        Environment.SetEnvironmentVariable("PATH", OldPath)
    End Sub

    Private Shared Function FreePort() As Integer
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        FreePort = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
    End Function

    ''' <summary>Serves the files (pairs of path and content) as the update server and makes it the program's.</summary>
    Private Sub ServeUpdates(ByVal ParamArray Files As String())
        Dim Root As String = Path.Combine(Folder, "server")
        For I As Integer = 0 To Files.Length - 1 Step 2
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Root, Files(I))))
            File.WriteAllText(Path.Combine(Root, Files(I)), Files(I + 1))
        Next
        Dim Port As Integer = FreePort()
        Server = Process.Start(New ProcessStartInfo("python3", "-m http.server " & Port & " --bind 127.0.0.1 --directory """ & Root & """") With {
                               .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        PumpUntil(Function()
                      Try
                          Using New TcpClient("127.0.0.1", Port)
                          End Using
                          Return True
                      Catch ex As SocketException
                          Return False
                      End Try
                  End Function)
        cSettings.sSet("UpdateServer", "http://127.0.0.1:" & Port & "/")
    End Sub

    ''' <summary>What the program asked to open, once Count things were asked.</summary>
    Private Function Opened(ByVal Count As Integer) As String()
        PumpUntil(Function() File.Exists(Record) AndAlso File.ReadAllLines(Record).Length >= Count)
        Return If(File.Exists(Record), File.ReadAllLines(Record), {})
    End Function

    ''' <summary>The check at start reports a newer version in the status bar; clicking it shows the notes, and
    ''' Download saves the installer in the data folder and records it to run at exit.</summary>
    <Fact>
    Public Sub NewerVersionIsReportedDownloadedAndRecordedToRunAtExit()
        ServeUpdates("release/version.txt", "# latest" & vbLf & "99.1" & vbLf & "setup.bin", "release/details.txt", "Faster saving.", "release/setup.bin", "installer")
        cSettings.DeleteSettingByName("UpdaterLastCheck")
        F.TimerUpdate.Interval = 50
        PumpUntil(Function() F.tssStatus.Text.Contains("available"))
        Assert.Equal("99.1 is available. Click here for details.", F.tssStatus.Text)

        WithDialog(Of LibSpacejockWin.frmUpdater)(Sub()
                                                      F.tssStatus.PerformClick()
                                                      PumpUntil(Function() F.tssStatus.Text.Contains("downloaded"))
                                                  End Sub,
                                                  Sub(D)
                                                      Assert.Equal("Faster saving.", D.Controls.OfType(Of TextBox).Single.Text)
                                                      D.Controls.OfType(Of Button).Single(Function(B) B.Text = "Download").PerformClick()
                                                  End Sub)
        Dim Installer As String = Path.Combine(yWriter7.DATAPATH, F.ProgName & "Upd.exe")
        Assert.Equal("installer", File.ReadAllText(Installer))
        Assert.Equal(Installer, GetType(yWriter7.frmMain).GetField("RunOnExit", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(F))
    End Sub

    ''' <summary>"No newer version" (beta channel, Debug menu) and "server not reachable" (Tools menu) each give
    ''' their message and status.</summary>
    <Fact>
    Public Sub LatestVersionAndUnreachableServerEachGiveTheirMessage()
        ServeUpdates("beta/version.txt", LibSpacejockWin.App.App.Version)
        Dim Message As String = ""
        Dim Check = Sub(Item As ToolStripMenuItem)
                        Message = ""
                        WithDialog(Of Form)(Sub()
                                                Item.PerformClick()
                                                PumpUntil(Function() Message <> "")
                                            End Sub, Sub(D)
                                                         Message = MessageText(D)
                                                         D.Close()
                                                     End Sub)
                    End Sub
        Check(F.CheckForBETAVersionToolStripMenuItem)
        Assert.StartsWith("You have the latest version of " & F.ProgName, Message)
        Assert.Equal("You have the latest version", F.tssStatus.Text)

        cSettings.sSet("UpdateServer", "http://127.0.0.1:" & FreePort() & "/")
        Check(F.mnuCheckVersion)
        Assert.StartsWith("Unable to check for updates: ", Message)
        Assert.Equal("Update check failed", F.tssStatus.Text)
    End Sub

    ''' <summary>A name and serial typed into Register are refused, so the title keeps the unregistered text;
    ''' About turns its link into "Register ..." and opens the register page.</summary>
    <Fact>
    Public Sub RegistrationIsRefusedAndAboutLinksToRegistering()
        WithDialog(Of LibSpacejockWin.frmReg)(Sub() F.RegisterToolStripMenuItem.PerformClick(),
                                              Sub(D)
                                                  Dim Boxes = D.Controls(0).Controls.OfType(Of TextBox).ToArray
                                                  Boxes(0).Text = "Ann Author"
                                                  Boxes(1).Text = "1234-5678-9012"
                                                  D.AcceptButton.PerformClick()
                                              End Sub)
        Assert.False(yWriter7.Registered)
        Assert.EndsWith(" (Unregistered Version - click Help then Register to support this software)", F.Text)

        F.mnuAbout.PerformClick()
        Using About = Application.OpenForms.OfType(Of LibSpacejockWin.frmAbout).Single
            Dim Link = About.Controls(0).Controls.OfType(Of LinkLabel).Single
            Assert.Equal("Register " & F.ProgName, Link.Text)
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Link, {New LinkLabelLinkClickedEventArgs(Link.Links(0))})
        End Using
        Assert.Equal({"http://www.author.example/" & F.ProgName & "_Register.html"}, Opened(1))
    End Sub

    ''' <summary>Keyboard shortcuts and command-line options are shown as text; the manuals, the sample project and
    ''' every web link (the two author links included) are handed to the system's opener as the code names them.</summary>
    <Fact>
    Public Sub HelpAndLinksOpenWhatTheCodeNames()
        Dim Texts As New List(Of String)
        For Each Item In {F.KeyboardShortcutsToolStripMenuItem, F.CommandlineOptionsToolStripMenuItem, F.ViewYWriter7SampleProjectZIPFileToolStripMenuItem}
            WithDialog(Of Form)(Sub() Item.PerformClick(), Sub(D)
                                                               Texts.Add(MessageText(D))
                                                               D.Close()
                                                           End Sub)
        Next
        Assert.Contains("Ctrl+Shift+S - Save project", Texts(0))
        Assert.Contains("/EBOOK [ExporterName] will compile the specified project to ebook", Texts(1))
        For Each Item In {F.mnuManual, F.ManualGermanHTMLToolStripMenuItem, F.QuickstartGuidePDFToolStripMenuItem, F.mnuYWWebPage,
                          F.LikeYWriterOnFacebookToolStripMenuItem, F.PrinomexLordeliaOnTwitterToolStripMenuItem, F.YWriterWikiToolStripMenuItem,
                          F.mnuGoogleGroup, F.mnuWritingArticles, F.RecommendedBooksOnWritingToolStripMenuItem,
                          F.PrinomexLordeliaHowToWriteANovelToolStripMenuItem, F.AndroidIOSKindleVersionOutNowToolStripMenuItem}
            Item.PerformClick()
        Next
        Dim AppPath As String = LibSpacejockWin.App.App.Path, Title As String = LibSpacejockWin.App.App.Title
        Dim Expected As String() = {Path.Combine(AppPath, "yW7 Sample Project.zip"), Path.Combine(AppPath, "help", "index.htm"),
            Path.Combine(AppPath, "help", "index_ger.htm"), "http://quickguide.example/q", "http://www.author-com.example/yWriter5.html?" & Title,
            "http://www.facebook.com/exampleauthor", "http://www.twitter.com/example_author", "http://wiki.example/ywriter/",
            "http://groups.google.com/group/ywriter", "http://www.author.example/Articles.html?" & Title,
            "http://www.penname.example/OtherBooks.html?" & Title, "http://www.author.example/HowToWriteANovel.html?yWriter",
            "http://www.novel-software.example/yWriter.html"}
        Assert.Equal(Expected.OrderBy(Function(S) S), Opened(Expected.Length).OrderBy(Function(S) S))
    End Sub

    ''' <summary>Help > Manual and the sample project item name files beside the program; the sample zip,
    ''' extracted into an empty folder, opens through Project > Open Project with its chapter and two scenes.</summary>
    <Fact>
    Public Sub ManualAndSampleProjectAreFilesBesideTheProgram()
        F.mnuManual.PerformClick()
        Answering(Sub() F.ViewYWriter7SampleProjectZIPFileToolStripMenuItem.PerformClick(), Reply(DialogResult.OK))
        ' The runner runs a shadow copy of the assemblies alone: the files are looked for in the program's own folder.
        Dim Program As String = Path.GetDirectoryName(New Uri(GetType(yWriter7.frmMain).Assembly.CodeBase).LocalPath)
        Dim Files As String() = Opened(2).Select(Function(S) S.Replace(LibSpacejockWin.App.App.Path, Program)).ToArray
        Assert.Equal(2, Files.Length)
        Assert.All(Files, Sub(S) Assert.True(File.Exists(S), S))
        Dim Folder As String = NewFolder()
        Compression.ZipFile.ExtractToDirectory(Files.Single(Function(S) S.EndsWith(".zip")), Folder)
        Answering(Sub() F.mnuLoadProj.PerformClick(), PickFile(Directory.GetFiles(Folder, "*.yw7", SearchOption.AllDirectories).Single))
        Assert.Equal({1, 2}, {F.SJLChapters.Items.Count, F.SJLScenes.Items.Count})
    End Sub

End Class

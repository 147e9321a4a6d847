Imports System.Diagnostics
Imports System.Runtime.InteropServices

''' <summary>
''' [start]: the program opens its main window on the project named on its command line; closing that window
''' saves, backs up, unlocks and ends the program, so it runs as a child process and is closed through X as a window
''' manager closes a window.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowLoadsTheProjectOnTheCommandLine()
        ' The shared helper writes the sample project, with chapters "Chapter One" and "Chapter
        ' Two" and three scenes. StartMainWindow then shows the window with that path as its only
        ' command-line argument and pumps messages, so Load has run before the asserts.
        Dim ProjectFile As String = WriteSampleProject(NewFolder())
        Dim F As yWriter7.frmMain = StartMainWindow(ProjectFile)
        Try
            ' Loading must keep the exact path given on the command line, not a resolved or copied
            ' one.
            Assert.Equal(ProjectFile, F.cProject.FileWithPath)
            Assert.Equal(2, F.SJLChapters.Items.Count)
            ' Only the actual texts are sorted; the expected array is already in sorted order, so
            ' list order is not tested.
            Assert.Equal({"Chapter One", "Chapter Two"}, F.SJLChapters.Items.Select(Function(R) R.Text).OrderBy(Function(T) T))
            ' Two of the sample's three scenes are expected in the scene list.
            Assert.Equal(2, F.SJLScenes.Items.Count)
        Finally
            ' Disposing in Finally releases the window even when an assertion fails.
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindowStoresTheLayoutBacksUpUnlocksAndEnds()
        Dim Folder As String = NewFolder()
        Dim ProjectFile As String = WriteSampleProject(Folder)
        Dim Config As String = NewFolder()
        ' Windows already titled "Sample by" before the start are set aside, so a window left by
        ' another run is not taken for this one.
        Dim Before As List(Of IntPtr) = WindowsTitled("Sample by")
        ' UseShellExecute must be False for EnvironmentVariables to apply. Both paths are quoted
        ' so spaces in them survive.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "yWriter7.exe") & """ """ & ProjectFile & """") With {.UseShellExecute = False}
        ' The child gets an empty config folder of its own, so its ini and log can be read
        ' afterwards.
        Info.EnvironmentVariables("XDG_CONFIG_HOME") = Config
        Using Run As Process = Process.Start(Info)
            Try
                Dim Main As IntPtr = IntPtr.Zero
                ' The loop polls up to 600 times at 100 ms, about 60 s. It ends early if the
                ' program exits, leaving Main at Zero for the assert below.
                For I As Integer = 1 To 600
                    Main = WindowsTitled("Sample by").Except(Before).FirstOrDefault()
                    If Main <> IntPtr.Zero OrElse Run.HasExited Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.NotEqual(IntPtr.Zero, Main)
                Assert.True(File.Exists(ProjectFile & ".lock"), "not locked while open")
                ' Closing through X makes the program take the same close path as a user closing
                ' the window.
                SendDeleteWindow(Main)
                ' (the exit code is not checked: Mono's own finalizers may fail after End, see README)
                Assert.True(Run.WaitForExit(60000), "still running")
            Finally
                ' Killing the process here keeps a failed test from leaving a mono process
                ' running.
                If Not Run.HasExited Then Run.Kill()
            End Try
        End Using
        Assert.False(File.Exists(ProjectFile & ".lock"))
        Assert.True(File.Exists(Path.Combine(Folder, "Sample.V7.bak")), "no alternative backup")
        ' The ini and the log are found under the folder given in XDG_CONFIG_HOME.
        Dim Ini As String = File.ReadAllText(Path.Combine(Config, "yWriter7", "yWriter7.ini"))
        Assert.Contains("Main_WinWidth=", Ini)
        Assert.Contains("MainChapSJ_Columns=", Ini)
        ' TrimEnd drops a trailing newline that would defeat EndsWith.
        Assert.EndsWith("Closed down yWriter7", File.ReadAllText(Path.Combine(Config, "yWriter7", "Log.txt")).TrimEnd())
    End Sub

#Region "X: finding a window by its title and asking it to close"

    ''' <summary>
    ''' Declare without Ansi or Unicode marshals strings as ANSI, which is what XInternAtom reads.
    ''' </summary>
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal Name As IntPtr) As IntPtr
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal Display As IntPtr) As IntPtr
    ''' <summary>
    ''' On success Children points to an array that Xlib allocates and the caller frees with XFree.
    ''' </summary>
    Private Declare Function XQueryTree Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Root As IntPtr, ByRef Parent As IntPtr, ByRef Children As IntPtr, ByRef Count As Integer) As Integer
    Private Declare Function XFetchName Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Name As IntPtr) As Integer
    Private Declare Function XFree Lib "libX11.so.6" (ByVal Data As IntPtr) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Name As String, ByVal OnlyIfExists As Integer) As IntPtr
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Propagate As Integer, ByVal Mask As IntPtr, ByRef Message As XClientMessageEvent) As Integer
    Private Declare Function XFlush Lib "libX11.so.6" (ByVal Display As IntPtr) As Integer

    ''' <summary>An XClientMessageEvent, as long as an XEvent (24 longs).</summary>
    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XClientMessageEvent
        ''' <summary>
        ''' Sequential layout pads after each Integer so that each IntPtr is aligned, as in C. On
        ''' 64-bit the fields match the C struct, and Size 192 (24 × 8 bytes) fills the whole XEvent
        ''' that XSendEvent copies.
        ''' </summary>
        Public EventType As Integer
        Public Serial As IntPtr
        Public SendEvent As Integer
        Public Display As IntPtr
        Public Window As IntPtr
        Public MessageType As IntPtr
        Public Format As Integer
        ''' <summary>
        ''' Data0 is the first long of the data. For WM_PROTOCOLS it carries the protocol atom, and
        ''' the rest stays zero.
        ''' </summary>
        Public Data0 As IntPtr
    End Structure

    ''' <summary>The windows of the display whose title starts with Start.</summary>
    Private Shared Function WindowsTitled(ByVal Start As String) As List(Of IntPtr)
        Dim Found As New List(Of IntPtr)
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' Visit is declared before it is assigned so the lambda can call itself, walking the
        ' window tree depth-first from the root.
        Dim Visit As Action(Of IntPtr) = Nothing
        Visit = Sub(Window)
                    Dim Name As IntPtr, Root As IntPtr, Parent As IntPtr, Children As IntPtr, Count As Integer
                    ' A window without a name returns 0 or a null pointer and is only descended
                    ' into.
                    If XFetchName(Display, Window, Name) <> 0 AndAlso Name <> IntPtr.Zero Then
                        If Marshal.PtrToStringAnsi(Name).StartsWith(Start) Then Found.Add(Window)
                        XFree(Name)
                    End If
                    ' When the query fails, the window's subtree is skipped.
                    If XQueryTree(Display, Window, Root, Parent, Children, Count) = 0 Then Exit Sub
                    For I As Integer = 0 To Count - 1
                        ' Each child is a Window id, read at pointer size.
                        Visit(Marshal.ReadIntPtr(Children, I * IntPtr.Size))
                    Next
                    ' With no children the pointer can be null.
                    If Children <> IntPtr.Zero Then XFree(Children)
                End Sub
        Visit(XDefaultRootWindow(Display))
        XCloseDisplay(Display)
        Return Found
    End Function

    ''' <summary>Sends Window the WM_DELETE_WINDOW message a window manager sends when the user closes a window.</summary>
    Private Shared Sub SendDeleteWindow(ByVal Window As IntPtr)
        Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' 33 is the X ClientMessage event type. Format 32 makes the data longs.
        Dim Message As New XClientMessageEvent With {.EventType = 33, .Window = Window, .Format = 32,
            .MessageType = XInternAtom(Display, "WM_PROTOCOLS", 0), .Data0 = XInternAtom(Display, "WM_DELETE_WINDOW", 0)}
        ' With an empty mask and no propagation, the event goes to the client that created the
        ' window.
        XSendEvent(Display, Window, 0, IntPtr.Zero, Message)
        ' XFlush sends the event to the server now.
        XFlush(Display)
        XCloseDisplay(Display)
    End Sub

#End Region

End Class

Imports System.Collections.ObjectModel
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Shared by the tests: a sample project written by LibYW7's own code, and the program's main window started the way
''' the program starts it (frmMain_Load with the project file as its command-line argument).
''' </summary>
Friend Module TestSupport

    ''' <summary>A new empty folder under the temp folder.</summary>
    Public Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "yw7test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' Writes Sample.yw7 into Folder: chapters "Chapter One" (scenes "Arrival", "Storm") and "Chapter Two" (scene
    ''' "Departure"), the character Anna (viewpoint of Arrival), the location Harbour, the item Lantern, the note Research.
    ''' </summary>
    Public Function WriteSampleProject(ByVal Folder As String) As String
        Dim P As New clsProject
        P.StopAutoSaveTimer()
        P.Title = "Sample"
        P.AuthorName = "A. Writer"
        Dim Ch1 As Integer = P.AddNewChapter()
        P.ChapterByID(Ch1).Title = "Chapter One"
        Dim Ch2 As Integer = P.AddNewChapter()
        P.ChapterByID(Ch2).Title = "Chapter Two"
        Dim CharID As Integer = P.AddNewChar()
        P.CharByID(CharID).Title = "Anna"
        Dim LocID As Integer = P.AddNewLocation(False)
        P.LocationByID(LocID).Title = "Harbour"
        Dim ItemID As Integer = P.AddNewItem(False)
        P.ItemByID(ItemID).Title = "Lantern"
        Dim Note As New clsNote
        Note.Title = "Research"
        Note.DescText = "Tides at night."
        P.AddNote(Note)
        Dim Sc1 As Integer = P.AddNewScene(Ch1)
        With P.SceneByID(Sc1)
            .Title = "Arrival"
            .Markup = "Anna came to the [b]harbour[/b] with the [i]lantern[/i]."
            .AddCharByID(CharID)
            .AddLocationByID(LocID)
            .AddItemByID(ItemID)
        End With
        Dim Sc2 As Integer = P.AddNewScene(Ch1)
        P.SceneByID(Sc2).Title = "Storm"
        P.SceneByID(Sc2).Markup = "The storm broke at night."
        Dim Sc3 As Integer = P.AddNewScene(Ch2)
        P.SceneByID(Sc3).Title = "Departure"
        P.SceneByID(Sc3).Markup = "She left at dawn."
        P.FileWithPath = Path.Combine(Folder, "Sample.yw7")
        If Not P.CriticalSave() Then Throw New IOException("Sample project not saved")
        Return P.FileWithPath
    End Function

    Public Class TestCommandLine
        Inherits ConsoleApplicationBase
        Public Sub New(ByVal Args As String())
            InternalCommandLine = New ReadOnlyCollection(Of String)(Args)
        End Sub
    End Class

    Private ReadOnly Started As New List(Of yWriter7.frmMain)

    ''' <summary>
    ''' A new main window, as at a new start of the program. The main window keeps its update queue and refresh flags
    ''' in a module, so the windows of earlier tests go first, cut off from their projects' events and with their queue
    ''' timers stopped (a timer that an event restarts after Dispose goes on taking the new window's updates), and the
    ''' queue, the flags and project events are as at a start.
    ''' </summary>
    Public Function NewMainWindow() As yWriter7.frmMain
        For Each Left As yWriter7.frmMain In Started
            Left.Dispose()
            Left.cProject = Nothing
            Left.TimerHandleQ.Stop()
        Next
        Started.Clear()
        yWriter7.MainFormSubs.modMainDisplay.colUpdateQ.Clear()
        yWriter7.MainFormSubs.modMainDisplay.TurnOffAll()
        yWriter7.MainFormSubs.modMainDisplay.IgnoreProjectEvents = False
        Started.Add(New yWriter7.frmMain)
        Return Started(0)
    End Function

    ''' <summary>
    ''' Starts the main window as the program does, with Args as its command line and fresh settings (a new folder,
    ''' none held), and waits until its Load has run.
    ''' </summary>
    Public Function StartMainWindow(ByVal ParamArray Args As String()) As yWriter7.frmMain
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", NewFolder())
        LibSpacejock.Globals.modGlobals.cSettings = New LibSpacejock.clsSettings
        LibSpacejockWin.modMy.MyApplication = New TestCommandLine(Args)
        Dim F As yWriter7.frmMain = NewMainWindow()
        F.Show()
        Pump()
        Return F
    End Function

    ''' <summary>Lets the message loop run until Done holds, 10 seconds at most (the main window refreshes from a queue).</summary>
    Public Sub PumpUntil(ByVal Done As Func(Of Boolean))
        For I As Integer = 1 To 200
            If Done() Then Exit Sub
            Pump(50)
        Next
    End Sub

    ''' <summary>Runs xdotool's Commands (the mouse and keys themselves, through X), the messages pumped meanwhile.</summary>
    Public Sub XInput(ByVal Commands As String)
        Using X As Process = Process.Start("xdotool", Commands)
            PumpUntil(Function() X.HasExited)
        End Using
    End Sub

    ''' <summary>Lets the message loop run for a while.</summary>
    Public Sub Pump(Optional ByVal Milliseconds As Integer = 300)
        Dim Until As Date = Now.AddMilliseconds(Milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < Until
    End Sub

    ''' <summary>
    ''' Runs Open, which shows a modal window (a form of the program, a file dialog or a message box), and hands the
    ''' first shown modal window of type T to Answer, which fills it in and closes it.
    ''' </summary>
    Public Sub WithDialog(Of T As Form)(ByVal Open As Action, ByVal Answer As Action(Of T))
        Dim Answered As Boolean = False
        Dim Watch As New Timer With {.Interval = 50}
        AddHandler Watch.Tick, Sub()
                                   If Answered Then Exit Sub
                                   For Each F As Form In Application.OpenForms
                                       If TypeOf F Is T AndAlso F.Visible AndAlso F.Modal Then
                                           Answered = True
                                           Watch.Stop()
                                           Answer(CType(F, T))
                                           Exit For
                                       End If
                                   Next
                               End Sub
        Watch.Start()
        Try
            Open()
        Finally
            Watch.Stop()
            Watch.Dispose()
        End Try
        If Not Answered Then Throw New InvalidOperationException("No " & GetType(T).Name & " was shown")
    End Sub

    ''' <summary>
    ''' Runs Open and hands each new modal window it shows (a form of the program, a message box, a file dialog), in
    ''' the order shown, to the next of Answers. Each answer runs from the message loop, so a window it opens is found
    ''' by the ticks of its own modal loop and answered next. A modal window beyond the answers, or one still open
    ''' after 30 s, is cancelled and fails the test; an answer that throws cancels its window and fails the test.
    ''' </summary>
    Public Sub Answering(ByVal Open As Action, ByVal ParamArray Answers As Action(Of Form)())
        Dim Before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim Seen As New List(Of Form)
        Dim Unexpected As New List(Of String)
        Dim Deadline As Date = Now.AddSeconds(30)
        Dim Watch As New Timer With {.Interval = 50}
        AddHandler Watch.Tick, Sub()
                                   For Each D As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Before.Contains(D) OrElse Not D.Visible OrElse Not D.Modal Then Continue For
                                       If Seen.Contains(D) Then
                                           If Now < Deadline Then Continue For
                                           Unexpected.Add("Still open: " & D.Text)
                                           D.DialogResult = DialogResult.Cancel
                                       ElseIf Seen.Count = Answers.Length Then
                                           Seen.Add(D)
                                           Unexpected.Add(D.Text & ": " & String.Join(" ", D.Controls.Cast(Of Control).Select(Function(C) C.Text)))
                                           D.DialogResult = DialogResult.Cancel
                                       Else
                                           Seen.Add(D)
                                           Dim Answer As Action(Of Form) = Answers(Seen.Count - 1)
                                           D.BeginInvoke(Sub()
                                                             Try
                                                                 Answer(D)
                                                             Catch ex As Exception
                                                                 Unexpected.Add("Answer failed: " & ex.ToString())
                                                                 D.DialogResult = DialogResult.Cancel
                                                             End Try
                                                         End Sub)
                                       End If
                                       Exit For
                                   Next
                               End Sub
        Watch.Start()
        Try
            Open()
            Pump()
        Finally
            Watch.Stop()
            Watch.Dispose()
        End Try
        Assert.Empty(Unexpected)
        Assert.Equal(Answers.Length, Seen.Count)
    End Sub

    ''' <summary>Answers a message box with Result.</summary>
    Public Function Reply(ByVal Result As DialogResult) As Action(Of Form)
        Return Sub(D) D.DialogResult = Result
    End Function

    ''' <summary>Answers a file dialog with Name (several files as "a" "b").</summary>
    Public Function PickFile(ByVal Name As String) As Action(Of Form)
        Return Sub(D)
                   D.Controls.OfType(Of ComboBox)().First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = Name
                   CType(D.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Answers a message box: adds its text to Text and presses OK.</summary>
    Public Function Read(ByVal Text As List(Of String)) As Action(Of Form)
        Return Sub(Box)
                   Text.Add(MessageText(Box))
                   Box.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>The text of a message box (Mono's message box form keeps it in msgbox_text).</summary>
    Public Function MessageText(ByVal Box As Form) As String
        Return CStr(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
    End Function

    Public Function AllControls(ByVal C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(AllControls(X)))
    End Function

    ''' <summary>Clicks the button captioned Caption (a message box's, an input box's or a dialog's).</summary>
    Public Sub Click(ByVal Box As Form, ByVal Caption As String)
        AllControls(Box).OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = Caption).PerformClick()
    End Sub

    ''' <summary>Raises a control's own event method (OnClick, OnMouseDown ...) as the mouse or keyboard does.</summary>
    Public Sub Raise(ByVal C As Control, ByVal Method As String, ByVal Args As EventArgs)
        C.GetType().GetMethod(Method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {Args})
    End Sub

    ''' <summary>
    ''' Puts a stand-in xdg-open first on the PATH, before the recording one build.sh gives: it runs Script with the
    ''' path or address to open as $1, by default adding it to a file of its own; returns that file.
    ''' </summary>
    Public Function StandInOpener(Optional ByVal Script As String = Nothing) As String
        Dim Folder As String = NewFolder()
        Dim Record As String = Path.Combine(Folder, "opened.txt")
        File.WriteAllText(Path.Combine(Folder, "xdg-open"), "#!/bin/sh" & vbLf & If(Script, "echo ""$1"" >> '" & Record & "'") & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & Path.Combine(Folder, "xdg-open") & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Record
    End Function

End Module

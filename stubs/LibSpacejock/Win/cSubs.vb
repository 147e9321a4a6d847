' Replacement for the maker's support library (stubs/LibSpacejock): LibSpacejockWin.cSubs, mouse cursor and system details.
Namespace LibSpacejockWin.cSubs

    Public Module modSubs

        ''' <summary>Shows the wait cursor.</summary>
        Public Sub BusyMouse()
            Cursor.Current = Cursors.WaitCursor
            Application.UseWaitCursor = True
        End Sub

        ''' <summary>Shows the working-in-background cursor.</summary>
        Public Sub BusyBGmouse()
            Cursor.Current = Cursors.AppStarting
        End Sub

        ''' <summary>Shows the normal cursor again.</summary>
        Public Sub NormalMouse()
            Application.UseWaitCursor = False
            Cursor.Current = Cursors.Default
        End Sub

        ''' <summary>True while the program runs under a debugger.</summary>
        Public Function InIDE() As Boolean
            Return Debugger.IsAttached
        End Function

        ''' <summary>Lines describing this system, for the log.</summary>
        Public Function SystemData() As String
            Dim s As New Text.StringBuilder
            s.AppendLine("Program: " & LibSpacejockWin.App.App.Title & " " & LibSpacejockWin.App.App.Version)
            s.AppendLine("Folder: " & LibSpacejockWin.App.App.Path)
            s.AppendLine("OS: " & Environment.OSVersion.ToString & If(Environment.Is64BitOperatingSystem, " (64 bit)", ""))
            s.AppendLine("Runtime: " & If(LibSpacejockWin.App.App.IsMono, "Mono ", ".NET ") & Environment.Version.ToString)
            s.AppendLine("Computer: " & Environment.MachineName)
            s.AppendLine("Culture: " & If(Globalization.CultureInfo.CurrentCulture.Name = "", "invariant", Globalization.CultureInfo.CurrentCulture.Name))
            Dim Scr As Screen = Screen.PrimaryScreen
            If Scr IsNot Nothing Then s.Append("Screen: " & Scr.Bounds.Width & "x" & Scr.Bounds.Height)
            Return s.ToString
        End Function

    End Module

End Namespace

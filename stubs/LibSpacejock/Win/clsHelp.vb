' Replacement for the maker's support library (stubs/LibSpacejock): clsHelp (global cHelp), opening the help pages.
Namespace LibSpacejockWin

    Public Class clsHelp

        ''' <summary>Opens the help file (by default help\index.htm in the program's folder) with the system's viewer (cFile.RunFile).</summary>
        Public Sub ShowHelp(Optional ByVal HelpFile As String = "")
            If HelpFile = "" Then HelpFile = IO.Path.Combine(IO.Path.Combine(LibSpacejockWin.App.App.Path, "help"), "index.htm")
            LibSpacejock.Globals.modGlobals.cFile.RunFile(HelpFile)
        End Sub

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): modMy, the My.Computer and My.Application objects for library callers.
Namespace LibSpacejockWin

    Public Module modMy
        ''' <summary>Keyboard, clipboard, file system ... (as My.Computer).</summary>
        Public MyComputer As New Microsoft.VisualBasic.Devices.Computer

        ''' <summary>CommandLineArgs: the program's arguments without the program itself (as My.Application).</summary>
        Public MyApplication As New Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase
    End Module

End Namespace

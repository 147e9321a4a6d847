' Replacement for the maker's support library (stubs/LibSpacejock): LibSpacejockWin.App.App, facts about the running program.
Imports System.Reflection

Namespace LibSpacejockWin.App

    ''' <summary>
    ''' Title, version, folder and file name of the program (the exe's assembly), reached as LibSpacejockWin.App.App.X
    ''' or LibSpacejockWin.App.X.
    ''' </summary>
    Public Module App

        Friend Function ProgramAssembly() As Assembly
            Dim a As Assembly = Assembly.GetEntryAssembly()
            If a Is Nothing Then a = Assembly.GetExecutingAssembly()
            Return a
        End Function

        ''' <summary>The program's title (its assembly title, else its assembly name).</summary>
        Public Function Title() As String
            Dim a As Assembly = ProgramAssembly()
            Dim t As AssemblyTitleAttribute = CType(Attribute.GetCustomAttribute(a, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
            If t IsNot Nothing AndAlso t.Title <> "" Then Return t.Title
            Return a.GetName.Name
        End Function

        ''' <summary>The program's version as major.minor.build (e.g. "7.1.0").</summary>
        Public Function Version() As String
            Return ProgramAssembly.GetName.Version.ToString(3)
        End Function

        ''' <summary>The folder the program runs from, without a trailing separator.</summary>
        Public Function Path() As String
            Dim Location As String = ProgramAssembly.Location
            If Location = "" Then Return AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
            Return IO.Path.GetDirectoryName(Location)
        End Function

        ''' <summary>The program's file name without folder or extension (e.g. "yWriter7").</summary>
        Public Function ExeRoot() As String
            Dim Location As String = ProgramAssembly.Location
            If Location = "" Then Return ProgramAssembly.GetName.Name
            Return IO.Path.GetFileNameWithoutExtension(Location)
        End Function

        ''' <summary>True when running on the Mono runtime.</summary>
        Public Function IsMono() As Boolean
            Return Type.GetType("Mono.Runtime") IsNot Nothing
        End Function

        ''' <summary>The name of this computer.</summary>
        Public Function ComputerName() As String
            Return Environment.MachineName
        End Function

    End Module

End Namespace

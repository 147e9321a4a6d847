''' <summary>
''' Returns the major version of the assembly containing this code, read via reflection.
''' </summary>
Module modVersion

    Public Function yWriterVersion() As Integer
        Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major
    End Function

End Module

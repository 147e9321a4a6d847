' Replacement for the maker's support library (stubs/LibSpacejock): clsSpecialFolders (global cSpecialFolders), the user's folders.
Namespace LibSpacejockWin

    Public Class clsSpecialFolders

        ''' <summary>The user's documents folder.</summary>
        Public Function MyDocsFolder() As String
            Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End Function

        ''' <summary>The program's folder under the user's local application data (…\yWriter7).</summary>
        Public Function LocalAppFolderNoVersion() As String
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), LibSpacejockWin.App.App.ExeRoot)
        End Function

        ''' <summary>The folder of this version of the program under the local one (…\yWriter7\7.1.0).</summary>
        Public Function LocalAppFolderWithVersion() As String
            Return IO.Path.Combine(LocalAppFolderNoVersion(), LibSpacejockWin.App.App.Version)
        End Function

    End Class

End Namespace

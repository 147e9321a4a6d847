' Replacement for the maker's support library (stubs/LibSpacejock): clsFindSettingsFolder, where the program keeps its settings.
Namespace LibSpacejockWin

    Public Class clsFindSettingsFolder

        ''' <summary>
        ''' The settings folder: the program's own folder when UseProgramFolder is True or when IniName already lies there
        ''' (a portable install); otherwise the folder named after IniName (without extension) under the user's
        ''' application data (e.g. …\yWriter7 for yWriter7.ini). The folder is not created here.
        ''' </summary>
        Public Function FindSettingsFolder(ByVal IniName As String, ByVal UseProgramFolder As Boolean) As String
            Dim ProgFolder As String = LibSpacejockWin.App.App.Path
            If UseProgramFolder OrElse IO.File.Exists(IO.Path.Combine(ProgFolder, IniName)) Then Return ProgFolder
            Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), IO.Path.GetFileNameWithoutExtension(IniName))
        End Function

    End Class

End Namespace

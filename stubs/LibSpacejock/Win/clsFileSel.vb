' Replacement for the maker's support library (stubs/LibSpacejock): clsFileSel (global cFileSel), the file and folder dialogs.
Namespace LibSpacejockWin

    ''' <summary>
    ''' Open/save/folder dialogs. Extension lists are "*.rtf;*.docx" (";" or "|" between patterns); a filter is the dialog's
    ''' "Description|patterns" text. Every function returns "" when the user cancels.
    ''' </summary>
    Public Class clsFileSel

        ''' <summary>Asks for an existing file in StartFolder matching Extensions.</summary>
        Public Function AskForFilename(ByVal Title As String, ByVal StartFolder As String, ByVal Extensions As String) As String
            Return AskForFilename(Title, "", StartFolder, Extensions)
        End Function

        ''' <summary>Asks for an existing file, offering DefaultFile in StartFolder; Filter replaces the one built from Extensions.</summary>
        Public Function AskForFilename(ByVal Title As String, ByVal DefaultFile As String, ByVal StartFolder As String, ByVal Extensions As String, Optional ByVal Filter As String = "") As String
            If Filter = "" Then Filter = FilterFromExtensions(Extensions)
            Return OpenOne(Title, StartFolder, DefaultFile, Filter)
        End Function

        ''' <summary>Asks for an existing file in Folder matching Extensions.</summary>
        Public Function GetFile(ByVal Folder As String, ByVal Extensions As String) As String
            Return OpenOne("", Folder, "", FilterFromExtensions(Extensions))
        End Function

        ''' <summary>Asks for an existing file, offering DefaultFile in Folder; FilterOrExtensions is a filter or an extension list.</summary>
        Public Function GetFile(ByVal Folder As String, ByVal DefaultFile As String, ByVal Title As String, ByVal FilterOrExtensions As String) As String
            Return OpenOne(Title, Folder, DefaultFile, AsFilter(FilterOrExtensions))
        End Function

        ''' <summary>Asks for an existing file with the given filter (Extensions is not needed beside it).</summary>
        Public Function GetFileWithFilter(ByVal Folder As String, ByVal DefaultFile As String, ByVal Title As String, ByVal Extensions As String, ByVal Filter As String) As String
            If Filter = "" Then Filter = FilterFromExtensions(Extensions)
            Return OpenOne(Title, Folder, DefaultFile, Filter)
        End Function

        ''' <summary>Asks for one or more existing files; the 1-based collection is empty when the user cancels.</summary>
        Public Function GetFiles(ByVal Folder As String, ByVal Title As String, ByVal Extensions As String) As LibSpacejock.clsCollection(Of String)
            Dim Result As New LibSpacejock.clsCollection(Of String)
            Using dlg As New OpenFileDialog
                dlg.Title = Title
                dlg.Filter = FilterFromExtensions(Extensions)
                dlg.Multiselect = True
                dlg.CheckFileExists = True
                If Folder <> "" AndAlso IO.Directory.Exists(Folder) Then dlg.InitialDirectory = Folder
                If dlg.ShowDialog = DialogResult.OK Then
                    For Each f As String In dlg.FileNames
                        Result.Add(f)
                    Next
                End If
            End Using
            Return Result
        End Function

        ''' <summary>Asks for a file to write, offering DefaultFile in Folder; replacing an existing file must be confirmed.</summary>
        Public Function GetOutputFilename(ByVal Title As String, ByVal Folder As String, ByVal DefaultFile As String, ByVal Extensions As String) As String
            Return GetOutputFilename(Title, Folder, DefaultFile, Extensions, "", True)
        End Function

        ''' <summary>Asks for a file to write; with AskOverwrite the user must confirm replacing an existing file.</summary>
        Public Function GetOutputFilename(ByVal Title As String, ByVal Folder As String, ByVal DefaultFile As String, ByVal Extensions As String, ByVal AskOverwrite As Boolean) As String
            Return GetOutputFilename(Title, Folder, DefaultFile, Extensions, "", AskOverwrite)
        End Function

        ''' <summary>Asks for a file to write with the given filter (built from Extensions when empty).</summary>
        Public Function GetOutputFilename(ByVal Title As String, ByVal Folder As String, ByVal DefaultFile As String, ByVal Extensions As String, ByVal Filter As String, ByVal AskOverwrite As Boolean) As String
            If Filter = "" Then Filter = FilterFromExtensions(Extensions)
            Using dlg As New SaveFileDialog
                dlg.Title = Title
                dlg.Filter = Filter
                dlg.FileName = DefaultFile
                dlg.OverwritePrompt = AskOverwrite
                Dim Ext As String = FirstExtension(Extensions)
                If Ext <> "" Then
                    dlg.DefaultExt = Ext
                    dlg.AddExtension = True
                End If
                If Folder <> "" AndAlso IO.Directory.Exists(Folder) Then dlg.InitialDirectory = Folder
                If dlg.ShowDialog = DialogResult.OK Then Return dlg.FileName
            End Using
            Return ""
        End Function

        ''' <summary>Asks for a folder, starting at StartFolder; ShowNewFolderButton lets the user create one.</summary>
        Public Function GetPath(ByVal StartFolder As String, ByVal ShowNewFolderButton As Boolean) As String
            Return GetPath(StartFolder, "", ShowNewFolderButton)
        End Function

        ''' <summary>Asks for a folder, with Description above the tree.</summary>
        Public Function GetPath(ByVal StartFolder As String, ByVal Description As String, ByVal ShowNewFolderButton As Boolean) As String
            Using dlg As New FolderBrowserDialog
                dlg.Description = Description
                dlg.ShowNewFolderButton = ShowNewFolderButton
                If StartFolder <> "" AndAlso IO.Directory.Exists(StartFolder) Then dlg.SelectedPath = StartFolder
                If dlg.ShowDialog = DialogResult.OK Then Return dlg.SelectedPath
            End Using
            Return ""
        End Function

        ''' <summary>"(*.rtf, *.txt)|*.rtf;*.txt" for the extensions {"rtf", "txt"}: a description and its patterns, for a filter.</summary>
        Public Function BuildFilter(ByVal Extensions As String()) As String
            Dim Patterns As String() = Array.ConvertAll(Extensions, Function(e) "*." & e.TrimStart("*"c, "."c))
            Return "(" & String.Join(", ", Patterns) & ")|" & String.Join(";", Patterns)
        End Function

        ''' <summary>"*.rtf;*.txt" for the extensions {"rtf", "txt"}.</summary>
        Public Function BuildExtensionList(ByVal Extensions As String()) As String
            Return String.Join(";", Array.ConvertAll(Extensions, Function(e) "*." & e.TrimStart("*"c, "."c)))
        End Function

        Private Function OpenOne(ByVal Title As String, ByVal Folder As String, ByVal DefaultFile As String, ByVal Filter As String) As String
            Using dlg As New OpenFileDialog
                dlg.Title = Title
                dlg.Filter = Filter
                dlg.FileName = DefaultFile
                dlg.CheckFileExists = True
                If Folder <> "" AndAlso IO.Directory.Exists(Folder) Then dlg.InitialDirectory = Folder
                If dlg.ShowDialog = DialogResult.OK Then Return dlg.FileName
            End Using
            Return ""
        End Function

        Private Function AsFilter(ByVal FilterOrExtensions As String) As String
            Dim Parts As String() = FilterOrExtensions.Split("|"c)
            ' a filter alternates description|patterns, so its first part is not itself a pattern
            If Parts.Length >= 2 AndAlso Not Parts(0).Contains("*") Then Return FilterOrExtensions
            Return FilterFromExtensions(FilterOrExtensions)
        End Function

        ''' <summary>"Files (*.rtf;*.docx)|*.rtf;*.docx" for "*.rtf;*.docx" (patterns may be separated by ";" or "|").</summary>
        Private Function FilterFromExtensions(ByVal Extensions As String) As String
            Dim Patterns As String = String.Join(";", Extensions.Split(New Char() {";"c, "|"c}, StringSplitOptions.RemoveEmptyEntries))
            If Patterns = "" Then Patterns = "*.*"
            ' Mono's dialog matches patterns with case, so "*.TXT" also gets "*.txt" to find files as Windows does.
            Return "Files (" & Patterns & ")|" & String.Join(";", Patterns.Split(";"c).Concat(Patterns.ToLowerInvariant.Split(";"c)).Distinct()) & "|All files (*.*)|*.*"
        End Function

        Private Function FirstExtension(ByVal Extensions As String) As String
            For Each p As String In Extensions.Split(New Char() {";"c, "|"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim e As String = IO.Path.GetExtension(p.Trim)
                If e.Length > 1 AndAlso Not e.Contains("*") Then Return e.Substring(1)
            Next
            Return ""
        End Function

    End Class

End Namespace

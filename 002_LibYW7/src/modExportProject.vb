Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Module modExportProject
    ''' <summary>
    ''' Any write failure returns "" instead of raising an error, so callers must check for an empty
    ''' result. An existing file with the same name is overwritten.
    ''' </summary>
    Public Function ExportProjectContent(ProjectTitle As String, ProjectAsText As String, Extension As String) As String
        'Saves the complete project as text.
        '(Doesnt actually save the project, just writes a text file of the whole thing)
        'Extension to be text or html. 
        'Filename will be /MyDocuments/projectname.txt

        Dim ExportFileName As String = GetExportFile(ProjectTitle, Extension)
        If ExportFileName.Length > 0 Then
            Try
                System.IO.File.WriteAllText(ExportFileName, ProjectAsText, System.Text.Encoding.UTF8)
                Return ExportFileName
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Same contract as ExportProjectContent: the path on success, "" on any failure.
    ''' </summary>
    Public Function ExportProjectXML(ProjectTitle As String, ProjectXML As String, Extension As String) As String
        'Writes the project XML to a file.
        'Filename will be /MyDocuments/projectname + Extension

        Dim ExportFileName As String = GetExportFile(ProjectTitle, Extension)
        If ExportFileName.Length > 0 Then
            Try
                System.IO.File.WriteAllText(ExportFileName, ProjectXML, System.Text.Encoding.UTF8)
                Return ExportFileName
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function

    Public Function GetExportFile(ProjectTitle As String, Extension As String) As String
        Dim ExportFileName As String

        Try
            ' A missing dot is added, e.g. "txt" gives ".txt". A value that already starts with a
            ' dot after trimming is used untrimmed.
            If Extension.Trim.StartsWith(".") = False Then Extension = "." + Extension.Trim
            Dim ExportFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ProjectTitle = cText.RemoveNonAlphaNumericF(ProjectTitle, True)
            ' A title with nothing left after cleaning gets a name with today's date in
            ' year-month-day form, so two such exports on the same day share one file.
            If ProjectTitle.Length = 0 Then
                ProjectTitle = "Untitled project saved " + Date.Now.ToString("yyyy-MM-dd")
            End If
            ExportFileName = System.IO.Path.Combine(ExportFolder, ProjectTitle + Extension)

            Return ExportFileName
        Catch ex As Exception
            Return ""

        End Try

    End Function


End Module

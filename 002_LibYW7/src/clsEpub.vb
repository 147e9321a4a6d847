' Supplies default option strings for MOBI and EPUB conversion, plus two helpers for .ybebk files.
' One helper builds such a file's path from a folder and a name. The other moves every .ybebk file
' in the project folder into the project's EBK folder.
Imports LibSpacejock.Globals
Public Class clsEpub


    ''' <summary>
    ''' The pieces are joined into one string separated by spaces. Doubled quotes inside the literal
    ''' leave real quote marks around justify and Unnamed in the result.
    ''' </summary>
    Public Shared strDefaultMobiParam As String = "--mobi-toc-at-start --input-profile=default --output-profile=kindle " & _
        "--disable-font-rescaling " & _
       "--change-justification=""justify"" --mobi-ignore-margins " & _
     " --toc-filter=""Unnamed"""

    Public Shared strDefaultEpubParam As String = "--epub-inline-toc --no-svg-cover --epub-version=2 --input-profile=default " & _
        "--output-profile=tablet " & _
        "--disable-font-rescaling " & _
        "--no-default-epub-cover " & _
        "--flow-size=260 " & _
        "--change-justification=""justify"" " & _
        "--toc-filter=""Unnamed"""

    Public Shared Function CreateFilenameFromExportName(ByVal ExpPath As String, ByVal strExportName As String) As String

        ' For example, ExpPath C:\Out and name Book give C:\Out\Book.ybebk. The name is used as
        ' given, so it should not contain path separators.
        CreateFilenameFromExportName = IO.Path.Combine(ExpPath, strExportName & ".ybebk")

    End Function

    Public Shared Sub MoveEBKFiles(ByVal cProject As LibYW7.clsProject)

        Dim colEBKFiles As New LibSpacejock.clsCollection(Of String)
        ' The collected entries are later combined with ProjectPath and EBKFolder, so they are
        ' treated as bare file names relative to the project folder.
        cFile.FillFiles(cProject.ProjectPath, "*.ybebk", colEBKFiles)
        If colEBKFiles.Count > 0 Then
            For Each strFile As String In colEBKFiles
                'move
                cFile.MoveFile(IO.Path.Combine(cProject.ProjectPath, strFile), IO.Path.Combine(cProject.EBKFolder, strFile))
            Next
        End If

    End Sub

End Class

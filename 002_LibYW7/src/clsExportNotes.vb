' Writes the title and then the description of each project note, one after another, to
' auto_project_notes.txt in the export folder. Both outcomes end by raising an exception. On
' success its message names the saved path; otherwise the message says the file could not be
' saved.
Imports LibSpacejock.Globals
Imports System.Text
Public Class clsExportNotes


    Public Function Export(ByVal cProject As LibYW7.clsProject) As Boolean
        Dim sbGroup As New StringBuilder
        Dim strExportFile As String = IO.Path.Combine(cProject.ExportFolder, "auto_project_notes.txt")

        Try
            For Each n As clsNote In cProject.Notes
                sbGroup.AppendLine(n.Title)
                sbGroup.AppendLine(n.DescText)
            Next

            If cFile.WriteUnicodeForced(strExportFile, sbGroup.ToString) Then
                Export = True
                Throw New Exception("Notes saved to " & strExportFile)
            Else
                Throw New Exception("Unable to save output file")
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class

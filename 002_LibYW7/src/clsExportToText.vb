' Writes the whole project as a text file at the filename in the options, preceded by a header
' that tells the reader how to turn the plain markers into word-processor formatting. The project
' text has embedded format-specific code removed but keeps comments.
Imports System
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Class clsExportToText
    Public Sub ExportToText(cProject As clsProject, cOpt As clsPickOpts)
        Dim Header As New System.Text.StringBuilder
        Dim cc As String
        Try
            cc = cOpt.ExportFilename
            ' With an empty filename nothing is written and no error is raised.
            If cc <> "" Then
                Header.AppendLine("   Formatting instructions (delete these lines)")
                Header.AppendLine("--------------------------------------------------")
                Header.AppendLine("Replace [PB] with ^m")
                Header.AppendLine("Replace [c] with center formatting")
                Header.AppendLine("Autoformat to convert *bold* and _italic_ text (e.g. chapter headings)")
                Header.AppendLine("--------------------------------------------------")
                Header.AppendLine("")
                Header.AppendLine("")
                Header.AppendLine("")
                Header.AppendLine(RemoveRawCode(ProjectAsText(cProject, cOpt), False))
                cFile.WriteUnicodeForced(cc, Header.ToString)              'save the text file
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try

    End Sub
End Class

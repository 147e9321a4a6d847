' Writes the project's text as a masked copy in the project folder. Letters are replaced while
' spacing and punctuation are kept, so the length and shape of the text survive.
Imports System.Text
Imports System.Text.RegularExpressions
Imports LibSpacejock
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat

Public Module modExportToNano
    'export to text file with special formatting
    Public Sub ExportNano(cProject As clsProject, cOpts As clsPickOpts)
        Try
            'Export all scenes

            Dim sScene As String
            Dim reg1 As Regex = New Regex("[a-z]")
            Dim reg2 As Regex = New Regex("[A-Z]")
            Dim FileOut As String = IO.Path.Combine(cProject.ProjectPath, "Exported Nano Text.txt")
            Dim sDoc As New StringBuilder

            ' Chapters and scenes are included when unused content is wanted or they are not
            ' marked unused; each scene's plain text ends with a line break.
            For Each cChapter As clsChapter In AllChapters(cProject)
                If cOpts.WithUnused Or cChapter.Unused = False Then

                    sScene = ""
                    For i As Integer = 1 To cChapter.SceneCount
                        Dim SceneID As Integer = cChapter(i)
                        If cOpts.WithUnused Or cProject.SceneByID(SceneID).Unused = False Then
                            sScene = sScene & cProject.SceneByID(SceneID).PlainText & vbCrLf
                        End If
                    Next
                    ' Each lowercase a–z letter becomes n and each uppercase A–Z letter becomes N,
                    ' and underscores become spaces: "Hello_World" gives "Nnnnn Nnnnn".
                    sScene = reg1.Replace(sScene, "n")
                    sScene = reg2.Replace(sScene, "N")
                    sScene = Replace(sScene, "_", " ")
                    sDoc.AppendLine(sScene)
                End If
            Next
            'saving file
            If Not cFile.WriteUnicodeForced(FileOut, sDoc.ToString) Then Throw New IO.IOException("Unable to write " & FileOut)
            cSubs.NormalMouse()
            ' After a successful write, the saved path is passed to the caller as an exception
            ' message, which the catch rethrows.
            Throw New Exception("Your Nano-obfuscated file has been saved to " & FileOut)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
End Module

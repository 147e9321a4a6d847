' Loads and holds a project's chapters through the generic base collection, keyed by chapter ID.
' ImportYW3 empties the collection, reads the chapter list file, imports each listed chapter file
' and adds it with its list position as SortOrder.
Imports LibSpacejock.Globals.modGlobals
Imports System.IO

Public Class clsYW3Chapters
    Inherits clsGenericYW3Base(Of clsYW3Chapter)


#Region "Public Methods"

    ''' <summary>
    ''' Exceptions from the base removal are swallowed.
    ''' </summary>
    Public Sub RemoveChapterByIndex(Index As Integer)
        Try
            RemoveByIndex(Index)
        Catch ex As Exception
        End Try
    End Sub

    Public Function ChapterID(Index As Integer) As Integer
        Return IDFromIndex(Index)
    End Function


    Public Function ChapterByID(ID As Integer) As clsYW3Chapter
        Return MyBase.ByID(ID)
    End Function

    Public Function ChapterByIndex(Index As Integer) As clsYW3Chapter
        Return MyBase.ByIndex(Index)
    End Function

    Public Function AddChapter(Chapter As clsYW3Chapter) As Boolean
        If MyBase.Added(Chapter) Then
            Chapter.AddedToProject = True
            AddChapter = True
        Else
            AddChapter = False
        End If


    End Function

    Public Function ImportYW3(ProjectPath As String, IniFilename As String) As Boolean
        ' Cleared before the Try, so on failure the collection holds only the chapters added
        ' before the error.
        Clear()

        Try

            Dim FileName As String = cFile.FileOnly(IniFilename)
            Dim ChapterIniPath As String = Path.Combine(Path.Combine(ProjectPath, "Data"), FileName)

            Dim cData As New LibSpacejock.clsSettings

            cData.LoadSettings(ChapterIniPath)

            Dim X As Integer
            Dim Ch As clsYW3Chapter
            Dim cFilename As String

            For X = 1 To cData.SetCount("Chapters")
                Ch = New clsYW3Chapter
                cFilename = cData.sGet("Chapters_" & X, "")
                ' clsYW3Chapter.ImportYW3 throws instead of returning False. A bad chapter file
                ' therefore ends the loop through the Catch below, and this method returns False.
                If Ch.ImportYW3(ProjectPath, cFilename) Then
                    ' SortOrder is the position in the list file, not the position in the
                    ' collection.
                    Ch.SortOrder = X
                    AddChapter(Ch)
                Else
                    cLog.Add("Unable to import " & cFilename)
                End If
            Next

            Return True

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function


    Public Function ChapterIndex(ChID As Integer) As Integer
        Return IndexFromID(ChID)
    End Function

#End Region

End Class

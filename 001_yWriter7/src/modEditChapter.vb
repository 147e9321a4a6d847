' Opens the chapter editor dialog for one chapter and, on OK, quick-saves the project and
' announces the change. The dialog's previous and next events go to handlers that find the
' neighbouring chapter by position and open a fresh editor on it, so dialogs nest inside one
' another. The project is kept in a module field so those handlers can reach it, and each call to
' EditChapter overwrites that field.
Imports LibYW7
Public Module modEditChapter
    Private cProject As LibYW7.clsProject

    Public Function EditChapter(ProjectClass As clsProject, ChID As Integer, Optional WhichTab As Integer = 0) As Boolean
        EditChapter = False
        Try

            cProject = ProjectClass
            Dim f As New frmEditChapter(cProject, ChID)
            AddHandler f.PrevChapter, AddressOf PrevChapter
            AddHandler f.NextChapter, AddressOf NextChapter
            If f.ShowDialog = DialogResult.OK Then
                EditChapter = True
                cProject.QuickSave()
                cProject.NotifyChanged(eRecord.Chapters, ChID)
            End If
            RemoveHandler f.PrevChapter, AddressOf PrevChapter
            RemoveHandler f.NextChapter, AddressOf NextChapter

        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Private Sub PrevChapter(CurrentID As Integer)
        Dim Index As Integer = cProject.Chapters.IndexFromID(CurrentID)
        ' Positions are 1-based and wrap around, so with five chapters "previous" from position 1
        ' goes to position 5.
        If Index = 1 Then
            Index = cProject.Chapters.Count
        Else
            Index -= 1
        End If
        Dim Prev As Integer = cProject.Chapters.IDFromIndex(Index)
        EditChapter(cProject, Prev)
    End Sub

    Private Sub NextChapter(CurrentID As Integer)
        Dim Index As Integer = cProject.Chapters.IndexFromID(CurrentID)
        ' Wraps the other way, so "next" from the last position goes back to position 1.
        If Index = cProject.Chapters.Count Then
            Index = 1
        Else
            Index += 1
        End If
        Dim Nxt As Integer = cProject.Chapters.IDFromIndex(Index)
        EditChapter(cProject, Nxt)
    End Sub


End Module

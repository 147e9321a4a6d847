' Loads and holds a project's characters through the generic base collection, keyed by character
' ID. ImportYW3 empties the collection, reads the character list file and imports each listed
' character file in order, giving each its list position as SortOrder.
Imports LibSpacejock.Globals.modGlobals
Imports System.IO

Public Class clsYW3Characters
    Inherits clsGenericYW3Base(Of clsYW3Character)


    Public Event Saved(ID As Integer)

#Region "Public Methods"

    Public Function CharByID(ID As Integer) As clsYW3Character
        Return MyBase.ByID(ID)
    End Function

    Public Function CharByIndex(Index As Integer) As clsYW3Character
        Return MyBase.ByIndex(Index)
    End Function


    Public Function AddChar(Character As clsYW3Character) As Boolean
        If MyBase.Added(Character) Then
            Character.AddedToProject = True
            AddChar = True
        Else
            AddChar = False
        End If

    End Function


    Public Function ImportYW3(ProjectPath As String, IniFilename As String) As Boolean

        ' Cleared before the Try, so after a failure only characters added before the error
        ' remain.
        Clear()

        Try

            Dim FileName As String = cFile.FileOnly(IniFilename)
            Dim CharactersIniPath As String = Path.Combine(Path.Combine(ProjectPath, "Data"), FileName)

            Dim cData As New LibSpacejock.clsSettings
            cData.LoadSettings(CharactersIniPath)

            Dim X As Integer
            Dim [Char] As clsYW3Character
            Dim cFilename As String

            ' Entries are Characters_1 to Characters_N. A file that fails to import is logged and
            ' skipped, so SortOrder keeps list positions with gaps; for example, the values are 1
            ' and 3 if the second fails.
            For X = 1 To cData.SetCount("Characters")
                [Char] = New clsYW3Character
                cFilename = cData.sGet("Characters_" & X, "")
                If [Char].ImportYW3(ProjectPath, cFilename) Then
                    [Char].SortOrder = X
                    ' The result of AddChar is not checked.
                    AddChar([Char])
                Else
                    cLog.Add("Unable to import from " & cFilename)
                End If

            Next

            Return True

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try

    End Function


#End Region

End Class

' Collection of clsYW4Character built on the generic YW4 base, with character-named lookup and add
' wrappers. ImportYW4 splits a CHARACTERS XML block into fragments, builds one character for each
' fragment that holds a character open tag, and adds them in order. It stops at the first
' character the collection refuses.
Imports LibSpacejock
Imports System
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Characters
    Inherits clsGenericYW4Base(Of clsYW4Character)

    Public Event Saved(ByVal ID As Integer)

    Public Function CharByID(ByVal ID As Integer) As clsYW4Character
        Return ByID(ID)
    End Function

    Public Function CharByIndex(ByVal Index As Integer) As clsYW4Character
        Return ByIndex(Index)
    End Function

    Public Function AddChar(ByVal Character As clsYW4Character) As Boolean
        If Added(Character) Then
            Character.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Function ImportYW4(ByVal XMLData As String) As Boolean
        Dim cCharacter As clsYW4Character
        Dim Data(1) As String
        Dim I As Integer
        Try
            ImportYW4 = True
            Me.Clear()
            cXML.ExtractXMLArray(XMLData, "<CHARACTERS>", "</CHARACTERS>", "</CHARACTER>", Data)
            For I = 0 To (Data.Length - 1)
                ' InStr returns a 1-based position, so any value above 0 means the open tag was
                ' found. The Text compare method is used for the match.
                If CompatStd.Instr(1, Data(I), "<Character>", CompatStd.CompareMethod.Text) > 0 Then
                    cCharacter = New clsYW4Character
                    cCharacter.ImportYW4(Data(I))
                    ' Only an exact 0 is replaced, with the 1-based fragment index. For example,
                    ' fragment I = 4 gets 5.
                    If (cCharacter.SortOrder = 0) Then cCharacter.SortOrder = I + 1
                    If Not AddChar(cCharacter) Then
                        cLog.AddAction("Unable to add character " & cCharacter.Title & " to project.")
                        ' Returning here leaves the characters added so far in the collection.
                        Return False
                    End If
                End If
            Next
            Return True

        Catch e As Exception
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class

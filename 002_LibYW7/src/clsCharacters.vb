' Holds the project's characters in a clsGenericBase collection and relays only their Saved event.
' Handle_DidSomething turns that event into a ProjectUpdateSaved for a character and raises it as
' this collection's DidSomething. AddChar attaches that handler and marks the character
' AddedToProject, and the remove methods detach it before removing. WriteXML and
' SelectedCharsAsXML wrap character DataAsXML output in a CHARACTERS element. CreateFromXML clears
' and then reads with UpdateFromXML, which can also merge characters from templates or imports,
' with IDs reset and save events raised.
Imports System
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.XMLClasses
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals

Public Class clsCharacters
    Inherits clsGenericBase(Of clsCharacter)

    Public Const OpenTag As String = "<CHARACTERS>"
    Public Const CloseTag As String = "</CHARACTERS>"
    Public Const MyType As eRecord = eRecord.eCharacter
    Public Event DidSomething(ByVal Update As IProjectUpdate)


    Public Function CharByID(ByVal ID As Integer) As clsCharacter
        'char with the specified ID

        Return MyBase.ByID(ID)

    End Function

    Public Function CharByIndex(ByVal Index As Integer) As clsCharacter
        'Returns the character at the specified index

        Return MyBase.ByIndex(Index)

    End Function

    Public Function AddChar(ByVal Character As clsCharacter) As Boolean
        'Adds a character to the project

        If Added(Character) Then

            AddHandler Character.Saved, AddressOf Handle_DidSomething
            Character.AddedToProject = True
            Return True

        Else

            Return False

        End If

    End Function

    Public Sub RemoveCharByID(ByVal ID As Integer)

        If IDUsed(ID) = True Then

            RemoveHandler CharByID(ID).Saved, AddressOf Handle_DidSomething
            RemoveByID(ID)

        Else

            cLog.AddAction("Tried to remove character ID " & ID & " but it's not in the project.")

        End If

    End Sub

    Public Sub RemoveCharByIndex(ByVal Index As Integer)

        Try

            ' There is no bounds check here, so any exception, such as one from an index outside
            ' the collection, is logged instead of raised.
            RemoveHandler CharByIndex(Index).Saved, AddressOf Handle_DidSomething

            RemoveByIndex(Index)

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Sub


    Public Shadows Function SelectedCharsAsXML(ByVal colIDS As clsCollection(Of Integer)) As String

        SelectedCharsAsXML = ""
        Dim SBS As New StringBuilder

        Try

            SBS.AppendLine(vbTab & OpenTag)

            ' Output follows collection order, and IDs not in the project are ignored; errors are
            ' logged and return an empty string.
            For Each Character As clsCharacter In colObjects

                If colIDS.Contains(Character.ID) = True Then

                    SBS.AppendLine(Character.DataAsXML)

                End If

            Next

            SBS.AppendLine(vbTab & CloseTag)

            SelectedCharsAsXML = SBS.ToString

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Function

    Public Function WriteXML(ByVal SBP As StringBuilder) As Boolean

        Try
            ' Unlike clsChapters.WriteXML, a failure here is logged and returns False instead of
            ' being rethrown. Text already appended to SBP stays there.
            WriteXML = True

            SBP.AppendLine(vbTab & OpenTag)

            For Each Character As clsCharacter In colObjects

                SBP.AppendLine(Character.DataAsXML)

            Next

            SBP.AppendLine(vbTab & CloseTag)

        Catch ex As Exception

            WriteXML = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())

        End Try

    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean

        ' Reads with the stored IDs and raises no save events.
        Clear()
        CreateFromXML = UpdateFromXML(XMLData, False, False)

    End Function

    Public Function UpdateFromXML(ByVal XMLData As String, ByVal ResetID As Boolean, ByVal TriggerSaveEvent As Boolean) As Boolean
        'This can be used to read data from templates or import

        UpdateFromXML = True

        Try

            Dim XMLArray(1) As String
            Dim X As Integer

            ' Appends to the existing characters unless CreateFromXML has just cleared them.
            cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, "</CHARACTER>", XMLArray)

            For X = 0 To XMLArray.Length - 1

                ' InStr is 1-based and CompareMethod.Text ignores case, so a result above 0 means
                ' the fragment holds an opening CHARACTER tag.
                If Instr(1, XMLArray(X), "<CHARACTER>", CompareMethod.Text) > 0 Then

                    Dim Character As New clsCharacter
                    ' The parse result is ignored, so a character whose base data fails to parse
                    ' is still added.
                    Character.CreateFromXML(XMLArray(X))

                    ' Only exactly 0 is replaced, so the fourth fragment (X = 3) with no sort
                    ' order gets 4.
                    If Character.SortOrder = 0 Then Character.SortOrder = X + 1

                    If ResetID = True Then
                        ' Count is read before AddChar, so importing into a project of 5
                        ' characters puts the newcomer at 6. The ID is zeroed before AddChar sees
                        ' it.
                        Character.ID = 0
                        Character.SortOrder = Count + 1
                    End If

                    If AddChar(Character) = False Then
                        ' Returns False at once; characters added from earlier fragments stay in
                        ' the collection.
                        cLog.AddAction("Unable to add character " & Character.Title & " to project.")
                        UpdateFromXML = False
                        Exit Function
                    End If

                    ' Runs after AddChar has attached the Saved handler, so a save event raised
                    ' here can reach this collection's DidSomething.
                    If TriggerSaveEvent = True Then Character.TriggerSaveEvent()

                End If

            Next

            XMLArray = Nothing

        Catch ex As Exception

            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            UpdateFromXML = False

        End Try

    End Function

    ''' <summary>
    ''' Despite its name, this is wired to each character's Saved event and tags the ID as a
    ''' character record.
    ''' </summary>
    Private Sub Handle_DidSomething(ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateSaved(eRecord.eCharacter, ID))
    End Sub

    ''' <summary>
    ''' Exposes the underlying colObjects collection.
    ''' </summary>
    Public ReadOnly Property colChars() As clsCollection(Of clsCharacter)
        Get
            Return colObjects
        End Get
    End Property


End Class

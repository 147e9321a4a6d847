' Owns the project's locations and relays their saves as DidSomething updates tagged
' eRecord.eLocation. AddLocation attaches a Saved handler, and both remove methods detach it
' before removing, so a location taken out of the collection stops reporting. CreateFromXML clears
' and then calls UpdateFromXML, which can also merge LOCATION blocks into a filled collection.
' WriteXML and SelectedLocationsAsXML emit locations between LOCATIONS tags in collection order.
Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals
Imports MyGlobals = LibSpacejock.Globals.modGlobals

Public Class clsLocations
    Inherits LibSpacejock.XMLClasses.clsGenericBase(Of clsLocation)
    Public Event DidSomething(ByVal Update As IProjectUpdate)
    Public Const OpenTag As String = "<LOCATIONS>"
    Public Const CloseTag As String = "</LOCATIONS>"

    Public Function AddLocation(ByVal Location As clsLocation) As Boolean
        ' The handler and AddedToProject are set only when Added accepts the location; otherwise
        ' nothing is attached.
        If Added(Location) Then
            AddHandler Location.Saved, AddressOf Handle_DidSomething
            AddLocation = True
            Location.AddedToProject = True
        Else

            AddLocation = False
        End If
    End Function

    Public Sub RemoveLocationByID(ByVal ID As Integer)
        ' An unknown ID is only logged. For a known ID, the handler is detached before RemoveByID,
        ' so the removed object's later saves no longer raise DidSomething.
        If IDUsed(ID) Then
            RemoveHandler ByID(ID).Saved, AddressOf Handle_DidSomething
            RemoveByID(ID)
        Else
            MyGlobals.cLog.AddAction("Tried to remove location ID " & ID & " but it's not in the project.")
        End If
    End Sub

    Public Sub RemoveLocationByIndex(ByVal Index As Integer)

        ' The index is not checked here; whatever ByIndex or RemoveByIndex throws for it is logged
        ' and swallowed.
        Try
            RemoveHandler ByIndex(Index).Saved, AddressOf Handle_DidSomething
            RemoveByIndex((Index))
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    Public Function SelectedLocationsAsXML(ByVal colIDS As clsCollection(Of Integer)) As String
        SelectedLocationsAsXML = ""
        Dim SelChLocationsXML As New System.Text.StringBuilder
        Try
            SelChLocationsXML.AppendLine(vbTab & OpenTag)

            For Each clLocation As clsLocation In colObjects
                ' Output keeps colObjects order, not colIDS order; with no matches, only the
                ' LOCATIONS wrapper is returned.
                If colIDS.Contains(CStr(clLocation.ID)) Then
                    SelChLocationsXML.AppendLine(clLocation.DataAsXML)
                End If
            Next

            SelChLocationsXML.AppendLine(vbTab & CloseTag)
            SelectedLocationsAsXML = SelChLocationsXML.ToString
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try


    End Function


    Public Function WriteXML(ByVal SBP As System.Text.StringBuilder) As Boolean
        WriteXML = True
        Try
            SBP.AppendLine(vbTab & OpenTag)
            For Each CurLocation As clsLocation In colObjects
                SBP.AppendLine(CurLocation.DataAsXML)
            Next
            SBP.AppendLine(vbTab & CloseTag)
        Catch ex As Exception
            WriteXML = False
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Clear()
        Return UpdateFromXML(XMLData, False, False)
    End Function
    ''' <summary>
    ''' Unlike CreateFromXML, this does not clear first, so parsed locations are added after those
    ''' already held.
    ''' </summary>
    Public Function UpdateFromXML(ByVal XMLData As String, ByVal ResetID As Boolean, ByVal TriggerSaveEvent As Boolean) As Boolean
        Dim result As Boolean = True
        Try


            Dim ChapterStrings(1) As String
            cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, clsLocation.CloseTag, ChapterStrings)
            For F As Integer = 0 To ChapterStrings.Length - 1
                If CompatStd.Instr(1, ChapterStrings(F), clsLocation.OpenTag, CompatStd.CompareMethod.Text) > 0 Then
                    Dim NewLocation As New clsLocation
                    NewLocation.CreateFromXML(ChapterStrings(F))
                    ' A zero sort order takes the block's position, F + 1. With ResetID it becomes
                    ' Count + 1 instead, for example 3 when two locations are already held.
                    If NewLocation.SortOrder = 0 Then
                        NewLocation.SortOrder = F + 1
                    End If
                    If ResetID Then
                        NewLocation.ID = 0
                        NewLocation.SortOrder = Count + 1
                    End If
                    If Not AddLocation(NewLocation) Then
                        MyGlobals.cLog.AddAction("Unable to add location " & NewLocation.Title & " to project.")
                        result = False
                        ' The first rejected location ends the whole load; earlier ones remain
                        ' added and False is returned.
                        Exit Try
                    End If
                    ' Raised after AddLocation, so Handle_DidSomething is already attached and any
                    ' Saved event it raises becomes DidSomething.
                    If TriggerSaveEvent Then
                        NewLocation.TriggerSaveEvent()
                    End If
                End If
            Next

            ChapterStrings = Nothing
            XMLData = ""
        Catch ex As Exception
            MyGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
            result = False
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Forwards the saved location's ID unchanged, always tagged with eRecord.eLocation as the
    ''' record kind.
    ''' </summary>
    Private Sub Handle_DidSomething(ByVal ID As Integer)
        RaiseEvent DidSomething(New ProjectUpdateSaved(eRecord.eLocation, ID))
    End Sub
    Public ReadOnly Property colLocations() As clsCollection(Of clsLocation)
        Get
            Return colObjects
        End Get
    End Property

End Class

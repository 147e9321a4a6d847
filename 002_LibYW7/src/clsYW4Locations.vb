' Collection of clsYW4Location on the generic YW4 base, with location-named lookup and add
' wrappers. ImportYW4 splits a LOCATIONS block into fragments, builds and adds a location for each
' fragment holding a location open tag, and stops at the first refused add.
Imports LibSpacejock
Imports System
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW4Locations
    Inherits clsGenericYW4Base(Of clsYW4Location)

    Public Function LocationByID(ByVal ID As Integer) As clsYW4Location
        Return ByID(ID)
    End Function

    Public Function LocationByIndex(ByVal Index As Integer) As clsYW4Location
        Return ByIndex(Index)
    End Function

    Public Function AddLocation(ByVal Location As clsYW4Location) As Boolean
        If Added(Location) Then
            ' Assigning to the function name sets the return value, so the function still returns
            ' True after AddedToProject is set below.
            AddLocation = True
            Location.AddedToProject = True
        Else
            Return False
        End If
    End Function

    Public Function ImportYW4(ByVal XMLData As String) As Boolean
        Dim cLocation As clsYW4Location
        Dim Data(1) As String
        Dim I As Integer
        Try
            ImportYW4 = True
            Me.Clear()
            cXML.ExtractXMLArray(XMLData, "<LOCATIONS>", "</LOCATIONS>", "</LOCATION>", Data)
            For I = 0 To (Data.Length - 1)
                If CompatStd.Instr(1, Data(I), "<Location>", CompatStd.CompareMethod.Text) > 0 Then
                    cLocation = New clsYW4Location
                    cLocation.ImportYW4(Data(I))
                    ' A location's own import never sets SortOrder, so this gives each one its
                    ' 1-based fragment index. For example, I = 1 gives 2.
                    If (cLocation.SortOrder = 0) Then cLocation.SortOrder = I + 1
                    If Not AddLocation(cLocation) Then
                        cLog.AddAction("Unable to add location " & cLocation.Title & " to project.")
                        ' Locations added before the refusal remain in the collection.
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

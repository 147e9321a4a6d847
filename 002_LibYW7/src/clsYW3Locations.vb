' Collects the locations of a project and loads them from a list file in the project's Data
' folder. ImportYW3 reads the numbered Locations_ entries and has each clsYW3Location load its own
' file. Each location that loads is added through AddLocation, which marks it as added to the
' project. Lookups by ID and by position come from the generic base class.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsYW3Locations
    Inherits clsGenericYW3Base(Of clsYW3Location)

    Public Function LocationByID(ID As Integer) As clsYW3Location
        LocationByID = ByID(ID)
    End Function

    ''' <summary>
    ''' This function is new for .net, to avoid confusion with the nested index 
    ''' properties
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LocationByIndex(Index As Integer) As clsYW3Location
        LocationByIndex = ByIndex(Index)
    End Function

    ''' <summary>
    ''' AddedToProject is set only when the base class's Added accepts the location, and the return
    ''' value mirrors that result.
    ''' </summary>
    Public Function AddLocation(Location As clsYW3Location) As Boolean
        If Added(Location) Then
            'success
            AddLocation = True
            Location.AddedToProject = True
        Else
            AddLocation = False
        End If
    End Function

    Public Function ImportYW3(ProjectPath As String, IniFilename As String) As Boolean
        Try
            Dim strFilename As String
            Dim strDataPath As String
            Dim cData As clsSettings
            Dim cLocn As clsYW3Location
            Dim intIndex As Integer
            Dim intCount As Integer
            Dim strFile As String

            'Must be in Locations Folder, but may have subfolders
            strFilename = cFile.FileOnly(IniFilename)

            strDataPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), strFilename)

            cData = New clsSettings
            cData.LoadSettings(strDataPath)
            With cData
                intCount = .SetCount("Locations")
                ' Keys are 1-based, Locations_1 to Locations_N, where N comes from SetCount.
                For intIndex = 1 To intCount
                    cLocn = New clsYW3Location
                    strFile = .sGet("Locations_" & intIndex, "")
                    If cLocn.ImportYW3(ProjectPath, strFile) Then

                        ' SortOrder is the position in the list file, not the position among the
                        ' loaded locations. If entry 2 of 3 fails, the others get 1 and 3.
                        cLocn.SortOrder = intIndex
                        Me.AddLocation(cLocn)
                    Else
                        cLog.Add("Unable to import " & strFile)
                    End If

                Next
            End With
            ' Returns True even when some entries failed to load; those failures are only logged.
            Return True

        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodInfo.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class

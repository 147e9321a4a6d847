' Collects the YW3 scenes of a project. ImportYW3 reads the scene list from a settings file and
' has each listed scene import itself before adding it.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Reflection
Imports LibSpacejock
Imports LibSpacejock.Globals


Public Class clsYW3Scenes
    Inherits clsGenericYW3Base(Of clsYW3Scene) 'Scene)
    Public Function SceneByIndex(ByVal Index As Integer) As clsYW3Scene
        SceneByIndex = ByIndex(Index)
    End Function
    Public Function SceneByID(ByVal ID As Integer) As clsYW3Scene
        SceneByID = ByID(ID)
    End Function
    ''' <summary>
    ''' AddedToProject is set only when Added succeeds. Added replaces any scene already stored
    ''' under the same ID.
    ''' </summary>
    Public Function AddScene(ByVal Scene As clsYW3Scene) As Boolean
        Dim success As Boolean
        success = Added(Scene)
        If success Then
            Scene.AddedToProject = True
            Return True
        End If
        Return False
    End Function
    Public Function ImportYW3(ByVal ProjectPath As String, ByVal IniFilename As String) As Boolean
        ' Called outside the Try, so earlier contents are always dropped before loading.
        Clear()
        Try
            Dim fName As String = cFile.FileOnly(IniFilename)
            Dim FullFN As String = Path.Combine(Path.Combine(ProjectPath, "Data"), fName)
            Dim sData As New clsSettings
            sData.LoadSettings(FullFN)

            Dim i As Integer, scn As clsYW3Scene, Ch As String
            ' Each Scenes_n value names a scene settings file. If a scene throws, the loop ends,
            ' the method returns False, and the scenes added so far stay in the collection.
            For i = 1 To sData.SetCount("Scenes")
                scn = New clsYW3Scene
                Ch = sData.sGet("Scenes" & "_" & i, "")
                If scn.ImportYW3(ProjectPath, Ch) Then
                    AddScene(scn)
                Else
                    cLog.Add("Unable to import " & Ch)
                End If
            Next
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function


End Class

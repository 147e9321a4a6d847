' Holds a project's scenes on top of clsGenericYW4Base. ImportYW4 clears the collection and splits
' the SCENES block at each closing SCENE tag. It builds a clsYW4Scene from each piece, loads that
' scene's RTF file when the XML carries no RTF, and adds the scene through AddScene, which marks
' each accepted scene.
Imports LibSpacejock.Globals.modGlobals
Imports LibSpacejock.Compat

Public Class clsYW4Scenes
    Inherits clsGenericYW4Base(Of clsYW4Scene)

    Public Function SceneByIndex(ByVal Index As Integer) As clsYW4Scene
        SceneByIndex = MyBase.ByIndex(Index)
    End Function
    Public Function SceneByID(ByVal ID As Integer) As clsYW4Scene
        SceneByID = MyBase.ByID(ID)
    End Function
    Public Function AddScene(ByVal Scene As clsYW4Scene) As Boolean

        If MyBase.Added(Scene) Then
            Scene.AddedToProject = True
            AddScene = True
        Else
            AddScene = False
        End If

    End Function


    Public Function ImportYW4(ByVal Projectpath As String, ByVal XMLData As String, ByVal RTFIncluded As Boolean) As Boolean

        Try
            ImportYW4 = True
            Clear()

            Dim TempAry(1) As String
            Dim Scene As clsYW4Scene
            Dim S As Integer

            cXML.ExtractXMLArray(XMLData, "<SCENES>", "</SCENES>", "</SCENE>", TempAry)

            For S = 0 To TempAry.Length - 1
                ' CompareMethod.Text lets the mixed-case <Scene> match upper-case tags.
                If Instr(1, TempAry(S), "<Scene>", CompatStd.CompareMethod.Text) > 0 Then
                    Scene = New clsYW4Scene
                    Scene.ImportYW4(TempAry(S))
                    ' A failed RTF load or add stops the import with False, and scenes added
                    ' before it stay in the collection.
                    If Not RTFIncluded AndAlso Not Scene.ImportV4RTF(Projectpath) Then
                        cLog.AddAction("Unable to load RTF file " & Scene.RTFFilename)
                        ImportYW4 = False
                        Exit Function
                    End If


                    If Not AddScene(Scene) Then
                        cLog.AddAction("Unable to add scene " & Scene.Title & " to project.")
                        ImportYW4 = False
                        Exit Function
                    End If

                End If
            Next S


        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            ImportYW4 = False
        End Try


    End Function

End Class

' Holds a project's scenes, reads and writes them as a <SCENES> XML block, and passes each scene's
' Saved and Changed events to its owner as DidSomething updates. A scene added through AddScene is
' subscribed to both events, and RemoveSceneByID and CreateFromXML detach the handlers before
' dropping scenes. Loading starts with CreateFromXML, which empties the collection and then calls
' UpdateFromXML to build and add one scene per fragment. For format version 5, each scene's text
' comes from its own RTF file, and SaveScenesRTFV5 writes those files back.
Imports System.Text
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat
Imports LibSpacejock.Compat.CompatStd

Public Class clsScenes
  Inherits LibSpacejock.XMLClasses.clsGenericBase(Of clsScene)

  Public Const OpenTag As String = "<SCENES>"
  Public Const CloseTag As String = "</SCENES>"

  'If the parent object is called whilst the scene is being read, it
  'can keep up to date.
  Public Event LoadingNum(ByVal Scenenum As Integer)
  Public Event SavingNum(ByVal Scenenum As Integer)
  Public Event DidSomething(ByVal Update As IProjectUpdate)

  Public Sub New()
    MyBase.New()

  End Sub

  Public Function SceneByIndex(ByVal Index As Integer) As clsScene
    Try
      Return ByIndex(Index)
    Catch
      Throw
    End Try
  End Function

  Public Function SceneByID(ByVal ID As Integer) As clsScene
    Try
      Return ByID(ID)
    Catch
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Returns False when the base collection rejects the scene; the scene's handlers are then
  ''' detached and it is not flagged as part of the project. On success AddedToProject is set and
  ''' the handlers are attached, so later saves and edits reach DidSomething.
  ''' </summary>
  Public Function AddScene(ByVal Scene As clsScene) As Boolean
    Dim bGood As Boolean

    Try
      If Added(Scene) Then
        Scene.AddedToProject = True
        bGood = True
        'Events
        AddHandlers(Scene)
      Else
        RemoveHandlers(Scene)
        bGood = False
      End If
    Catch
      Throw
    End Try

    Return bGood
  End Function

  ''' <summary>
  ''' Writes only the listed scenes, in the order of colIDS, inside one &lt;SCENES&gt; block. Each
  ''' integer ID is converted to a string key for the lookup. IDs with no matching scene are
  ''' skipped, so an empty or wholly unknown list gives just the open and close tags.
  ''' </summary>
  Public Function SelectedScenesAsXML( _
      ByVal colIDS As LibSpacejock.clsCollection(Of Integer), _
      ByVal UsingYWVersion As Integer, _
      ByVal ProjectPath As String) As String

    Dim sTemp As String = ""
    Dim SB As StringBuilder = New StringBuilder
    Dim Scene As clsScene
    Dim sKey As String

    Try
      SB.AppendLine(vbTab & OpenTag)
      For Each sKey In colIDS
        If Me.colObjects.Contains(sKey) Then
          Scene = Me.colObjects(sKey)
          SB.AppendLine(Scene.DataAsXML(UsingYWVersion, ProjectPath))
        End If
      Next sKey

      SB.AppendLine(vbTab & CloseTag)
      sTemp = SB.ToString
    Catch
      Throw
    End Try

    Return sTemp
  End Function

  ''' <summary>
  ''' An empty collection gives only the two tag lines.
  ''' </summary>
  Public Function DataAsXML(ByVal UsingYWVersion As Integer, ByVal ProjectPath As String) As String
    Dim SB As StringBuilder = New StringBuilder
    Dim Idx As Integer
    Dim Scene As clsScene

    Try
      SB.AppendLine(vbTab & OpenTag)
      For Each Scene In Me.colObjects
        Idx += 1
        SB.AppendLine(Scene.DataAsXML(UsingYWVersion, ProjectPath))
      Next Scene
      SB.AppendLine(vbTab & CloseTag)

      DataAsXML = SB.ToString
    Catch
      Throw
    End Try
  End Function


  Public Sub RemoveSceneByID(ByVal ID As Integer)
    'Removes scene with reference this ID. Shouldn't be needed, as scene deletion
    'is by scene.Remove(). If maintaining a collection of scenes, however.
    If IDUsed(ID) Then
      Dim Scene As clsScene = SceneByID(ID)
      RemoveHandlers(Scene)
      RemoveByID(ID)
    Else
      ' An unknown ID is logged, not thrown, so callers need not check first.
      cLog.AddAction("Tried to remove scene ID " & ID & " but it's not in the project.")
    End If
  End Sub

  Public Function CreateFromXML(ByVal XMLData As String, _
      ByVal UsingYWVersion As Integer, _
      ByVal ProjectPath As String) As Boolean

    ' Handlers are detached before Clear so dropped scenes no longer raise DidSomething through
    ' this collection.
    For Each Scene As clsScene In colObjects
      RemoveHandlers(Scene)
    Next
    Clear()
    Try
      CreateFromXML = UpdateFromXML(XMLData, UsingYWVersion, ProjectPath)
    Catch
      Throw
    End Try
  End Function

  Private Function UpdateFromXML(ByVal XMLData As String, _
      ByVal UsingYWVersion As Integer, _
      ByVal ProjectPath As String) As Boolean

    Dim Scene As clsScene
    Dim sArray(1) As String
    Dim Idx As Integer

    UpdateFromXML = True
    Try
      ' The work array is filled by ExtractXMLArray, and the loop walks its length afterwards;
      ' entries without a scene open tag are skipped.
      cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, _
          clsScene.CloseTag, sArray)
      For Idx = 0 To sArray.Length - 1
        If Instr(1, sArray(Idx), clsScene.OpenTag, CompareMethod.Text) > 0 Then
          ' Progress uses 1-based positions, so the first fragment raises LoadingNum(1).
          RaiseEvent LoadingNum(Idx + 1)
          Scene = New clsScene
          Call Scene.CreateFromXML(sArray(Idx), UsingYWVersion)

          If UsingYWVersion = 5 Then   'i.e. no RTF in XML
            If Not Scene.LoadRTFV5(ProjectPath) Then
              Throw New Exception( _
                  "Unable to load RTF file " & _
                  Scene.RTFFilename)
            End If
          End If
          ' Scenes whose ID is zero or negative are dropped silently. Any other failure is logged
          ' and rethrown, which ends the load with the scenes added so far still in the
          ' collection.
          If Scene.ID > 0 Then
            If Not AddScene(Scene) Then
              Throw New Exception( _
                  "Unable to add scene " & _
                  Scene.Title & " to project.")
            End If
          End If
        End If
      Next Idx
      Erase sArray
    Catch Excep As Exception
      UpdateFromXML = False
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
      Throw
    End Try
  End Function

  ''' <summary>
  ''' Both handlers wrap the scene ID in a project update tagged as a scene record.
  ''' </summary>
  Private Sub Handle_Saved(ByVal ID As Integer)
    RaiseEvent DidSomething(New ProjectUpdateSaved(eRecord.eScene, ID))
  End Sub

  Private Sub Handle_SceneChanged(ByVal ID As Integer)
    RaiseEvent DidSomething(New ProjectUpdateChanged(eRecord.eScene, ID))
  End Sub

  Private Sub RemoveHandlers(ByVal Scene As clsScene)
    Try
      RemoveHandler Scene.Saved, AddressOf Handle_Saved
      RemoveHandler Scene.Changed, AddressOf Handle_SceneChanged
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  Private Sub AddHandlers(ByVal Scene As clsScene)
    Try
      AddHandler Scene.Saved, AddressOf Handle_Saved
      AddHandler Scene.Changed, AddressOf Handle_SceneChanged
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' Keeps going past a failed scene so the others are still written; returns False if any scene's
  ''' RTF file failed to save.
  ''' </summary>
  Public Function SaveScenesRTFV5(ByVal ProjectPath As String) As Boolean
    Dim Scene As clsScene
    Dim RTFPath As String

    SaveScenesRTFV5 = True
    RTFPath = RTFPathV5(ProjectPath)
    Try
      cFile.MkMissingDir(RTFPath)
    Catch
    End Try

    Try
      For Each Scene In colObjects
        Try
          If Not Scene.SaveRTFV5(ProjectPath) Then
            cLog.Add("Could not save scene file " & Scene.RTFFilename)
            SaveScenesRTFV5 = False
          End If
        Catch Excep As Exception
          cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
          SaveScenesRTFV5 = False
        End Try
      Next Scene
    Catch Excep As Exception
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
      SaveScenesRTFV5 = False
    End Try
  End Function

End Class

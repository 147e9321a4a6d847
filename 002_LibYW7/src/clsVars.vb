' Keeps the project's variables as a collection and reads and writes them as a <PROJECTVARS> XML
' block. CreateFromXML empties the collection and then calls UpdateFromXML, which adds each
' <PROJECTVAR> fragment as a new variable. Calling UpdateFromXML on its own therefore merges into
' what is already held. Lookups and removals match on the variable's Title.
Imports System.Text
Imports LibSpacejock.Globals
Imports LibSpacejock.Compat
Imports LibSpacejock.Compat.CompatStd

Public Class clsVars
  Inherits LibSpacejock.XMLClasses.clsGenericBase(Of clsVar)

  Public Const OpenTag As String = "<PROJECTVARS>"
  Public Const CloseTag As String = "</PROJECTVARS>"

  Public Function VarPresent(ByVal VarName As String) As Boolean
    Dim Var As clsVar
    ' Linear scan by Title that stops at the first match.
    For Each Var In colVars
      If Var.Title = VarName Then
        VarPresent = True
        Exit Function
      End If
    Next Var
    VarPresent = False
  End Function

  ''' <summary>
  ''' Appends into the caller's builder. If an error occurs, the builder may already hold part of
  ''' the block, and the result is False.
  ''' </summary>
  Public Function WriteXML(ByVal SBP As StringBuilder) As Boolean
    Dim Var As clsVar

    WriteXML = True
    Try
      SBP.AppendLine(vbTab & OpenTag)
      For Each Var In Me.colObjects
        SBP.AppendLine(Var.DataAsXML)
      Next Var
      SBP.AppendLine(vbTab & CloseTag)
    Catch Excep As Exception
      WriteXML = False
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Function

  Public Function DataAsXML() As String
    Dim SBL As StringBuilder = New StringBuilder
    If Me.WriteXML(SBL) Then
      DataAsXML = SBL.ToString()
    Else
      DataAsXML = ""
    End If
  End Function

  Public Function CreateFromXML(ByVal XMLData As String) As Boolean
    Me.Clear()
    CreateFromXML = UpdateFromXML(XMLData)
  End Function

  Public Sub RemoveByName(ByVal VarName As String)
    ' Walks backwards so removing an item does not shift positions still to be visited. Every
    ' variable with that name is removed, not just the first.
    For Idx As Integer = Me.colObjects.Count To 1 Step -1
      If Me.colObjects(Idx).Title = VarName Then
        Me.colObjects.Remove(Idx)
      End If
    Next
  End Sub

  Public Function UpdateFromXML(ByVal XMLData As String) As Boolean
    Dim Var As clsVar
    Dim sArray(1) As String
    Dim Idx As Integer

    UpdateFromXML = True
    Try
      cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, clsVar.CloseTag, sArray)
      For Idx = 0 To sArray.Length - 1
        If Instr(1, sArray(Idx), clsVar.OpenTag, CompareMethod.Text) > 0 Then
          Var = New clsVar
          ' A variable that fails to parse or to be added is logged and the loop continues; the
          ' result is False if any one failed.
          If Not Var.CreateFromXML(sArray(Idx)) Then
            cLog.AddAction("Unable to load variable " & Var.Title & " for project.")
            UpdateFromXML = False
          ElseIf Not Added(Var) Then
            cLog.AddAction("Unable to add variable " & Var.Title & " to project.")
            UpdateFromXML = False
          End If
        End If
      Next Idx
      Erase sArray
    Catch Excep As Exception
      UpdateFromXML = False
      cLog.AddAction(Excep, System.Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Function

  Public ReadOnly Property colVars() As LibSpacejock.clsCollection(Of clsVar)
    Get
      colVars = colobjects
    End Get
  End Property

End Class

' Keeps the project's notes, reads them from a PROJECTNOTES block of XML and writes them back, and
' reports each add, remove and note save through the DidSomething event. AddNote wires a note's
' Saved event to Handle_Saved, which raises it again as a save update, and RemoveNoteByID unwires
' it before removal. CreateFromXML clears the collection and then hands off to UpdateFromXML,
' which builds each note and adds it through AddNote.
Option Explicit On 

Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals

Public Class clsNotes
	Inherits XMLClasses.clsGenericBase(Of clsNote)

	Public Const OpenTag As String = "<PROJECTNOTES>"
	Public Const CloseTag As String = "</PROJECTNOTES>"

	Public Event DidSomething(ByVal Update As IProjectUpdate)

	Public Function AddNote(ByVal Note As clsNote) As Boolean
		Dim okay As Boolean
		If MyBase.Added(Note) Then
			Note.AddedToProject = True
			okay = True
			AddHandlers(Note)
			RaiseEvent DidSomething(New ProjectUpdateAdded(eRecord.eNote, Note.ID))
		Else
			okay = False
		End If

		Return okay
	End Function

	Public Sub RemoveNoteByID(ByVal ID As Integer)
		If MyBase.IDUsed(ID) Then
			Dim Note As clsNote = MyBase.ByID(ID)
			' Handlers come off before removal so that saves on the removed note no longer raise
			' project updates.
			RemoveHandlers(Note)
			MyBase.RemoveByID(ID)
			RaiseEvent DidSomething(New ProjectUpdateRemoved(eRecord.eNote, Note.ID))
		Else
			cLog.AddAction("Tried to remove note ID " & ID & " but it's not in the project.")
		End If
	End Sub

	Private Sub RemoveHandlers(ByVal Note As clsNote)
		Try
			RemoveHandler Note.Saved, AddressOf Handle_Saved
		Catch ex As Exception

		End Try
	End Sub

	Private Sub AddHandlers(ByVal Note As clsNote)
		Try
			AddHandler Note.Saved, AddressOf Handle_Saved
		Catch ex As Exception

		End Try
	End Sub

	Private Sub Handle_Saved(ByVal ID As Integer)
		RaiseEvent DidSomething(New ProjectUpdateSaved(eRecord.eNote, ID))
	End Sub

	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		MyBase.Clear()
		Return UpdateFromXML(XMLData, False)
	End Function

	Public Function UpdateFromXML(ByVal XMLData As String, ByVal TriggerSaveEvent As Boolean) As Boolean
		Dim okay As Boolean = True
		Try
			Dim Data(1) As String
			Dim i As Integer
			cXML.ExtractXMLArray(XMLData, OpenTag, CloseTag, "</PROJECTNOTE>", Data)
			For i = 0 To Data.Length - 1
				' Only chunks holding a PROJECTNOTE opening tag, matched without regard to case,
				' become notes; other chunks are skipped.
				If Instr(1, Data(i), "<PROJECTNOTE>", CompareMethod.Text) > 0 Then
					Dim note As New clsNote
					If Not note.CreateFromXML(Data(i)) Then
						okay = False
						cLog.AddAction("Unable to read note " & i & " from project data.")
						Continue For
					End If
					' A note with no stored order gets its chunk position plus one, so the third
					' chunk (i = 2) gets order 3.
					If note.SortOrder = 0 Then
						note.SortOrder = i + 1
					End If
					If Not AddNote(note) Then
						okay = False
						cLog.AddAction("Unable to add note " & note.Title & " to project.")
						' A failed add stops reading the remaining notes, while a note that fails
						' to parse is only logged and skipped.
						Exit Try
					End If
					If TriggerSaveEvent Then
						note.TriggerSaveEvent()
					End If
				End If
			Next
			Erase Data
		Catch e As Exception
			okay = False
		End Try
		Return okay
	End Function

	Public Function WriteXML(ByVal SBP As Text.StringBuilder) As Boolean
		Dim okay As Boolean = True
		Try
			SBP.AppendLine(vbTab & OpenTag)
			' Notes are written in collection order, each as its own XML, between tab-indented
			' open and close tags.
			For Each character As clsNote In colObjects
				SBP.AppendLine(character.DataAsXML)
			Next
			SBP.AppendLine(vbTab & CloseTag)
		Catch e As Exception
			okay = False
			cLog.AddAction(e, Reflection.MethodBase.GetCurrentMethod)
		End Try
		Return okay
	End Function

End Class

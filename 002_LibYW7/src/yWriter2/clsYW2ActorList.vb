Imports LibSpacejock
Imports System.Xml
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals
Imports LibYW7.yWriter2

Namespace yWriter2
	Public Class clsYW2ActorList

		Private mvarActorList As New clsCollection(Of clsYW2Actor)
		' used to hash the current actors and see if any new or duplicates before adding

		Private Const SceneTextMarker As String = "<p>SCENE TEXT:"
		Private Const SceneGoalMarker As String = "<p>GOAL:"
		Private Const SceneHistMarker As String = "<p>HISTORY:"

		Private xml As XmlDocument

	End Class
End Namespace

' Holds flags that tell the main form which lists and views need refilling or refreshing. Code
' such as cut and paste raises them, and TurnOffAll lowers them all at once.
Option Explicit On
Option Strict On
Imports LibYW7
Imports LibSpacejock
Namespace MainFormSubs
Module modMainDisplay

	Friend IgnoreProjectEvents As Boolean


	Friend ProgressiveNeedsRecount As Boolean = False
	Friend ProgressiveNeedsRefreshing As Boolean = False
	Friend SceneListNeedsRefill As Boolean = False
	Friend ChapterListNeedsRefill As Boolean = False
	Friend SceneListNeedsRefreshing As Boolean = False
	Friend ChapterListNeedsRefreshing As Boolean = False

	Friend SceneTabsNeedRefresh As Boolean = False

	Friend CurrentSceneNeedsRefresh As Boolean = False
	Friend CurrentChapterNeedsRefresh As Boolean = False
	Friend CharListNeedsRefill As Boolean = False
	Friend ItemListNeedsRefill As Boolean = False
	Friend LocListNeedsRefill As Boolean = False
	Friend NoteListNeedsRefill As Boolean = False

	Friend colUpdateQ As New clsCollection(Of ProjectUpdate)


	''' <summary>
	''' Resets every NeedsRefill, NeedsRefresh and NeedsRecount flag above. IgnoreProjectEvents and
	''' colUpdateQ are left as they are.
	''' </summary>
	Public Sub TurnOffAll()
		ProgressiveNeedsRecount = False
		ProgressiveNeedsRefreshing = False
		SceneListNeedsRefill = False
		ChapterListNeedsRefill = False
		SceneListNeedsRefreshing = False
		ChapterListNeedsRefreshing = False

		SceneTabsNeedRefresh = False

		CurrentSceneNeedsRefresh = False
		CurrentChapterNeedsRefresh = False
		CharListNeedsRefill = False
		ItemListNeedsRefill = False
		LocListNeedsRefill = False
		NoteListNeedsRefill = False
	End Sub

End Module
End Namespace

''' <summary>
''' Defines the keys and default entries for the program's configurable colour theme. ColourNames
''' holds one string key per colour, and each key equals its field name. The clsThemeYW constructor
''' passes every key to the inherited Add, along with a display label, a default colour and a
''' boolean flag. Any lookup by these keys relies on that constructor having run.
''' </summary>
Class ColourNames
    Inherits LibSpacejockWin.ColourNamesBase

    ' Specific colours for yWriter
    Public Shared Scenes As String = "Scenes"
    ''' <summary>
    ''' Each value here is the key that clsThemeYW passes to Add, so editing one of these strings
    ''' changes the key that every caller of the field uses.
    ''' </summary>
    Public Shared Chapters As String = "Chapters"
    Public Shared Items As String = "Items"
    Public Shared Locations As String = "Locations"
    Public Shared Characters As String = "Characters"
    Public Shared Notes As String = "Notes"
    Public Shared Todo As String = "Todo"
    Public Shared Spelling As String = "Spelling"
    Public Shared Unused As String = "Unused"
    Public Shared EditorFG As String = "EditorFG"
    Public Shared EditorBG As String = "EditorBG"
    Public Shared Trash As String = "Trash"
    Public Shared BackMatter As String = "BackMatter"
    Public Shared MidMatter As String = "MidMatter"
    Public Shared FrontMatter As String = "FrontMatter"
    Public Shared EndMatter As String = "EndMatter"
    Public Shared Cutting As String = "Cutting"

    Public Sub New()

        MyBase.New()

    End Sub

End Class

''' <summary>
''' All of the colours that can be configured in yWriter
''' </summary>
Public Class clsThemeYW
    Inherits LibSpacejockWin.clsThemeNew

    Public Sub New()
        MyBase.New()

        ' Entries are added in this order. EditorBG, further down, is the only entry passed False
        ' as the last argument; every other entry gets True.
        Me.Add(ColourNames.Scenes, "Scene list text", DefaultSceneColour, True)
        Me.Add(ColourNames.Chapters, "Chapter list text", DefaultChapterColour, True)
        Me.Add(ColourNames.Items, "Item Highlight", DefaultItemsColour, True)
        Me.Add(ColourNames.Locations, "Location Highlight", DefaultLocationsColour, True)
        Me.Add(ColourNames.Characters, "Character Highlight", DefaultCharColour, True)
        Me.Add(ColourNames.Notes, "Notes", DefaultNoteColour, True)
        Me.Add(ColourNames.Todo, "To-do", DefaultTodoColour, True)
        Me.Add(ColourNames.Spelling, "Spelling Errors", DefaultSpellingColour, True)
        Me.Add(ColourNames.Unused, "Unused Chapters and Scenes", DefaultUnusedColour, True)

        ' This one is unique to yWriter
        Me.Add(ColourNames.EditorBG, "Editor Background", DefaultEditorBGColour, False)
        Me.Add(ColourNames.EditorFG, "Editor Text", DefaultEditorFGColour, True)
        Me.Add(ColourNames.Trash, "Trash Chapter", DefaultTrashColour, True)
        Me.Add(ColourNames.BackMatter, "Backmatter", DefaultBackMatterColour, True)
        Me.Add(ColourNames.MidMatter, "Middle of the novel", DefaultMidMatterColour, True)
        Me.Add(ColourNames.FrontMatter, "Front matter", DefaultFrontMatterColour, True)
        Me.Add(ColourNames.EndMatter, "End of the novel", DefaultEndMatterColour, True)
        ' Cutting is the last key registered, so it comes after the four matter colours.
        Me.Add(ColourNames.Cutting, "Selected in a cut operation", DefaultCuttingColour, True)

    End Sub

End Class

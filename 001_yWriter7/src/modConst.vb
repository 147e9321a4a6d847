''' <summary>
''' Holds the program-wide limits, file names and default colours. The limits and the dictionary and
''' theme file names are true constants. SETTINGS_FILE and every Default...Colour are ordinary
''' public fields, so other code can reassign them at run time. Several defaults are taken from
''' system colours, so they follow the Windows colour scheme. The note colour is pure blue, built
''' from its RGB components.
''' </summary>
Public Module modConst

    Public Const MAXTYPES As Integer = 7
    Public Const MAXPROBLEMWORDS As Integer = 30
    Public Const DICTFILENAME As String = "YW7Pron.txt"

    Public SETTINGS_FILE As String = ""
    Public Const DEFAULTTHEMEFILE As String = "yWriterTheme.SJTheme"

    Public DefaultTrashColour As Color = SystemColors.WindowText
    Public DefaultChapterColour As Color = LibSpacejock.cColours.modColours.DarkGreenInk
    Public DefaultUnusedColour As Color = SystemColors.GrayText
    Public DefaultBackMatterColour As Color = Color.Plum
    Public DefaultEndMatterColour As Color = LibSpacejock.cColours.modColours.DarkRedInk
    Public DefaultMidMatterColour As Color = Color.Orange
    Public DefaultFrontMatterColour As Color = Color.Plum
    Public DefaultNoteColour As Color = Color.FromArgb(0, 0, 255)
    Public DefaultTodoColour As Color = Color.DarkRed
    Public DefaultSceneColour As Color = LibSpacejock.cColours.modColours.DarkGreenInk
    Public DefaultCuttingColour As Color = Color.DarkSalmon
    Public DefaultCharColour As Color = Color.Blue
    Public DefaultLocationsColour As Color = Color.Turquoise
    Public DefaultItemsColour As Color = Color.MediumOrchid
    Public DefaultSpellingColour As Color = Color.DarkRed
    Public DefaultEditorBGColour As Color = SystemColors.Window
    Public DefaultEditorFGColour As Color = SystemColors.WindowText
End Module

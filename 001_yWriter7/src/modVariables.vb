' Shares program-wide state through a module: registration details, paths, the theme, the
' dictionary, mail accounts and editor options. cTheme is created when the module initialises, so
' the clsThemeYW constructor registers its colours then.
Imports LibSpacejock
Imports LibSpacejockWin.Globals

Module modVariables
    Public RegName As String = ""
    Public RegSerial As String = ""
    Public Registered As Boolean = False
    Public DATAPATH As String = ""
    Public THEMEFILE As String = ""
    Public cTheme As New clsThemeYW
    Public Username As String = ""
    Public Address As String = ""
    Public cDict As New LibSpacejockWin.SJLex.clsDict
    Public CapitaliseFirst As Boolean = True
    Public CapitaliseI As Boolean = True

    Public cMailAccounts As SJMail.clsAccounts

    Public KeyClickStream As IO.Stream
    Public EditorLeft As Single
    Public EditorTop As Single
    Public PickFont As frmPickFont

    Public MarkKnownCharacters As Boolean
    Public MarkKnownLocations As Boolean
    Public MarkKnownItems As Boolean
    Public RealtimeSpelling As Boolean
    Public CheckSpellOnSave As Boolean
    Public CurrentParaSpacing As Integer
    Public CurrentIndent As Integer

    ''' <summary>
    ''' Reads EditorFontName and EditorFontSize from cSettings, passing "Segoe UI" and 10.0 as the
    ''' defaults. CurrentEditorWindowsFont reads the same keys, so any change to a key or default
    ''' must be made in both functions.
    ''' </summary>
    Public Function CurrentEditorFont() As RTB.Font
        Dim strFontName As String
        Dim sngFontSize As Single
        strFontName = cSettings.sGet("EditorFontName", "Segoe UI")
        sngFontSize = cSettings.sGet("EditorFontSize", 10.0F)
        Return New RTB.Font(strFontName, sngFontSize)

    End Function

    ''' <summary>
    ''' Uses the same settings as CurrentEditorFont but returns a standard Font rather than an
    ''' RTB.Font.
    ''' </summary>
    Public Function CurrentEditorWindowsFont() As Font
        Dim strFontName As String
        Dim sngFontSize As Single
        strFontName = cSettings.sGet("EditorFontName", "Segoe UI")
        sngFontSize = cSettings.sGet("EditorFontSize", 10.0F)
        Return New Font(strFontName, sngFontSize)

    End Function

End Module

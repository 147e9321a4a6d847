' Holds library-wide state: one shared clsVars instance, settable flags and paths, format and
' label constants, and a settings-backed editor line spacing. Two helpers build values on demand:
' RTFPathV5 derives a folder path, and SampleProject builds a small demonstration project through
' clsProject's Add and lookup methods.
Imports LibSpacejock.Globals

Public Module modGlobals
    ''' <summary>
    ''' Created the first time the module is used and shared by every caller.
    ''' </summary>
    Public cVarsGlobal As New clsVars
    ''' <summary>
    ''' Lower-case extensions without dots, the same three that ImportWorkInProgressFromFile
    ''' accepts.
    ''' </summary>
    Public AllowedImportTypes() As String = {"rtf", "txt", "docx"}
    ''' <summary>
    ''' Off by default; nothing in this module turns it on.
    ''' </summary>
    Public EXTRALOGGING As Boolean = False
    ''' <summary>
    ''' These paths start empty and hold nothing until assigned.
    ''' </summary>
    Public INCLUDES_PATH As String = ""
    Public EBOOK_EXPORT_PATH As String = ""
    Public SERVERS_FILE As String = ""
    Public GLOBALS_FILE As String = ""
    Public ThemeFolder As String = ""
    ''' <summary>
    ''' Tag names for LaTeX output, one for the ISBN and one for the publication year.
    ''' </summary>
    Public Const LatexISBNTag As String = "Latex_ISBN"
    Public Const LatexPubyearTag As String = "PubYear"
    Public Const Default_Latex_File As String = "LaTeXDefaultHeader.txt"

    '*** Yw7 format
    Public Const ImageExtensions As String = "*.jpg;*.gif;*.bmp;*.png"

    '*** Fonts and Display
    Public Const DEFAULT_EDITOR_FONT As String = "Segoe UI"
    Public Const DEFAULT_EDITOR_FONT_SIZE As Single = 10.0F

    ''' <summary>
    ''' Each read goes to the settings store, with 0 as the default, and casts the stored integer
    ''' back to LineSpacing; writing stores the enum value under the same key.
    ''' </summary>
    Public Property EditorLineSpacing As LineSpacing
        Get
            Return CType(CInt(cSettings.sGet("EditorLineSpacing", 0)), LineSpacing)
        End Get
        Set(value As LineSpacing)
            cSettings.sSet("EditorLineSpacing", value)
        End Set
    End Property

    ''' <summary>
    ''' A field rather than a constant, so its initial value is read from the embedded CSSEbook
    ''' resource the first time the module is used.
    ''' </summary>
    Public DEFAULT_PROJECT_CSS As String = My.Resources.CSSEbook
    Public ValidYWExtensions As String = ".yw7.yw6.yw5"

    '*** Backups file name
    Public Const ZIPPED_SCENES_FILENAME As String = "SequentialSceneBackups.zip"

    '*** Conditional text
    Public Const ConditionalExportCustom As String = "Only for custom exports"
    Public Const ConditionalExportEbook As String = "Only when exporting to ebook"
    Public Const ConditionalExportLatex As String = "Only when exporting to LaTeX"
    Public Const ConditionalExportHtml As String = "Only when exporting to Html"
    Public Const ConditionalExportRTF As String = "Only when exporting to Rtf"
    Public Const ConditionalExportDOCX As String = "Only when exporting to DocX"

    ''' <summary>
    ''' Puts the RTF5 subfolder under the project folder; on Windows "Novel" becomes "Novel\RTF5".
    ''' </summary>
    Public Function RTFPathV5(ProjectPath As String) As String
        Return IO.Path.Combine(ProjectPath, "RTF5")
    End Function

    ''' <summary>
    ''' Builds one chapter with two scenes, one location, one item and two major characters, all
    ''' linked through the IDs the Add methods return.
    ''' </summary>
    Public Function SampleProject() As clsProject
        Dim cProject As clsProject, SceneID As Integer, CharID As Integer, ChID As Integer
        Dim LocID As Integer, ItemID As Integer

        cProject = New clsProject
        cProject.Title = "Sample Project"
        cProject.AuthorName = "Author Name"
        cProject.DescText = "A sample project you can modify. Or you can delete all the chapters, characters, etc, And start fresh."
        ChID = cProject.AddNewChapter()
        ' Scene 1 is created before any character exists, so its viewpoint is set only after
        ' Edmund is added.
        SceneID = cProject.AddNewScene(ChID)

        LocID = cProject.AddNewLocation(False)
        cProject.LocationByID(LocID).Title = "A place where things happen"
        cProject.LocationByID(LocID).DescText = "If you Like, you can add multiple locations to your novel, then drag one Or more onto scenes to show where those scenes take place."

        ItemID = cProject.AddNewItem(False)
        cProject.ItemByID(ItemID).Title = "A magic thingummy"
        cProject.ItemByID(ItemID).DescText = ""

        cProject.ChapterByID(ChID).Title = "Chapter 1"
        cProject.ChapterByID(ChID).DescText = "This Is a short description for the selected chapter. Don't try and enter your scene content here."

        CharID = cProject.AddNewChar
        cProject.CharByID(CharID).Title = "Edmund"
        cProject.CharByID(CharID).FullName = "Edmund the First"
        cProject.CharByID(CharID).DescText = "Characters can be Major or Minor. A scene can have one viewpoint character."
        cProject.CharByID(CharID).Major = True

        cProject.SceneByID(SceneID).Title = "Scene 1 Title"
        cProject.SceneByID(SceneID).DescText = "A longer description which becomes part of the auto-generated synopsis"
        cProject.SceneByID(SceneID).Markup = "Content of the scene goes here. (Scenes are where you write your novel)"
        cProject.SceneByID(SceneID).SetViewpointByID(CharID)
        ' Both scenes link to the same location and item; each scene's viewpoint is the character
        ' added just before its own setup.
        cProject.SceneByID(SceneID).AddLocationByID(LocID)
        cProject.SceneByID(SceneID).AddItemByID(ItemID)

        CharID = cProject.AddNewChar
        cProject.CharByID(CharID).Title = "Bob"
        cProject.CharByID(CharID).FullName = "Bob the second character"
        cProject.CharByID(CharID).DescText = "Characters can be Major or Minor. A scene can have one viewpoint character."
        cProject.CharByID(CharID).Major = True

        SceneID = cProject.AddNewScene(ChID)
        cProject.SceneByID(SceneID).Title = "Scene 2 title"
        cProject.SceneByID(SceneID).DescText = "Short description for scene 2"
        cProject.SceneByID(SceneID).Markup = "And the content of scene 2 goes here.  Add more chapters and scenes to your project - as many as you like."
        cProject.SceneByID(SceneID).SetViewpointByID(CharID)
        cProject.SceneByID(SceneID).AddLocationByID(LocID)
        cProject.SceneByID(SceneID).AddItemByID(ItemID)

        Return cProject
    End Function
End Module

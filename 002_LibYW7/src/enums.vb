Option Explicit Off
Option Strict On

''' <summary>
''' Record types
''' </summary>
Public Enum eRecord
    ''' <summary>
    ''' Uses -1 and 99 so the project and None stay clear of the 0 to 13 record kinds.
    ''' </summary>
    eProject = -1
    eChapter = 0  'Pass the ID of the chapter
    eCharacter = 1
    eScene = 2      'Pass the ID of the scene
    eDesc = 3
    eNote = 4
    eLocation = 5
    eItem = 6
    ScenesInChapter = 7 'Pass the ID of the chapter
    AllChapters = 8
    AllScenes = 9
    AllNotes = 10
    AllLocations = 11
    AllItems = 12
    AllChars = 13
    None = 99

    ' Other names the callers use for the same kinds.
    Project = eProject
    __not_set__ = eProject
    Chapter = eChapter
    Chapters = eChapter
    erChapter = eChapter
    ycChapter = eChapter
    Character = eCharacter
    Characters = eCharacter
    [Char] = eCharacter
    Chars = eCharacter
    CharacterProject = eCharacter
    PrefixedCharacter = eCharacter
    erSceneCharLink = eCharacter
    ycCharacter = eCharacter
    Scene = eScene
    Scenes = eScene
    erScene = eScene
    ycScene = eScene
    Outline = eScene
    Note = eNote
    Notes = eNote
    ProjectNote = eNote
    Location = eLocation
    Locations = eLocation
    Loc = eLocation
    Locs = eLocation
    WorldBuildingProject = eLocation
    erSceneLocLink = eLocation
    Item = eItem
    Items = eItem
    ItemProject = eItem
    PrefixedItem = eItem
    erSceneItemLink = eItem
    ChapterScene = ScenesInChapter
    ' No drag under way: the value the forms reset DraggingWhat to, which a file dropped from
    ' outside the program also finds.
    WC = None
    undefined = None
    erExternal = None

    ' Kinds of their own. A record dragged from a full list onto a scene's list is linked to the
    ' scene (Contains); dragged back as a plain kind, it is unlinked.
    CharacterContains = 20
    CharacterAssigned = CharacterContains
    erCharacter = CharacterContains
    LocationContains = 21
    LocationAssigned = LocationContains
    erLocation = LocationContains
    ItemContains = 22
    ItemAssigned = ItemContains
    erItem = ItemContains
    UnusedChar = 23
    UnusedLoc = 24
    UnusedItem = 25
    ViewpointCharacter = 26
End Enum

Public Enum ChapterOrSceneType
    ''' <summary>
    ''' Unused is -1, so Normal keeps the default value 0.
    ''' </summary>
    Unused = -1
    Normal = 0
    Note = 1
    Todo = 2
    Notes = Note
End Enum

Public Enum eDidWhat
    Added = 0
    Saved
    Removed
    Changed
    Closed
    ' Other names the callers use for the same notices.
    Created = Added
    AddedNew = Added
    Deleted = Removed
    DataChanged = Changed
    Edited = Changed
    ' Notices of their own.
    Refreshed = 5
    titleChanged = 6
    inserted = 7
    moved = 8
End Enum

Public Enum eCopyWhat
    ''' <summary>
    ''' Numbering starts at 1, so an unset variable (0) matches no member.
    ''' </summary>
    Selected = 1
    Chapters
    All
    Scene = Selected
    SelectedScenes = Selected
    Chapter = Chapters
    SelectedChapters = Chapters
    Project = All
End Enum

Public Enum eCopyWhere
    Titles = 1
    Description
    Title = Titles
    Summary = Description
End Enum

''' <summary>
''' Starts at 1, so the default value 0 is not a valid export type.
''' </summary>
Public Enum eFinalExportType
    Text = 1
    Html
    Latex
    Rtf
    Ebook
    DocX
End Enum

Public Enum eImportType
    Text = 1
    Rtf
    DocX
End Enum

Namespace YW4Const
Public Module modConst
    ''' <summary>
    ''' Boolean here, unlike the Integer -1 used by YW7Const.
    ''' </summary>
    Public Const NOT_FOUND As Boolean = True    'CollectionID (Integer) or KeyName (String) not found

    Public Const MAX_FIELD_SCORE% = 10 'The maximum score for any scene field
    Public Const MAX_FIELD_COUNT% = 4
    Public Const MAXSTATUSNAMES% = 5
End Module
End Namespace

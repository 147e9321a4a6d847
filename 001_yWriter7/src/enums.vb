''' <summary>
''' Two enumerations name the editor settings tabs and the colour settings, and their members take
''' values from zero in declaration order.
''' </summary>
Public Enum EditorSettingsTab
    Autobackups
    Punctuation
    Layout
    Dictionaries
End Enum

Public Enum SettingColour
    ''' <summary>
    ''' None has the value zero, so an unassigned SettingColour variable reads as None.
    ''' </summary>
    None
    TextFG
    MenuFG
    MenuBG
    FormBG
    ControlBG
    FieldBG
    EditorBG
    Scenes
    Chapters
    Notes
    Todo
    Items
    Locations
    Characters
    Spelling
    Unused
    Trash
    BackMatter
    EndMatter
    MidMatter
    FrontMatter
    Cutting
End Enum

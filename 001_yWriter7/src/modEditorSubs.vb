Module modEditorSubs
    Friend Enum EditorDidWhat
        Finished
        EditDifferentScene
        CreateNewScene
        SettingsChanged
    End Enum

    Friend Interface IEditorEvent
        Property DidWhat() As EditorDidWhat

        ''' <summary>
        ''' The id of the scene currently being edited. May have to be
        ''' changed (eg DidWhat = Finished)
        ''' </summary>
        Property ScID() As Integer

        ''' <summary>
        ''' The find options that were last shown in the editor. 
        ''' </summary>
        Property CurrentFind() As LibSpacejock.SJFind.FindOptions

        ''' <summary>
        ''' Default = clsProject::NOID
        ''' Used on DidWhat = CreateNewScene to specify a chapter the
        ''' scene should belong to (which might be different from the
        ''' current chapter). The chapter must be created beforehand.
        ''' </summary>
        ''' <remarks>UserExperience_Specs</remarks>
        Property BelongsToChID() As Integer

        ''' <summary>
        ''' Default = clsProject::NOID
        ''' Used on DidWhat=CreateNewScene to specify a scene before which
        ''' the new scene should be inserted. It is an error if the scene
        ''' does not exist or is not found in BelongsToChID, if set.
        ''' </summary>
        Property InsertBeforeScID() As Integer

        ''' <summary>
        ''' Default = clsProject::NOID
        ''' Used on DidWhat=CreateNewScene to specify a scene after which
        ''' the new scene should be inserted. It is an error if the scene
        ''' does not exist or is not found in BelongsToChID, if set. It is
        ''' also an error if both this and InsertBeforeScID are set
        ''' </summary>
        Property InsertAfterScID() As Integer
    End Interface

    ''' <summary>
    ''' Each subclass sets DidWhat in its constructor, so a handler can switch on DidWhat
    ''' instead of testing the event's type.
    ''' </summary>
    Friend MustInherit Class EditorEvent
        Implements IEditorEvent

        ''' <summary>
        ''' This runs before every subclass constructor, so the three positioning ids read -1
        ''' unless a subclass overwrites them.
        ''' </summary>
        Public Sub New()
            Me.BelongsToChID = -1
            Me.InsertBeforeScID = -1
            Me.InsertAfterScID = -1
        End Sub

        Friend Property DidWhat() As EditorDidWhat _
        Implements IEditorEvent.DidWhat

        Friend Property ScID() As Integer Implements IEditorEvent.ScID
        Friend Property CurrentFind() As LibSpacejock.SJFind.FindOptions _
        Implements IEditorEvent.CurrentFind

        Friend Property BelongsToChID() As Integer _
        Implements IEditorEvent.BelongsToChID
        Friend Property InsertBeforeScID() As Integer _
        Implements IEditorEvent.InsertBeforeScID
        Friend Property InsertAfterScID() As Integer _
        Implements IEditorEvent.InsertAfterScID
    End Class

    Friend Class EditorFinishedEvent
        Inherits EditorEvent

        ''' <summary>
        ''' CurrentFind is left Nothing on this event, so handlers should not read it for
        ''' Finished.
        ''' </summary>
        Public Sub New(ByVal EditingScID As Integer)
            MyBase.DidWhat = EditorDidWhat.Finished
            MyBase.ScID = EditingScID
        End Sub
    End Class

    Friend Class EditorCreateSceneEvent
        Inherits EditorEvent

        ''' <summary>
        ''' ScID is not set here and stays 0. The new scene's place comes only from these three
        ''' arguments. Pass -1 for an unused before or after id, because setting both is an
        ''' error.
        ''' </summary>
        Public Sub New(ByVal AddToChID As Integer,
                       ByVal BeforeScID_or_NOID As Integer,
                       ByVal AfterScID_or_NOID As Integer)
            MyBase.DidWhat = EditorDidWhat.CreateNewScene
            MyBase.BelongsToChID = AddToChID
            MyBase.InsertBeforeScID = BeforeScID_or_NOID
            MyBase.InsertAfterScID = AfterScID_or_NOID
        End Sub
    End Class

    Friend Class EditorChangedSettingsEvent
        Inherits EditorEvent

        Public Sub New(ByVal EditingScID As Integer)
            MyBase.DidWhat = EditorDidWhat.SettingsChanged
            MyBase.ScID = EditingScID
        End Sub
    End Class

    Friend Class EditorSwitchedSceneEvent
        Inherits EditorEvent

        ''' <summary>
        ''' This leaves WinParamSet False and WindowParam Nothing.
        ''' </summary>
        Public Sub New(ByVal ScIDToEdit As Integer,
                       ByVal EditorCurrentFind As LibSpacejock.SJFind.FindOptions)
            MyBase.DidWhat = EditorDidWhat.EditDifferentScene
            MyBase.ScID = ScIDToEdit
            MyBase.CurrentFind = EditorCurrentFind
        End Sub

        Public Sub New(ByVal ScIDToEdit As Integer,
                       ByVal EditorCurrentFind As LibSpacejock.SJFind.FindOptions,
                       ByVal WinParam As LibSpacejockWin.clsWinParam)
            MyBase.DidWhat = EditorDidWhat.EditDifferentScene
            MyBase.ScID = ScIDToEdit
            MyBase.CurrentFind = EditorCurrentFind
            Me.WindowParam = WinParam
            Me.WinParamSet = True
        End Sub
        ''' <summary>
        ''' Test this flag rather than WindowParam, since only the three-argument constructor
        ''' sets it to True.
        ''' </summary>
        Public WinParamSet As Boolean = False
        Public WindowParam As LibSpacejockWin.clsWinParam
    End Class
End Module

' Replacement for the maker's support library (stubs/LibSpacejock): the global UI service objects of LibSpacejockWin.Globals.
'
' Name resolution (checked with the VB compiler): the core globals (cLog, cFile, cLang, cSettings, cXML, cText, cHTML,
' cRTF) are declared once, in LibSpacejock.Globals.modGlobals. The UI globals live in the module modGlobalsWin, so a file
' that imports the namespace LibSpacejockWin.Globals (at file or project level) reaches them unqualified. The name
' LibSpacejockWin.Globals.modGlobals is a class, not a module: its Shared members are not promoted to the namespace, so a
' file that imports both Globals namespaces sees each core name once, while the qualified calls
' (LibSpacejockWin.Globals.modGlobals.cLog ...) and files that import the class itself still reach them.
Namespace LibSpacejockWin.Globals

    Public Module modGlobalsWin
        Public cSettingsW As New LibSpacejockWin.clsSettingsW
        Public cUIFont As New LibSpacejockWin.clsUIFont
        Public cFormFont As New LibSpacejockWin.clsFormFont
        Public cSpell As New LibSpacejockWin.clsSpell
        Public cTextDirection As New LibSpacejockWin.clsTextDirection
        Public cCol As New LibSpacejockWin.clsCollectionSubs
        Public cCombo As New LibSpacejockWin.clsComboSubs
        Public cFileSel As New LibSpacejockWin.clsFileSel
        Public cMenuSubs As New LibSpacejockWin.clsMenuSubs
        Public cSpecialFolders As New LibSpacejockWin.clsSpecialFolders
        Public cHelp As New LibSpacejockWin.clsHelp
        Public cGetDate As New LibSpacejockWin.clsGetDate
        Public cGetTime As New LibSpacejockWin.clsGetTime
        Public cSounds As New LibSpacejockWin.clsSounds
        Public cFonts As New LibSpacejockWin.clsFonts
        Public cOSInfo As New LibSpacejockWin.clsOSInfo
        Public cWWW As New LibSpacejockWin.clsWWW
        Public cDecrypt As New LibSpacejockWin.clsDecrypt
        Public cSMTPServers As New LibSpacejockWin.clsSMTPServers

        ''' <summary>
        ''' The editor's highlight colours: the settings HighlightColour1, HighlightColour2 ... (as the highlight colour
        ''' dialog stores them), read afresh on each call; a standard set while none is stored.
        ''' </summary>
        Public ReadOnly Property HighlightColors As Color()
            Get
                Dim Result As New List(Of Color)
                Dim i As Integer = 1
                Do
                    Dim c As Color = LibSpacejock.Globals.modGlobals.cSettings.sGet("HighlightColour" & i, Color.Empty)
                    If c.IsEmpty Then Exit Do
                    Result.Add(c)
                    i += 1
                Loop
                If Result.Count = 0 Then
                    Return New Color() {Color.Yellow, Color.LightGreen, Color.Cyan, Color.Pink, Color.Orange}
                End If
                Return Result.ToArray
            End Get
        End Property
    End Module

    ''' <summary>
    ''' Qualified access to the globals (LibSpacejockWin.Globals.modGlobals.cLog ...) and, for files that import this
    ''' class, unqualified access. Each member is the global of the same name.
    ''' </summary>
    Public NotInheritable Class modGlobals
        Private Sub New()
        End Sub

        Public Shared ReadOnly Property cLog As LibSpacejock.clsLog
            Get
                Return LibSpacejock.Globals.modGlobals.cLog
            End Get
        End Property

        Public Shared ReadOnly Property cFile As LibSpacejock.clsFile
            Get
                Return LibSpacejock.Globals.modGlobals.cFile
            End Get
        End Property

        Public Shared ReadOnly Property cLang As LibSpacejock.clsLang
            Get
                Return LibSpacejock.Globals.modGlobals.cLang
            End Get
        End Property

        Public Shared ReadOnly Property cSettings As LibSpacejock.clsSettings
            Get
                Return LibSpacejock.Globals.modGlobals.cSettings
            End Get
        End Property

        Public Shared ReadOnly Property cUIFont As LibSpacejockWin.clsUIFont
            Get
                Return modGlobalsWin.cUIFont
            End Get
        End Property

        Public Shared ReadOnly Property cFormFont As LibSpacejockWin.clsFormFont
            Get
                Return modGlobalsWin.cFormFont
            End Get
        End Property

        Public Shared ReadOnly Property cSpell As LibSpacejockWin.clsSpell
            Get
                Return modGlobalsWin.cSpell
            End Get
        End Property

        Public Shared ReadOnly Property cCol As LibSpacejockWin.clsCollectionSubs
            Get
                Return modGlobalsWin.cCol
            End Get
        End Property

        Public Shared ReadOnly Property cFonts As LibSpacejockWin.clsFonts
            Get
                Return modGlobalsWin.cFonts
            End Get
        End Property

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): namespace LibSpacejock.Globals, the core global objects.
Namespace LibSpacejock.Globals

    ''' <summary>
    ''' The one instance of each core service. The UI library's globals refer to these same objects.
    ''' </summary>
    Public Module modGlobals

        Public cLog As New clsLog
        Public cFile As New clsFile
        Public cXML As New clsXML
        Public cText As New clsText
        Public cHTML As New clsHTML
        Public cLang As New clsLang
        Public cSettings As New clsSettings
        Public cRTF As New clsRTF

        ''' <summary>The comparison the code uses for case-insensitive searches (String.IndexOf).</summary>
        Public Const IgnoreCase As StringComparison = StringComparison.OrdinalIgnoreCase

        ''' <summary>Passes RTF through a rich-text box (the current cRTF does it).</summary>
        Public ReadOnly Property RTF_Handler As clsRTF
            Get
                Return cRTF
            End Get
        End Property

    End Module

End Namespace

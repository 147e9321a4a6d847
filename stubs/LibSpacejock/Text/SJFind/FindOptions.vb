' Replacement for the maker's support library (stubs/LibSpacejock): SJFind.FindOptions, FindType and SearchDirection,
' the options of one find / replace.
Namespace LibSpacejock.SJFind

    Public Enum FindType
        Find = 0
        Replace = 1
        ReplaceAll = 2
        ''' <summary>A search through the scenes of all chapters (main window).</summary>
        AllChapters = 3
    End Enum

    ''' <summary>
    ''' Which way a search runs. The callers use several names for each of the two directions; names of the same
    ''' direction have the same value, so any of them compares equal to the others.
    ''' </summary>
    Public Enum SearchDirection
        Forward = 0
        Forwards = 0
        Down = 0
        FindNext = 0
        sdNext = 0
        Backward = 1
        Backwards = 1
        Up = 1
        FindPrevious = 1
        sjReverse = 1
    End Enum

    Public Class FindOptions
        Public Property EnteredSearchString As String = ""
        Public Property Sensitive As Boolean
        Public Property WholeWord As Boolean
        Public Property UseRegex As Boolean
        Public Property Direction As SearchDirection = SearchDirection.Forward
        Public Property FindType As FindType = FindType.Find

        ''' <summary>
        ''' The text actually looked for: the entered text with ^t turned into a tab and ^p into a line feed (the
        ''' plain text and the editor text break paragraphs with a line feed), since neither can be typed into the
        ''' search box.
        ''' </summary>
        Public ReadOnly Property SearchStringParsed As String
            Get
                Dim s As String = If(EnteredSearchString, "")
                s = s.Replace("^t", vbTab).Replace("^p", vbLf)
                Return s
            End Get
        End Property

        Public Sub CopyFrom(ByVal Source As FindOptions)
            If Source Is Nothing Then Exit Sub
            EnteredSearchString = Source.EnteredSearchString
            Sensitive = Source.Sensitive
            WholeWord = Source.WholeWord
            UseRegex = Source.UseRegex
            Direction = Source.Direction
            FindType = Source.FindType
        End Sub
    End Class

End Namespace

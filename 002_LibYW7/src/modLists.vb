Public Module modLists


    ''' <summary>
    ''' Return the list of actors in a scene as a string
    ''' </summary>
    ''' <param name="ScID">The scene ID</param>
    ''' <param name="Separator">The string separator to use between the actors, if there's more than one</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CharacterList(ByVal P As clsProject, ByVal ScID As Integer, ByVal Separator As String) As String

        ' Returns "" for a scene with no characters. With characters A, B and C and separator ",
        ' ", the result is "A, B, C".
        Dim ret As String = ""
        Try
            ret = ""
            Dim s As clsScene = P.SceneByID(ScID)
            If s.CharCount = 0 Then Return ret

            ' Runs to CharCount - 1 so every name but the last is followed by Separator. Character
            ' positions are 1-based.
            For j As Integer = 1 To s.CharCount - 1
                ret = ret & P.CharByID(s.CharID(j)).Title & Separator
            Next
            'for the last one we add no separator
            ret = ret & P.CharByID(s.CharID(s.CharCount)).Title

        Catch excp As Exception
            Throw excp
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Return list of items in a scene as a string
    ''' </summary>
    ''' <param name="ScID">the scene ID</param>
    ''' <param name="Separator">The string separator to use between items, if there's more than one item</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ItemList(ByVal P As clsProject, ByVal ScID As Integer, ByVal Separator As String) As String
        Try
            ' Assigning the function name sets the return value, so the Exit Function below
            ' returns "".
            ItemList = ""
            Dim s As clsScene = P.SceneByID(ScID)
            If s.ItemCount = 0 Then Exit Function

            Dim j As Integer
            For j = 1 To s.ItemCount - 1
                ItemList = ItemList & P.ItemByID(s.ItemID(j)).Title & Separator
            Next
            'for last one we add no separator
            ItemList = ItemList & P.ItemByID(s.ItemID(s.ItemCount)).Title

        Catch excp As Exception
            Throw excp
        End Try

    End Function

    ''' <summary>
    ''' Return list of locations in scene as string
    ''' </summary>
    ''' <param name="ScID">Scene ID</param>
    ''' <param name="Separator">String to use as separator between locations if there's more than one</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LocationList(ByVal P As clsProject, ByVal ScID As Integer, ByVal Separator As String) As String
        Try
            ' Follows the same pattern as ItemList: "" for a scene with no locations, and the
            ' separator only between names.
            LocationList = ""
            Dim s As clsScene = P.SceneByID(ScID)
            If s.LocationCount = 0 Then Exit Function

            For j As Integer = 1 To s.LocationCount - 1
                LocationList = LocationList & P.LocationByID(s.LocationID(j)).Title & Separator
            Next
            'for last one we add no separator
            LocationList = LocationList & P.LocationByID(s.LocationID(s.LocationCount)).Title


        Catch excp As Exception
            Throw excp
        End Try
    End Function

End Module

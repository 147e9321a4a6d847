' Highlights every occurrence of the project's location, character or item names in a rich text
' box, using the theme colour for that kind of record. The matches come from the shared text
' helper's word search over the box's whole text. Any exception is written to the shared log
' instead of being raised to the caller.
Imports LibYW7
Imports LibSpacejockWin.Globals.modGlobals

Namespace YWSubs
Public Module modMarkObjects

    Public Sub MarkObjects(RTB As RichTextBox, cProject As clsProject, MarkWhat As eRecord)
        Try
            Dim matches As LibSpacejock.clsCollection(Of LibSpacejock.clsTextMatch)
            ' Any other record kind matches no case, so the box is left unmarked.
            Select Case MarkWhat
                Case eRecord.Locations
                    matches = cText.GetWordLocations(RTB.Text, LibYW7.modGetNames.AllLocationNames(cProject), True)
                    LibSpacejockWin.modApplyColoursToRTB.ApplyColourToRTB(RTB, matches, cTheme.Colour(ColourNames.Locations))
                Case eRecord.Characters
                    matches = cText.GetWordLocations(RTB.Text, LibYW7.modGetNames.AllCharNames(cProject), True)
                    LibSpacejockWin.modApplyColoursToRTB.ApplyColourToRTB(RTB, matches, cTheme.Colour(ColourNames.Characters))
                Case eRecord.Items
                    matches = cText.GetWordLocations(RTB.Text, LibYW7.modGetNames.AllItemNames(cProject), True)
                    LibSpacejockWin.modApplyColoursToRTB.ApplyColourToRTB(RTB, matches, cTheme.Colour(ColourNames.Items))
            End Select
        Catch ex As Exception
            LibSpacejockWin.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

End Module
End Namespace

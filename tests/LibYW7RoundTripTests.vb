Imports System.Windows.Forms

''' <summary>
''' Round trips through LibYW7's own code: a project saved to a .yw7 file and loaded back, and
''' scene text taken from RTF to markup and back to RTF.
''' </summary>
Public Class LibYW7RoundTripTests

    Private Const Text1 As String = "She said [b]no[/b] and [i]meant[/i] it."
    Private Const Text2 As String = "The [i]second[/i] scene." & vbCrLf & "A [b]bold[/b] line."

    Private Shared Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "yw7test_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    <Fact>
    Public Sub ProjectSurvivesSaveAndLoad()
        Dim Folder As String = NewFolder()
        Dim FileName As String = Path.Combine(Folder, "RoundTrip.yw7")
        Try
            Dim P As New clsProject
            P.StopAutoSaveTimer()
            P.Title = "Round Trip"
            P.AuthorName = "A. Writer"

            Dim ChID1 As Integer = P.AddNewChapter()
            Dim ChID2 As Integer = P.AddNewChapter()
            P.ChapterByID(ChID2).Title = "The End"

            Dim CharID As Integer = P.AddNewChar()
            P.CharByID(CharID).Title = "Anna"
            Dim LocID As Integer = P.AddNewLocation(False)
            P.LocationByID(LocID).Title = "Harbour"
            Dim ItemID As Integer = P.AddNewItem(False)
            P.ItemByID(ItemID).Title = "Lantern"
            Dim Note As New clsNote
            Note.Title = "Research"
            Note.DescText = "Tides at night."
            Assert.True(P.AddNote(Note))

            Dim ScID1 As Integer = P.AddNewScene(ChID1)
            Dim ScID2 As Integer = P.AddNewScene(ChID1)
            Dim ScID3 As Integer = P.AddNewScene(ChID2)
            With P.SceneByID(ScID1)
                .Title = "Arrival"
                .Markup = Text1
                .AddCharByID(CharID)
                .AddLocationByID(LocID)
                .AddItemByID(ItemID)
            End With
            P.SceneByID(ScID2).Markup = Text2
            P.SceneByID(ScID3).Title = "Departure"

            P.FileWithPath = FileName
            Assert.True(P.CriticalSave())

            Dim Q As New clsProject
            Q.StopAutoSaveTimer()
            Assert.True(Q.LoadProjV7(FileName))
            Try
                Assert.Equal("Round Trip", Q.Title)
                Assert.Equal("A. Writer", Q.AuthorName)
                Assert.Equal(2, Q.ChapterCount)
                Assert.Equal(P.ChapterByID(ChID1).Title, Q.ChapterByID(ChID1).Title)
                Assert.Equal("The End", Q.ChapterByID(ChID2).Title)
                Assert.Equal(2, Q.ChapterByID(ChID1).SceneCount)
                Assert.Equal(ScID1, Q.ChapterByID(ChID1).SceneIDByIndex(1))
                Assert.Equal(ScID2, Q.ChapterByID(ChID1).SceneIDByIndex(2))
                Assert.Equal(ScID3, Q.ChapterByID(ChID2).SceneIDByIndex(1))

                Dim S1 As clsScene = Q.SceneByID(ScID1)
                Assert.Equal("Arrival", S1.Title)
                Assert.Equal(Text1, S1.Markup)
                Assert.Equal(Text2, Q.SceneByID(ScID2).Markup)
                Assert.Equal("Departure", Q.SceneByID(ScID3).Title)
                Assert.Equal(CharID, S1.ViewPointID)
                Assert.True(S1.ContainsLocID(LocID))
                Assert.True(S1.ContainsItemID(ItemID))

                Assert.Equal("Anna", Q.CharByID(CharID).Title)
                Assert.Equal("Harbour", Q.LocationByID(LocID).Title)
                Assert.Equal("Lantern", Q.ItemByID(ItemID).Title)
                Assert.Equal(1, Q.NoteCount)
                Assert.Equal("Research", Q.NoteByID(Note.ID).Title)
                Assert.Equal("Tides at night.", Q.NoteByID(Note.ID).DescText)
            Finally
                Q.Clear(True, True)
            End Try
        Finally
            Directory.Delete(Folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Needs a display (RichTextBox). RTF written by a RichTextBox becomes scene markup and comes
    ''' back from the project as RTF with the same text and the same bold and italic words.
    ''' </summary>
    <Fact>
    Public Sub SceneTextSurvivesRtfToMarkupToRtf()
        Dim Original As String
        Using Box As New RichTextBox
            Box.Text = "Plain, bold and italic."
            Box.Select(7, 4)
            Box.SelectionFont = New Drawing.Font(Box.Font, Drawing.FontStyle.Bold)
            Box.Select(16, 6)
            Box.SelectionFont = New Drawing.Font(Box.Font, Drawing.FontStyle.Italic)
            Original = Box.Rtf
        End Using

        Dim P As New clsProject
        P.StopAutoSaveTimer()
        Dim ScID As Integer = P.AddNewScene(P.AddNewChapter())
        P.SceneByID(ScID).Markup = LibSpacejock.Globals.cRTF.RTFToMarkup(Original)
        Assert.Equal("Plain, [b]bold[/b] and [i]italic[/i].", P.SceneByID(ScID).Markup.TrimEnd())

        Using Box As New RichTextBox
            Box.Rtf = P.SceneContentAsRTF(ScID, New RTB.Font("Arial", 10))
            Assert.Equal("Plain, bold and italic.", Box.Text.TrimEnd())
            Box.Select(0, 5)
            Assert.False(Box.SelectionFont.Bold Or Box.SelectionFont.Italic)
            Box.Select(7, 4)
            Assert.True(Box.SelectionFont.Bold)
            Assert.False(Box.SelectionFont.Italic)
            Box.Select(16, 6)
            Assert.True(Box.SelectionFont.Italic)
            Assert.False(Box.SelectionFont.Bold)
        End Using
    End Sub

End Class

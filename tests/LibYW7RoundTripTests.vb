Imports System.Windows.Forms

''' <summary>
''' Round trips through LibYW7's own code: a project (the sample, with a scene of two lines) saved to a .yw7 file and
''' loaded back, and scene text taken from RTF to markup and back to RTF.
''' </summary>
Public Class LibYW7RoundTripTests

    Private Const Text2 As String = "The [i]second[/i] scene." & vbCrLf & "A [b]bold[/b] line."

    <Fact>
    Public Sub ProjectSurvivesSaveAndLoad()
        Dim FileName As String = WriteSampleProject(NewFolder())
        Dim P As New clsProject
        P.StopAutoSaveTimer()
        Assert.True(P.LoadProjV7(FileName))
        P.SceneByID(2).Markup = Text2
        Assert.True(P.CriticalSave())
        P.Clear(True, True)

        Dim Q As New clsProject
        Q.StopAutoSaveTimer()
        Assert.True(Q.LoadProjV7(FileName))
        Try
            Assert.Equal({"Sample", "A. Writer"}, {Q.Title, Q.AuthorName})
            Assert.Equal({"Chapter One", "Chapter Two"}, {Q.ChapterByID(1).Title, Q.ChapterByID(2).Title})
            Assert.Equal({1, 2, 3}, {Q.ChapterByID(1).SceneIDByIndex(1), Q.ChapterByID(1).SceneIDByIndex(2), Q.ChapterByID(2).SceneIDByIndex(1)})
            Dim S1 As clsScene = Q.SceneByID(1)
            Assert.Equal({"Arrival", "Anna came to the [b]harbour[/b] with the [i]lantern[/i]."}, {S1.Title, S1.Markup})
            Assert.Equal(Text2, Q.SceneByID(2).Markup)
            Assert.Equal("Departure", Q.SceneByID(3).Title)
            Assert.Equal(1, S1.ViewPointID)
            Assert.True(S1.ContainsLocID(1) AndAlso S1.ContainsItemID(1))
            Assert.Equal({"Anna", "Harbour", "Lantern"}, {Q.CharByID(1).Title, Q.LocationByID(1).Title, Q.ItemByID(1).Title})
            Assert.Equal({"Research", "Tides at night."}, {Q.NoteByID(1).Title, Q.NoteByID(1).DescText})
        Finally
            Q.Clear(True, True)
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

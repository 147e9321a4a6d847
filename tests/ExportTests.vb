Imports System.IO.Compression
Imports LibSpacejock.Globals

''' <summary>
''' A small project, built once through clsProject, that every export test reads from. The files
''' the exports open afterwards go to a stand-in xdg-open that only records its argument.
''' </summary>
Public Class ExportProject
    Public P As New clsProject
    Public Folder As String
    Public Ch1, Ch2, Sc1, Sc2, Sc3, CharID, LocID, ItemID As Integer

    Public Sub New()
        Folder = Path.Combine(Path.GetTempPath(), "exporttests_" & Guid.NewGuid.ToString("N"))
        Dim BinDir As String = Path.Combine(Folder, "bin")
        Directory.CreateDirectory(BinDir)
        Dim Opener As String = Path.Combine(BinDir, "xdg-open")
        File.WriteAllText(Opener, "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & Path.Combine(Folder, "opened.txt") & "'" & vbLf)
        Process.Start("chmod", "+x """ & Opener & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", BinDir & ":" & Environment.GetEnvironmentVariable("PATH"))

        Assert.True(P.CreateEmptyProject(Path.Combine(Folder, "Harbour.yw7")))
        P.Title = "Harbour Lights"
        P.AuthorName = "Ann Author"
        P.RTFSceneDivider = "* * *"
        P.DocxSceneDivider = "* * *"
        P.HtmlSceneDivider = "* * *"
        P.LatexSceneDivider = "#"
        CharID = P.AddNewChar() : P.CharByID(CharID).Title = "Mara Quill"
        LocID = P.AddNewLocation(False) : P.LocationByID(LocID).Title = "Quay Street"
        P.LocationByID(LocID).DescText = "A wet cobbled lane."
        ItemID = P.AddNewItem(False) : P.ItemByID(ItemID).Title = "Brass Lantern"
        Dim N As New clsNote With {.Title = "Research", .DescText = "Tide tables for March."}
        P.AddNote(N)

        Ch1 = P.AddNewChapter() : P.ChapterByID(Ch1).Title = "Chapter One"
        Ch2 = P.AddNewChapter() : P.ChapterByID(Ch2).Title = "Chapter Two"
        Sc1 = AddScene(Ch1, "Arrival", "The [b]boat[/b] came in at [i]dusk[/i].", "Mara lands.")
        Sc2 = AddScene(Ch1, "Storm", "Rain fell on Quay Street all night.", "The storm breaks.")
        Sc3 = AddScene(Ch2, "Departure", "She left [b]early[/b] with the lantern.", "Mara leaves.")
        With P.SceneByID(Sc1)
            .SetViewpointByID(CharID)
            .AddLocationByID(LocID)
            .AddItemByID(ItemID)
        End With
        P.SceneByID(Sc3).SetViewpointByID(CharID)
    End Sub

    Private Function AddScene(ChID As Integer, Title As String, Markup As String, Desc As String) As Integer
        Dim Sc As New clsScene With {.Title = Title, .DescText = Desc}
        Sc.Markup = Markup
        Assert.True(P.AddSceneToProjectAndChapter(Sc, ChID))
        Return Sc.ID
    End Function

    ''' <summary>Options for the whole project, as frmPickChapters hands them on.</summary>
    Public Function AllChapters() As clsPickOpts
        Dim O As New clsPickOpts
        O.colPickedChIDs.Add(Ch1, CStr(Ch1))
        O.colPickedChIDs.Add(Ch2, CStr(Ch2))
        Return O
    End Function

    Public Function Opened() As String
        Dim F As String = Path.Combine(Folder, "opened.txt")
        Return If(File.Exists(F), File.ReadAllText(F), "")
    End Function
End Class

Public Class ExportTests
    Implements IClassFixture(Of ExportProject)
    Private ReadOnly X As ExportProject
    Private ReadOnly P As clsProject

    Public Sub New(Fixture As ExportProject)
        X = Fixture
        P = Fixture.P
    End Sub

    Private Function Exported(Name As String) As String
        Return Path.Combine(P.ExportFolder, Name)
    End Function

    ''' <summary>The text and the bold/italic words of an RTF file, as a RichTextBox reads it.</summary>
    Private Function ReadRtf(FileName As String, ByRef Bold As String, ByRef Italic As String) As String
        Using R As New Windows.Forms.RichTextBox
            R.Rtf = File.ReadAllText(FileName, Text.Encoding.GetEncoding(1252))
            Bold = "" : Italic = ""
            For I As Integer = 0 To R.TextLength - 1
                R.Select(I, 1)
                If R.SelectionFont.Bold Then Bold &= R.SelectedText
                If R.SelectionFont.Italic Then Italic &= R.SelectedText
            Next
            Return R.Text
        End Using
    End Function

    <Fact>
    Public Sub J17_Rtf_OneFile_And_PerChapter()
        Dim O = X.AllChapters()
        O.ExportFilename = Exported("Exported Project.rtf")
        Call New clsExportToRTFNew().ExportToRTF(P, O)
        Dim B As String = "", I As String = ""
        Dim T As String = ReadRtf(Exported("Exported Project.rtf"), B, I)
        Assert.Contains("The boat came in at dusk.", T)
        Assert.Contains("Rain fell on Quay Street", T)
        Assert.Contains("She left early", T)
        Assert.Contains("* * *", T)
        Assert.Contains("boat", B) : Assert.Contains("Chapter Two", B) : Assert.Equal("dusk", I)

        O = X.AllChapters() : O.ByChapter = True
        Call New clsExportToRTFNew().ExportToRTF(P, O)
        T = ReadRtf(Exported("Chapter One.rtf"), B, I)
        Assert.Contains("The boat came in at dusk.", T) : Assert.DoesNotContain("She left", T)
        Assert.Contains("She left early", ReadRtf(Exported("Chapter Two.rtf"), B, I))
        Assert.Contains(P.ExportFolder, X.Opened())
    End Sub
End Class

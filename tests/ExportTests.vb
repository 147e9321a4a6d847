' Builds one small project through clsProject (two chapters, four scenes of which the last in
' chapter one is unused, one character, location, item and note), then runs each exporter on it
' and checks what lands on disk. RTF output is read back through a RichTextBox to get plain text
' plus the bold and italic characters. A .docx is opened as a zip and its document.xml is
' searched, either as raw text or run by run. HTML, text, LaTeX and script output is read as plain
' text. xUnit shares one ExportProject among all tests of the class, so any test that changes the
' project restores it in a Finally block.
Imports System.IO.Compression
Imports LibSpacejock.Globals

''' <summary>
''' A small project, built once through clsProject, that every export test reads from. The files
''' and folders the exports open afterwards go to a stand-in xdg-open that only records its argument.
''' </summary>
Public Class ExportProject
    Implements IDisposable
    ''' <summary>
    ''' The shared project. Scene, chapter and setting changes made by one test are seen by the next
    ''' unless they are put back, which is why the tests restore them in Finally blocks.
    ''' </summary>
    Public P As New clsProject
    Public Folder As String
    ''' <summary>
    ''' Field initializers run in declaration order, so PATH is read here before StandInOpener runs
    ''' on the next line; Dispose puts this value back.
    ''' </summary>
    Private ReadOnly OldPath As String = Environment.GetEnvironmentVariable("PATH")
    ''' <summary>
    ''' The file that Opened searches, one target per line.
    ''' </summary>
    Private ReadOnly Record As String = StandInOpener()
    ''' <summary>
    ''' IDs handed back by the Add calls. Tests look things up again with them and build expected
    ''' file names from them, such as Exp_Ch{Ch1}_Sc{Sc1}.txt.
    ''' </summary>
    Public Ch1, Ch2, Sc1, Sc2, Sc3, Sc4, CharID, LocID, ItemID As Integer

    Public Sub New()
        ' A GUID in "N" form (32 hex digits, no hyphens) gives every fixture its own folder, which
        ' Dispose deletes.
        Folder = Path.Combine(Path.GetTempPath(), "exporttests_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)

        ' The project file's base name, Harbour, is the one the later tests expect in output names
        ' such as "Harbour (Classic).tex", Harbour.html and "Harbour [date].epub".
        Assert.True(P.CreateEmptyProject(Path.Combine(Folder, "Harbour.yw7")))
        P.Title = "Harbour Lights"
        P.AuthorName = "Ann Author"
        ' RTF, docx and HTML all use "* * *", which the divider regexes count. LaTeX uses "#",
        ' which the Latex test expects escaped as \#.
        P.RTFSceneDivider = "* * *"
        P.DocxSceneDivider = "* * *"
        P.HtmlSceneDivider = "* * *"
        P.LatexSceneDivider = "#"
        CharID = P.AddNewChar() : P.CharByID(CharID).Title = "Mara Quill"
        LocID = P.AddNewLocation(False) : P.LocationByID(LocID).Title = "Quay Street"
        P.LocationByID(LocID).DescText = "A wet cobbled lane."
        ItemID = P.AddNewItem(False) : P.ItemByID(ItemID).Title = "Brass Lantern"
        P.AddNote(New clsNote With {.Title = "Research", .DescText = "Tide tables for March."})

        Ch1 = P.AddNewChapter() : P.ChapterByID(Ch1).Title = "Chapter One"
        Ch2 = P.AddNewChapter() : P.ChapterByID(Ch2).Title = "Chapter Two"
        ' Chapter one ends up as Sc1, Sc2, Sc4 in that order and chapter two holds only Sc3. The
        ' [b] and [i] markup is what later tests expect as bold "boat" and "early" and italic
        ' "dusk".
        Sc1 = AddScene(Ch1, "Arrival", "The [b]boat[/b] came in at [i]dusk[/i].", "Mara lands.")
        Sc2 = AddScene(Ch1, "Storm", "Rain fell on Quay Street all night.", "The storm breaks.")
        Sc3 = AddScene(Ch2, "Departure", "She left [b]early[/b] with the lantern.", "Mara leaves.")
        ' An unused scene at the end of chapter one: no export shows it, nor a divider before it.
        Sc4 = AddScene(Ch1, "Cut", "This was cut.", "A cut scene.")
        ' Set after the scene is added. Tests that clear this flag set it back to True in Finally.
        P.SceneByID(Sc4).Unused = True
        ' Only Sc1 gets the location and the item, and only Sc1 and Sc3 get the viewpoint
        ' character. The timeline test relies on Sc2 having none, and the selected-scenes test on
        ' Sc3 keeping it.
        With P.SceneByID(Sc1)
            .SetViewpointByID(CharID)
            .AddLocationByID(LocID)
            .AddItemByID(ItemID)
        End With
        P.SceneByID(Sc3).SetViewpointByID(CharID)
    End Sub

    ''' <summary>
    ''' Markup is set after the With initializer and the add must succeed. The ID returned is Sc.ID
    ''' as it stands after AddSceneToProjectAndChapter.
    ''' </summary>
    Private Function AddScene(ChID As Integer, Title As String, Markup As String, Desc As String) As Integer
        Dim Sc As New clsScene With {.Title = Title, .DescText = Desc}
        Sc.Markup = Markup
        Assert.True(P.AddSceneToProjectAndChapter(Sc, ChID))
        Return Sc.ID
    End Function

    ''' <summary>Both chapters picked, as frmPickChapters.FillSelectedIDs hands them on (IDs as text, no keys).</summary>
    Public Function AllChapters() As clsPickOpts
        ' IDs go in as text. SelectedChapters instead adds X.Ch2 as an Integer, so both forms
        ' reach the exporters.
        Dim O As New clsPickOpts
        O.colPickedChIDs.Add(CStr(Ch1))
        O.colPickedChIDs.Add(CStr(Ch2))
        Return O
    End Function

    ''' <summary>True once the stand-in opener has been asked to open Target (it runs on its own).</summary>
    Public Function Opened(Target As String) As Boolean
        ' Polls up to 50 times at 100 ms, about 5 seconds in all. Contains on the array of lines
        ' is a whole-line match, so Target must equal a recorded line exactly.
        For I As Integer = 1 To 50
            If File.Exists(Record) AndAlso File.ReadAllLines(Record).Contains(Target) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' PATH is process-wide, so it is restored before anything else. Any error from deleting
        ' the folder is ignored.
        Environment.SetEnvironmentVariable("PATH", OldPath)
        Try
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class

''' <summary>Alone, because the fixture puts its stand-in opener on the process's PATH.</summary>
<CollectionDefinition("Exports", DisableParallelization:=True)>
Public Class ExportsCollection
End Class

''' <summary>
''' Joins the collection defined above, whose DisableParallelization keeps these tests from running
''' at the same time as other collections.
''' </summary>
<Collection("Exports")>
Public Class ExportTests
    Implements IClassFixture(Of ExportProject)
    Private ReadOnly X As ExportProject
    Private ReadOnly P As clsProject

    Public Sub New(Fixture As ExportProject)
        X = Fixture
        P = Fixture.P
    End Sub

    ''' <summary>
    ''' The platform newline. On Linux it is LF, so "Chapter One" &amp; vbCrLf &amp; NL in the
    ''' descriptions test expects CR LF followed by LF.
    ''' </summary>
    Private Shared ReadOnly NL As String = Environment.NewLine

    ''' <summary>
    ''' Every file-based exporter test looks in P.ExportFolder.
    ''' </summary>
    Private Function Exported(Name As String) As String
        Return Path.Combine(P.ExportFolder, Name)
    End Function

    ''' <summary>The text and the bold and italic characters of an RTF file, as a RichTextBox reads it.</summary>
    Private Function ReadRtf(FileName As String, ByRef Bold As String, ByRef Italic As String) As String
        ' Reads the file as Windows-1252 and lets the RichTextBox parse it, so assertions see text
        ' rather than RTF control words.
        Using R As New Windows.Forms.RichTextBox
            R.Rtf = File.ReadAllText(FileName, Text.Encoding.GetEncoding(1252))
            Bold = "" : Italic = ""
            ' Selects one character at a time and appends it to Bold or Italic when its font has
            ' that style. Italic text in the project is only "dusk", so Italic comes out exactly
            ' "dusk", while Bold collects the chapter titles as well as "boat".
            For I As Integer = 0 To R.TextLength - 1
                R.Select(I, 1)
                If R.SelectionFont.Bold Then Bold &= R.SelectedText
                If R.SelectionFont.Italic Then Italic &= R.SelectedText
            Next
            Return R.Text
        End Using
    End Function

    ''' <summary>word/document.xml of a .docx, after checking the package parts a word processor needs.</summary>
    Private Function DocxBody(FileName As String) As String
        ' Checks that the content-types and package-relationship parts exist before the body is
        ' read. GetEntry returns Nothing for a missing part, so a missing document.xml fails at
        ' Open.
        Using Z As ZipArchive = ZipFile.OpenRead(FileName)
            Assert.NotNull(Z.GetEntry("[Content_Types].xml"))
            Assert.NotNull(Z.GetEntry("_rels/.rels"))
            Using R As New StreamReader(Z.GetEntry("word/document.xml").Open)
                Return R.ReadToEnd
            End Using
        End Using
    End Function

    ''' <summary>The text of the runs of a WordprocessingML body whose run properties hold Prop (b, i).</summary>
    Private Function RunsWith(Body As String, Prop As String) As String
        ' Keeps only runs whose own w:rPr has a child named Prop and joins their w:t values in
        ' document order. Formatting that reaches a run some other way, not through its direct
        ' rPr, is not counted.
        Dim W As Xml.Linq.XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
        Return String.Concat(From R In Xml.Linq.XDocument.Parse(Body).Descendants(W + "r")
                             Where R.Element(W + "rPr") IsNot Nothing AndAlso R.Element(W + "rPr").Element(W + Prop) IsNot Nothing
                             Select String.Concat(R.Elements(W + "t").Select(Function(T) T.Value)))
    End Function

    <Fact>
    Public Sub Rtf_OneFile_And_PerChapter()
        ' First a single file holding both chapters.
        Dim O = X.AllChapters()
        O.ExportFilename = Exported("Exported Project.rtf")
        Call New clsExportToRTFNew().ExportToRTF(P, O)
        Dim B As String = "", I As String = ""
        Dim T As String = ReadRtf(Exported("Exported Project.rtf"), B, I)
        Assert.Contains("The boat came in at dusk.", T)
        Assert.Contains("Rain fell on Quay Street", T)
        Assert.Contains("She left early", T)
        ' Only chapter one has two written scenes, so there is exactly one divider, between Sc1
        ' and Sc2. The unused Sc4 adds neither text nor a divider.
        Assert.Single(Text.RegularExpressions.Regex.Matches(T, "\* \* \*")) : Assert.DoesNotContain("cut", T)
        Assert.Contains("boat", B) : Assert.Contains("Chapter Two", B) : Assert.Equal("dusk", I)

        ' A fresh pick set with ByChapter and no ExportFilename. Each chapter goes to a file named
        ' after its title.
        O = X.AllChapters() : O.ByChapter = True
        Call New clsExportToRTFNew().ExportToRTF(P, O)
        T = ReadRtf(Exported("Chapter One.rtf"), B, I)
        Assert.Contains("The boat came in at dusk.", T) : Assert.DoesNotContain("She left", T)
        Assert.Contains("She left early", ReadRtf(Exported("Chapter Two.rtf"), B, I))
        ' The record is checked after both exports, so either one may have asked to open the
        ' folder.
        Assert.True(X.Opened(P.ExportFolder))
    End Sub

    <Fact>
    Public Sub Docx()
        Dim O = X.AllChapters()
        O.ExportFilename = Exported("Exported Project.docx")
        Call New clsExportToDocX().ExportToDocX(P, O)
        ' Only "came in at" is looked for in the first scene, because the bold and italic words
        ' split that sentence into several runs in the XML.
        Dim Body As String = DocxBody(O.ExportFilename)
        For Each S In {"Chapter One", "Chapter Two", "came in at", "Rain fell on Quay Street all night.", "with the lantern."}
            Assert.Contains(S, Body)
        Next
        ' As in the RTF test, one divider and no unused-scene text.
        Assert.Single(Text.RegularExpressions.Regex.Matches(Body, "\* \* \*")) : Assert.DoesNotContain("cut", Body)
        Assert.Contains("boat", RunsWith(Body, "b")) : Assert.Contains("early", RunsWith(Body, "b"))
        Assert.Equal("dusk", RunsWith(Body, "i"))
    End Sub

    ''' <summary>The scene dividers in the RTF, .docx and HTML exports of the picked chapters.</summary>
    Private Function Dividers(O As clsPickOpts) As Integer()
        ' Writes the same picks to RTF, docx and HTML in turn, reusing O with a new ExportFilename
        ' each time. It returns the "* * *" counts in that order: parsed RTF text, raw
        ' document.xml, raw HTML.
        Dim B As String = "", I As String = ""
        O.ExportFilename = Exported("Dividers.rtf")
        Call New clsExportToRTFNew().ExportToRTF(P, O)
        Dim Rtf As String = ReadRtf(O.ExportFilename, B, I)
        O.ExportFilename = Exported("Dividers.docx")
        Call New clsExportToDocX().ExportToDocX(P, O)
        Dim Docx As String = DocxBody(O.ExportFilename)
        O.ExportFilename = Exported("Dividers.html")
        Call New clsExportToHTML().ExportToHTML(P, O)
        Return {Rtf, Docx, File.ReadAllText(O.ExportFilename)}.Select(Function(S) Text.RegularExpressions.Regex.Matches(S, "\* \* \*").Count).ToArray
    End Function

    <Fact>
    Public Sub DividersAndPageBreaksAroundSkippedScenes()
        ' With unused scenes written, the cut scene at the end of chapter one gets its divider.
        Dim O = X.AllChapters() : O.WithUnused = True
        ' With unused scenes written, chapter one is Sc1, Sc2, Sc4, giving two dividers. Chapter
        ' two has only Sc3 and gives none, so every format has 2.
        Assert.Equal({2, 2, 2}, Dividers(O))
        ' An unused scene between two written ones is passed over, and one divider joins them.
        P.SceneByID(X.Sc2).Unused = True : P.SceneByID(X.Sc4).Unused = False
        Try
            Assert.Equal({1, 1, 1}, Dividers(X.AllChapters()))
        Finally
            P.SceneByID(X.Sc2).Unused = False : P.SceneByID(X.Sc4).Unused = True
        End Try
        ' A first scene left out by its export flags puts no divider at the chapter's start.
        P.SceneByID(X.Sc1).ExportCondSpecific = True
        Try
            Assert.Equal({0, 0, 0}, Dividers(X.AllChapters()))
        Finally
            P.SceneByID(X.Sc1).ExportCondSpecific = False
        End Try
        ' A chapter left out as unused adds no page break to the RTF.
        P.ChapterByID(X.Ch2).Unused = True
        Try
            O = X.AllChapters() : O.ExportFilename = Exported("Pages.rtf")
            Call New clsExportToRTFNew().ExportToRTF(P, O)
            Assert.Single(Text.RegularExpressions.Regex.Matches(File.ReadAllText(O.ExportFilename), "\\page\b"))
        Finally
            P.ChapterByID(X.Ch2).Unused = False
        End Try
    End Sub

    <Fact>
    Public Sub SelectedChapters()
        ' To DocX: the selected chapter only, into ExportedChapters.docx.
        Dim O As New clsPickOpts With {.SceneTextOnly = True, .ExportFilename = Exported("ExportedChapters.docx")}
        O.colPickedChIDs.Add(X.Ch2)
        Call New clsExportToDocX().ExportToDocX(P, O)
        Dim Body As String = DocxBody(O.ExportFilename)
        Assert.Contains("Chapter Two", Body) : Assert.Contains("with the lantern.", Body)
        Assert.DoesNotContain("Chapter One", Body) : Assert.DoesNotContain("boat", Body)
        ' To RTF, as frmMain builds it: clsParseScene's markup through cRTF into a RichTextBox.
        Dim Markup As String = New clsParseScene(P).MarkupWithParsedVars(P.SceneByID(X.Sc3), New clsCollection(Of String), eFinalExportType.Rtf, "")
        Assert.Equal("She left [b]early[/b] with the lantern.", Markup)
        ' Written as Windows-1252 so that ReadRtf reads it back the same way. This replaces any
        ' "Chapter Two.rtf" left by the per-chapter RTF export.
        File.WriteAllText(Exported("Chapter Two.rtf"), ReformatRTFParaF(cRTF, cRTF.MarkupToRTF(Markup)), Text.Encoding.GetEncoding(1252))
        Dim B As String = "", I As String = ""
        Assert.Equal("She left early with the lantern.", ReadRtf(Exported("Chapter Two.rtf"), B, I).Trim)
        ' Only scene markup is converted here, with no chapter heading, so the bold text is
        ' exactly "early".
        Assert.Equal("early", B)
    End Sub

    <Fact>
    Public Sub Html()
        Dim O = X.AllChapters()
        O.ExportFilename = Exported("Exported Project.html")
        Call New clsExportToHTML().ExportToHTML(P, O)
        Dim H As String = File.ReadAllText(O.ExportFilename)
        ' A whole document: opening html and head tags, a style block and closing body and html
        ' tags.
        Assert.StartsWith("<html><head>", H) : Assert.Contains("<style", H) : Assert.Contains("</body></html>", H)
        Assert.Contains("<b>Chapter One</b>", H) : Assert.Contains("<b>Chapter Two</b>", H)
        Assert.Contains("The <b>boat</b> came in at <i>dusk</i>.", H)
        Assert.Contains("Rain fell on Quay Street all night.", H)
        ' The one divider is centred. "cut" is case-sensitive, so this checks that "This was cut."
        ' is absent.
        Assert.Single(Text.RegularExpressions.Regex.Matches(H, "<center>\* \* \*</center>")) : Assert.DoesNotContain("cut", H)
        ' Chapter one's heading comes before its scene text, and that text comes before chapter
        ' two's heading.
        Assert.True(H.IndexOf("Chapter One") < H.IndexOf("boat") And H.IndexOf("boat") < H.IndexOf("Chapter Two"))
        ' Here the opener is asked for the HTML file itself, not the folder.
        Assert.True(X.Opened(O.ExportFilename))
    End Sub

    <Fact>
    Public Sub PlainText()
        Dim O = X.AllChapters()
        O.ExportFilename = Exported("Exported Project.txt")
        Call New clsExportToText().ExportToText(P, O)
        Dim T As String = File.ReadAllText(O.ExportFilename)
        ' Chapter titles come out as [center]*Title*, and [b] markup must not survive into the
        ' text.
        Assert.Contains("[center]*Chapter One*", T) : Assert.Contains("[center]*Chapter Two*", T)
        Assert.Contains("The boat came in at dusk.", T) : Assert.Contains("She left early with the lantern.", T)
        Assert.DoesNotContain("[b]", T) : Assert.DoesNotContain("This was cut.", T)
        ' With unused scenes, the unused scene closing chapter one gets its divider; a scene kept out of text
        ' exports gets none, and the scenes either side of it keep theirs.
        O.WithUnused = True
        ' Exports again with the current O and returns only the text from chapter one's heading up
        ' to chapter two's. If either heading is missing, IndexOf gives -1 and Substring throws.
        Dim One As Func(Of String) = Function()
                                        Call New clsExportToText().ExportToText(P, O)
                                        Dim A As String = File.ReadAllText(O.ExportFilename)
                                        Dim From As Integer = A.IndexOf("[center]*Chapter One*")
                                        Return A.Substring(From, A.IndexOf("[center]*Chapter Two*") - From)
                                    End Function
        ' Text dividers take the form "[c]* * *". Chapter one with unused scenes is Sc1, Sc2, Sc4,
        ' giving two.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(One(), "\[c\]\* \* \*").Count)
        ' Sc2 is kept out, so Sc1 and Sc4 are joined by a single divider.
        P.SceneByID(X.Sc2).ExportCondSpecific = True
        Try
            Dim Ch1 As String = One()
            Assert.DoesNotContain("Rain fell", Ch1)
            Assert.Single(Text.RegularExpressions.Regex.Matches(Ch1, "\[c\]\* \* \*"))
        Finally
            P.SceneByID(X.Sc2).ExportCondSpecific = False
        End Try

        ' One file per written scene, Exp_Ch{chapter}_Sc{scene}.txt, holding that scene's plain
        ' text. The unused Sc4 gets no file.
        Call New clsExportIndividualScenesToText().ExportToText(P)
        Assert.Equal("The boat came in at dusk.", File.ReadAllText(Exported("Exp_Ch" & X.Ch1 & "_Sc" & X.Sc1 & ".txt")).Trim)
        Assert.Equal("Rain fell on Quay Street all night.", File.ReadAllText(Exported("Exp_Ch" & X.Ch1 & "_Sc" & X.Sc2 & ".txt")).Trim)
        Assert.Equal("She left early with the lantern.", File.ReadAllText(Exported("Exp_Ch" & X.Ch2 & "_Sc" & X.Sc3 & ".txt")).Trim)
        Assert.False(File.Exists(Exported("Exp_Ch" & X.Ch1 & "_Sc" & X.Sc4 & ".txt")))
    End Sub

    <Fact>
    Public Sub Latex()
        ' The template, in the project folder, that the profile points to through its LatexFile
        ' tag.
        File.WriteAllText(Path.Combine(P.ProjectPath, "Classic.tex"), "\documentclass{book}" & vbCrLf & "\usepackage[normalem]{ulem}" & vbCrLf)
        ' The profile as frmLatexProfile.FormToData writes it.
        SaveLatexExporter(P, "<Title>Classic</Title>" & vbCrLf & "<ISBNVar></ISBNVar>" & vbCrLf & "<PubVar></PubVar>" & vbCrLf & "<LatexFile>Classic.tex</LatexFile>" & vbCrLf & "<Tags></Tags>" & vbCrLf)
        Assert.Contains("<LatexFile>Classic.tex</LatexFile>", ReadLatexExporter(P, "Classic"))
        Dim O = X.AllChapters()
        O.SelectedLatexProfile = "Classic"
        ' Export returns the path it wrote: LatexFolder joined with the project base name and the
        ' profile title in parentheses.
        Dim FName As String = New clsExportToLaTeX().Export(P, O)
        Assert.Equal(Path.Combine(P.LatexFolder, "Harbour (Classic).tex"), FName)
        Dim T As String = File.ReadAllText(FName)
        ' Removes a leading byte order mark if present. The template's first line must open the
        ' output.
        Assert.StartsWith("\documentclass{book}", T.TrimStart(ChrW(&HFEFF)))
        For Each S In {"\title{Harbour Lights}", "\author{Ann Author}", "\begin{document}", "\chapter{Chapter One}", "\chapter{Chapter Two}",
                       "The \textbf{boat} came in at {\itshape dusk}.\par", "\begin{center}\#\end{center}", "She left \textbf{early} with the lantern.\par", "\end{document}"}
            Assert.Contains(S, T)
        Next
        Assert.DoesNotContain("This was cut.", T)

        ' Special characters in titles are escaped; a title already escaped stays as it is.
        P.ChapterByID(X.Ch2).Title = "Salt & Tar" : P.AuthorName = "Ann \& Bob"
        Try
            T = File.ReadAllText(New clsExportToLaTeX().Export(P, O))
            Assert.Contains("\chapter{Salt \& Tar}", T) : Assert.Contains("\author{Ann \& Bob}", T)
        Finally
            P.ChapterByID(X.Ch2).Title = "Chapter Two" : P.AuthorName = "Ann Author"
        End Try

        ' Inline TeX over two lines of CRLF text leaves no blank line between them.
        Dim Markup As String = P.SceneByID(X.Sc2).Markup
        ' The regex allows exactly one line ending between the two TeX lines. A doubled ending
        ' would be a blank line, which TeX reads as a paragraph break.
        P.SceneByID(X.Sc2).Markup = "Rain fell." & vbCrLf & "<TEX \vspace{1em}" & vbCrLf & "\noindent /TEX>"
        Try
            Assert.Matches("\\vspace\{1em\}(\r\n|\r|\n)\\noindent", File.ReadAllText(New clsExportToLaTeX().Export(P, O)))
        Finally
            P.SceneByID(X.Sc2).Markup = Markup
        End Try

        ' A scene appended to the previous one gets no separator, though a separate scene came before it.
        P.SceneByID(X.Sc4).Unused = False : P.SceneByID(X.Sc4).AppendToPrevious = True
        Try
            T = File.ReadAllText(New clsExportToLaTeX().Export(P, O))
            Assert.Contains("This was cut.", T)
            Assert.Single(Text.RegularExpressions.Regex.Matches(T, "\\begin\{center\}\\#\\end\{center\}"))
        Finally
            P.SceneByID(X.Sc4).Unused = True : P.SceneByID(X.Sc4).AppendToPrevious = False
        End Try

        ' An end-of-front-matter chapter that no longer exists leaves the pages numbered.
        P.EndFrontMatterChID = 999
        Try
            Assert.DoesNotContain("\thispagestyle{empty}", File.ReadAllText(New clsExportToLaTeX().Export(P, O)))
        Finally
            P.EndFrontMatterChID = 0
        End Try
    End Sub

    <Fact>
    Public Sub Ebook()
        ' The exporter profile as frmMobiEpub saves it.
        Dim Exporter As New clsSettings
        Exporter.sSet("Title", "Harbour Lights") : Exporter.sSet("Author", "Ann Author")
        Exporter.sSet("ExportToEpub", True) : Exporter.sSet("ExportToMobi", False)
        Exporter.sSet("Language", "en") : Exporter.sSet("PubDate", New Date(2024, 3, 1))
        Exporter.SaveSettings(clsEpub.CreateFilenameFromExportName(P.EBKFolder, "Tablet"))
        ' Calibre's folder, as frmMobiEpub stores it (.ci/run installs Calibre).
        Dim Calibre As String = "/usr/bin"
        ' A global setting, and nothing puts it back. The script is expected to start with
        ' ebook-convert in this folder.
        cSettings.sSet("CalibrePath", Calibre)

        Dim Settings As New clsEbookExportSettings
        Dim O As New clsPickOpts With {.EnableAllPresets = True}
        ' Fills Settings from the "Tablet" profile with every preset enabled.
        O.ApplySettings(P, Settings, "Tablet")
        Dim Scripts As New List(Of String)
        Dim E As New clsExportToEbook
        ' RunBat only records the script path, so the test can inspect the script before running
        ' it itself.
        AddHandler E.RunBat, Sub(Bat) Scripts.Add(Bat)
        Assert.True(E.ExportToEbook(P, Settings, O, "Tablet", X.Folder))

        ' The export writes Harbour.html and Harbour_epub.html to the export folder.
        Dim H As String = File.ReadAllText(Exported("Harbour.html"))
        Assert.Contains("<TITLE>Harbour Lights by Ann Author</TITLE>", H)
        Assert.Contains("<p class='chapter'>Chapter One</p>", H) : Assert.Contains("<p class='chapter'>Chapter Two</p>", H)
        Assert.Contains("The <b>boat</b> came in at <i>dusk</i>.", H)
        Assert.Contains("She left <b>early</b> with the lantern.", H) : Assert.DoesNotContain("This was cut.", H)
        Assert.Contains("She left", File.ReadAllText(Exported("Harbour_epub.html")))

        ' Only Epub is on, so exactly one script is raised: ConvertToEpub.sh in TempFolder.
        Assert.Equal({Path.Combine(P.TempFolder, "ConvertToEpub.sh")}, Scripts.ToArray)
        Dim Script As String = File.ReadAllText(Scripts(0))
        ' The expected epub name carries the current date in yyyy-MM-dd form.
        Dim Epub As String = Exported("Harbour [" & Format(Now, "yyyy-MM-dd") & "].epub")
        ' The script begins with the converter followed by the input and output paths, each
        ' escaped by cFile.EscapeUnixFile.
        Assert.StartsWith(Path.Combine(Calibre, "ebook-convert") & " " & cFile.EscapeUnixFile(Exported("Harbour_epub.html")) & " " & cFile.EscapeUnixFile(Epub), Script)
        Assert.Contains("--title='Harbour Lights'", Script) : Assert.Contains("--authors='Ann Author'", Script)
        ' Run as frmMain's EbookBatchRunner runs it.
        cFile.RunFileWithWait(Scripts(0), "")
        Using Z As ZipArchive = ZipFile.OpenRead(Epub)
            ' Joins the text of every entry in the epub zip whose name ends in "html".
            Dim All As String = String.Concat(From F In Z.Entries Where F.Name.EndsWith("html") Select New StreamReader(F.Open).ReadToEnd)
            Assert.Contains("came in at", All) : Assert.Contains("with the lantern.", All)
        End Using

        ' A project variable overrides a global one of the same title.
        LibYW7.modGlobals.cVarsGlobal.Added(New clsVar With {.Title = "Town", .DescText = "Global town"})
        P.cVars.Added(New clsVar With {.Title = "Town", .DescText = "Project town"})
        P.ChapterByID(X.Ch2).Title = "Leaving [Town]"
        Try
            Assert.True(E.ExportToEbook(P, Settings, O, "Tablet", X.Folder))
            Assert.Contains("Leaving Project town", File.ReadAllText(Exported("Harbour_epub.html")))
        Finally
            ' Clear empties both variable collections completely, not just the entries added
            ' above.
            LibYW7.modGlobals.cVarsGlobal.Clear() : P.cVars.Clear() : P.ChapterByID(X.Ch2).Title = "Chapter Two"
        End Try
    End Sub

    <Fact>
    Public Sub Presets()
        ' A preset covering only chapter two, with PartTwo as its output base name.
        Dim Preset As New clsExport With {.Title = "Part Two", .ExporterFilename = "PartTwo"}
        Preset.AddChID(X.Ch2)
        AddExport(P, Preset)
        ' ReadCustomExport gives back the preset's chapter IDs, here only Ch2.
        Assert.Equal({X.Ch2}, ReadCustomExport(P, "Part Two").Cast(Of Integer).ToArray)
        Assert.Equal("PartTwo", ReadCustomExportFilename(P, "Part Two"))
        Try
            ' With UseAllPresets and no ExportFilename, output is named from the preset's
            ' ExporterFilename: PartTwo.rtf here and PartTwo.docx below.
            Call New clsExportToRTFNew().ExportToRTF(P, New clsPickOpts With {.UseAllPresets = True})
            Dim B As String = "", I As String = ""
            Dim T As String = ReadRtf(Exported("PartTwo.rtf"), B, I)
            Assert.Contains("She left early", T) : Assert.DoesNotContain("boat", T)
            Call New clsExportToDocX().ExportToDocX(P, New clsPickOpts With {.UseAllPresets = True})
            Assert.Contains("with the lantern.", DocxBody(Exported("PartTwo.docx")))
        Finally
            ' The delete must succeed even if an assert above failed. Afterwards no custom export
            ' is left, since the fixture started with none.
            Assert.True(DeleteCustomExport(P, "Part Two"))
        End Try
        Assert.Equal(0, P.cExports.Count)
    End Sub

    <Fact>
    Public Sub Nano()
        ' ExportNano ends in an exception even when it writes the file, and that exception's
        ' message must name the file.
        Dim Ex = Assert.ThrowsAny(Of Exception)(Sub() ExportNano(P, X.AllChapters()))
        Dim FName As String = Path.Combine(P.ProjectPath, "Exported Nano Text.txt")
        Assert.Contains(FName, Ex.Message)
        Dim T As String = File.ReadAllText(FName)
        Assert.Contains("Nnn nnnn nnnn nn nn nnnn.", T)
        Assert.Contains("Nnnn nnnn nn Nnnn Nnnnnn nnn nnnnn.", T)
        Assert.Contains("Nnn nnnn nnnnn nnnn nnn nnnnnnn.", T)
        ' A file that can't be written (here a folder stands in its place) is not reported as saved.
        File.Delete(FName) : Directory.CreateDirectory(FName)
        Assert.DoesNotContain("has been saved", Assert.ThrowsAny(Of Exception)(Sub() ExportNano(P, X.AllChapters())).Message)
    End Sub

    <Fact>
    Public Sub Outline_Synopsis_Descriptions_Timeline()
        ExportOutline(P)
        Dim T As String = File.ReadAllText(Path.Combine(P.ProjectPath, "auto_outline.txt"))
        ' Each chapter's "[chapter] Title." is followed by "[scene] Title." and then the scene
        ' description, joined by NL.
        Assert.Contains("[chapter] Chapter One." & NL & "[scene] Arrival." & NL & "Mara lands.", T)
        Assert.Contains("[chapter] Chapter Two." & NL & "[scene] Departure." & NL & "Mara leaves.", T)

        ' SaveSynopsis returns the file it wrote.
        Dim FName As String = SaveSynopsis(P, X.AllChapters())
        T = File.ReadAllText(FName)
        Assert.StartsWith("Harbour Lights synopsis", T.TrimStart(ChrW(&HFEFF)))
        ' Descriptions are numbered chapter.scene with two leading spaces: 1.1 and 1.2 for chapter
        ' one, 2.1 for chapter two.
        Assert.Contains("  1.1 Mara lands.", T) : Assert.Contains("  1.2 The storm breaks.", T) : Assert.Contains("  2.1 Mara leaves.", T)

        FName = ExportDescriptionsByChapter(P, X.AllChapters())
        Assert.Equal(Exported("Auto_Descriptions.txt"), FName)
        T = File.ReadAllText(FName)
        ' Titles are followed by CR LF and then NL, per the NL note above.
        Assert.Contains("Chapter One" & vbCrLf & NL & "Arrival" & vbCrLf & NL & "Storm", T)
        Assert.Contains("Chapter Two" & vbCrLf & NL & "Departure", T)

        ' Timeline for this one character only. Sc1 and Sc3 have it as viewpoint and Sc2 has none,
        ' and Sc2's description is expected to be missing.
        Dim Chars As New clsCollection(Of Integer)
        Chars.Add(X.CharID)
        ExportTimeline(P, Chars)
        T = File.ReadAllText(Path.Combine(P.ProjectPath, "Timeline.html"))
        ' Contains is case-sensitive, so the mixed-case tag pair <B>…</b> must appear exactly as
        ' written.
        Assert.Contains("<B>Mara Quill</b>", T)
        Assert.Contains("<td>Mara lands.</td>", T) : Assert.Contains("<td>Mara leaves.</td>", T)
        Assert.DoesNotContain("The storm breaks.", T)
    End Sub

    <Fact>
    Public Sub CharsLocationsItems_Xml_And_Notes()
        Dim Other As New clsProject
        Dim FChar As String = Exported("ExportedCharacters.xml"), FLoc As String = Exported("ExportedLocations.xml"), FItem As String = Exported("ExportedItems.xml")
        Assert.True(ExportCharacters(P, FChar)) : Assert.True(ExportLocations(P, FLoc)) : Assert.True(ExportItems(P, FItem))
        ' A fresh project imports the three XML files, showing that a round trip keeps titles and
        ' the location's description.
        ImportCharacters(Other, FChar) : ImportLocations(Other, FLoc) : ImportItems(Other, FItem)
        Assert.Equal({"Mara Quill"}, Other.CharsAsList.Select(Function(C) C.Title).ToArray)
        Assert.Equal({"Quay Street"}, Other.LocationsAsList.Select(Function(C) C.Title).ToArray)
        Assert.Equal("A wet cobbled lane.", Other.LocationsAsList(0).DescText)
        Assert.Equal({"Brass Lantern"}, Other.ItemsAsList.Select(Function(C) C.Title).ToArray)

        ' Notes export also ends in an exception, whose message gives the file path.
        Dim Ex = Assert.ThrowsAny(Of Exception)(Sub() Call New clsExportNotes().Export(P))
        Dim FName As String = Exported("auto_project_notes.txt")
        Assert.Equal("Notes saved to " & FName, Ex.Message)
        ' Each note is written as its title, NL, its description, NL.
        Assert.Equal("Research" & NL & "Tide tables for March." & NL, File.ReadAllText(FName))
    End Sub

    <Fact>
    Public Sub SelectedScenes_AsProject()
        ' The steps of frmMain's "Export selected scenes", with the third scene selected.
        Dim FName As String = Exported("ExportedScenes_007.yw7")
        Dim Exp As New clsProject
        Exp.FileWithPath = FName
        ' Exp receives a full copy of P through its XML, placed in FName's folder, and is saved.
        Exp.LoadProjectFromXML(Exp.ProjectPath(), P.EntireProjectAsXML())
        Assert.True(Exp.CriticalSave)
        ' Each loop counts down from the count to 1, so removing an entry does not shift the
        ' 1-based indices still to be visited.
        For I As Integer = Exp.ChapterCount To 1 Step -1
            Exp.RemoveChapterOnlyByID(Exp.Chapters.ByIndex(I).ID)
        Next
        For I As Integer = Exp.SceneCount To 1 Step -1
            ' Every scene except Sc3 is deleted. Characters are left alone, so Sc3's viewpoint
            ' still resolves after loading.
            If Exp.Scenes.SceneByIndex(I).ID <> X.Sc3 Then Exp.DeleteSceneByID(Exp.Scenes.SceneByIndex(I).ID)
        Next
        For I As Integer = Exp.LocationCount To 1 Step -1
            Exp.DeleteLocationByID(Exp.Locations.ByIndex(I).ID)
        Next
        For I As Integer = Exp.ItemCount To 1 Step -1
            Exp.DeleteItemByID(Exp.Items.ByIndex(I).ID)
        Next
        ' The second CriticalSave writes the trimmed project over the first save.
        Exp.ClearWordLogs()
        Assert.True(Exp.CriticalSave)

        ' Read back as Append loads the second project.
        Dim Back As New clsProject
        Assert.True(Back.LoadProjV7(FName))
        Assert.Equal("She left [b]early[/b] with the lantern.", Back.SceneByID(X.Sc3).Markup)
        Assert.Equal("Mara Quill", Back.CharByID(Back.SceneByID(X.Sc3).ViewPointID).Title)
        ' Locations and items were all deleted above, so the loaded project has none.
        Assert.Equal(0, Back.LocationCount) : Assert.Equal(0, Back.ItemCount)
    End Sub
End Class

Imports Microsoft.VisualBasic.FileIO
Imports LibSpacejock

''' <summary>
''' Options carried from the pick form to the exporters and report classes. The report classes read
''' colPickedChIDs, ReportFile, VPID, colTags and WithUnused.
''' </summary>
Public Class clsPickOpts
    'These options are set elsewhere in the project and passed in to the printscene class to control what is printed
    Public EnableTagFilter As Boolean 'Set by clsPrintScene if Project has tags set - this prevents these options being enabled otherwise
    Public EnableVPFilter As Boolean 'Set by clsPrintScene
    Public EnableMobiEpubSelect As Boolean 'Set by SceneToBlog
    Public EnableLatexSelect As Boolean 'Set by SceneToPrint
    Public EnablePrinterSelect As Boolean 'Set by SceneToPrint
    Public EnableAllPresets As Boolean 'Set by clsPrintScene
    Public EnableSceneSummaries As Boolean = True 'Set by SceneToPrint or SceneToBlog
    Public EnableComments As Boolean = True 'Set by SceneToPrint or SceneToBlog
    Public PrintSceneListWithTags As Boolean = False 'Set by SceneToPrint and read in clsPrintScene - this isn't used to select any print options but is referenced in clsProject
    Public ShowSecondTabFirst As Boolean = False 'Set in SceneToBlog when there's no Ebooks found

    ''' <summary>
    ''' The order of this collection is the order in which the reports print chapters.
    ''' </summary>
    Public colPickedChIDs As New clsCollection(Of Integer)
    Public colPickedScIDs As New clsCollection(Of Integer)
    Public PickedFilename As String = ""
    Public colPickedHighlights As New clsCollection(Of Integer) 'Used to store the chapter numbers to highlight chapter shading
    Public UsePreset As Boolean 'Used for Ebook exports - true if Preset text has been selected
    Public UseAllPresets As Boolean 'Used for Ebook exports - true if All Preset text has been selected
    Public SelectedEbookPreset As String = ""

    Public WithUnused As Boolean = False 'Set in clsPrintBrief and passed to clsPrintScene where it is used to limit scenes and chapters printed to active objects
    Public RunCalibre As Boolean = False 'Set to True if the EbookExporterName is Calibre enabled
    Public EbookExporterName As String = "" 'Used in clsPickOpts to fix settings for entire batch and also to indicate that clsScenetoPrint should run as a fragment exporter
    Public PauseBatch As Boolean = False 'Used in clsScenesToPrint to pause processing during a batch run
    Public FirstFile As Integer
    Public LastFile As Integer 'Used in clsScenesToPrint to track the number of files created in a Batch run
    Public colTags As New clsCollection(Of String) 'Tags from all the ticked chapters
    Public VPID As Integer = 0
    Private mvarReportFile As String = ""
    ''' <summary>
    ''' Every report class throws if this is empty when Print is called.
    ''' </summary>
    Public Property ReportFile As String
        Get
            Return mvarReportFile
        End Get
        Set(ByVal value As String)
            mvarReportFile = value
        End Set
    End Property
    Public SceneTextOnly As Boolean 'Indicates that the text of the scene only should be printed, rather than elipses
    Public PrintSceneTitles As Boolean 'Prints scene titles in addition to SceneTextOnly
    Public OnlyThisStatus As Integer 'Filter by scene status
    Public TotalWords As Integer = 0 'Store for the whole book
    Public PerHour As Integer = 0 'Store for estimated reading time
    Public SelectedLatexProfile As String = "" 'Set in clsPickOpts from the form and passed on to scene printer
    Public SaveSummaries As Boolean 'Set in clsPickOpts from the form and passed on to scene printer
    Public SaveComments As Boolean 'Set in clsPickOpts from the form and passed on to scene printer
    Public ByChapter As Boolean 'Used by clsScenetoPrint
    Public ExportFilename As String = ""
    Public ExportFolder As String = ""
    Public StartTime As Date

    ''' <summary>
    ''' Later blocks override earlier ones, so the order matters. For example, BodyOnly = False
    ''' shows the mobi/epub options, but ToSingleFiles, "&lt;all presets&gt;" or UsePreset hide them
    ''' again.
    ''' </summary>
    Public Sub ApplySettings(ByVal cProject As clsProject, ExportSettings As clsEbookExportSettings, ExporterName As String)
        'This sets the pick options cPickOpts based on the settings saved in the project

        'First, work out the settings for the Exporter
        If ExportSettings.BodyOnly = False Then
            EnableMobiEpubSelect = True 'Show mobi/epub options
        Else
            EnableMobiEpubSelect = False
        End If

        If ExportSettings.ToSingleFiles = True Then 'Rtfs to html
            EnableMobiEpubSelect = False 'Hide mobi/epub options
        End If

        If ExportSettings.PresetName = "<all presets>" Then
            EnableMobiEpubSelect = False 'Hide mobi/epub options
            UsePreset = True
            UseAllPresets = True
            SelectedEbookPreset = ExportSettings.PresetName
        End If

        If ExportSettings.UsePreset = True Then
            EnableMobiEpubSelect = False 'Hide mobi/epub options
            UsePreset = True
            SelectedEbookPreset = ExportSettings.PresetName
        Else
            EnableAllPresets = False
        End If

        ' With no exporter passed in, the project's previous one is used. If both are empty, the
        ' picked chapters and RunCalibre are left as they were.
        If ExporterName = "" Then ExporterName = cProject.PreviousExporterName

        If ExporterName <> "" Then
            EbookExporterName = ExporterName
            RunCalibre = True
            'Now set up the scenes to print to add all
            colPickedChIDs.Clear()

            ' Chapter indexes are 1-based. Only used chapters of Normal type are picked, each
            ' keyed by its ID as a string.
            For I As Integer = 1 To cProject.ChapterCount
                Dim cC = cProject.Chapters.ChapterByIndex(I)
                If cC.Unused = False And cC.Type = ChapterOrSceneType.Normal Then
                    colPickedChIDs.Add(cC.ID, CStr(cC.ID))
                End If
            Next
        End If


        ' This block runs after the exporter block, so a preset replaces the full chapter list and
        ' can switch RunCalibre back off.
        If ExportSettings.UsePreset = True Then
            'First remove all the chapters to be printed
            colPickedChIDs.Clear()

            'Then add just the ones in the preset
            Dim PresetID = CInt(cProject.cExports.IDByTitle(ExportSettings.PresetName, False))
            Dim cPr As clsExport = cProject.cExports.ByID(PresetID)

            'Add the chapters
            For Each ChID As String In cPr.AKAArray
                ' AKAArray holds chapter IDs as strings. Blank entries are skipped, and unused
                ' chapters are added only when WithUnused is set.
                If ChID.Trim <> "" Then
                    If WithUnused Or cProject.ChapterByID(CInt(ChID)).Unused = False Then
                        colPickedChIDs.Add(CInt(ChID), ChID)
                    End If
                End If
            Next

            'Now set the exporter
            PickedFilename = cPr.ExporterFilename

            'And set the rtfToEbook settings - this splits for either mobi or epub, but if not forced when selecting chapters it splits for both
            If cPr.EbookExporter.Length > 0 Then
                ' Calibre runs only when the preset names an exporter and forces mobi or epub.
                ' Otherwise the exporter chosen above is cleared.
                If cPr.ExportMobiOverride = True Or cPr.ExportEpubOverride = True Then
                    'Override the format
                    RunCalibre = True
                    EbookExporterName = cPr.EbookExporter

                Else
                    RunCalibre = False
                    EbookExporterName = ""
                End If
            Else
                RunCalibre = False
                EbookExporterName = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tags as a space-separated string. The getter joins trimmed, non-empty tags, so {" a", "", "b
    ''' "} gives "a b". The setter splits on spaces and drops empties, so a tag containing a space
    ''' cannot survive a round trip.
    ''' </summary>
    Public Property Tags As String
        Get
            Dim T As String = ""
            For Each x As String In colTags
                If x.Trim.Length > 0 Then T &= x.Trim & " "
            Next
            Return T.Trim
        End Get

        Set(value As String)
            colTags.Clear()

            For Each x As String In value.Split(" "c)
                If x.Trim.Length > 0 Then colTags.Add(x.Trim)
            Next
        End Set
    End Property
End Class

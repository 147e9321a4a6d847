' Lists misspelled words from the project's scene text, leaving out any word that matches a
' character, location or item name. Rescan runs at construction and again from the Scan button. It
' walks the chapters in order and uses the front and back matter chapter IDs and two check boxes
' to decide which chapters to scan. Double-clicking a listed word raises FindFirst with that word.
Option Strict On
Option Explicit On


Imports LibYW7
Imports LibSpacejock
Imports LibSpacejockWin.Globals

Public Class frmSpellingMistakes

    Public Event FindFirst(ByVal strFind As String)

    ''' <summary>
    ''' This is set once in the constructor and read by every Rescan.
    ''' </summary>
    Private cProject As clsProject

    Public Sub New(ByVal ProjectClass As clsProject)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cProject = ProjectClass

        ' The scan runs once here, so the list is already filled before the form is first shown.
        Rescan()

    End Sub

    Private Sub CmdScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles cmdScan.Click
        Rescan()
    End Sub

    Private Sub Rescan()
        Dim fullText As String
        Dim collMistakes As clsCollection(Of String)
        Dim CountYet, withUnused As Boolean
        Dim collAllChars As clsCollection(Of String)
        Dim collAllLocations As clsCollection(Of String)
        Dim collAllItems As clsCollection(Of String)
        Dim EndFrontMatter As Integer
        Dim StartBackmatter As Integer

        LstWords.SuspendLayout()
        LstWords.Items.Clear()

        withUnused = chkWithUnused.Checked

        ' Names are gathered once per scan; a word found in any of the three collections counts as
        ' known.
        collAllChars = modGetNames.AllCharNames(cProject)
        collAllLocations = modGetNames.AllLocationNames(cProject)
        collAllItems = modGetNames.AllItemNames(cProject)


        EndFrontMatter = cProject.EndFrontMatterChID
        ' With no end-of-front-matter ID (zero) there is no front matter, so counting starts at once.
        CountYet = (EndFrontMatter = 0)
        StartBackmatter = cProject.StartBackmatterChID
        For Each chapter As clsChapter In cProject.Chapters
            Dim SkipChapter As Boolean = False

            ' Without non-content, the scan stops at the backmatter chapter and skips every
            ' chapter up to the end-of-front-matter one. For example, with chapter IDs 1, 2, 3 and
            ' 4 in order, EndFrontMatter=2 and StartBackmatter=4, only chapter 3 is scanned.
            If chkWithNonContent.Checked = False Then
                If chapter.ID = StartBackmatter Then
                    Exit For
                End If

                If CountYet = False Then
                    SkipChapter = True
                End If
            End If


            ' Non-regular chapters are skipped unless the unused box is ticked, and trash chapters
            ' are skipped in every case.
            If withUnused = False And chapter.RegularChapter = False Then
                SkipChapter = True

            End If

            If chapter.IsTrash Then
                SkipChapter = True
            End If

            If SkipChapter = False Then

                For Each scene As clsScene In cProject.ScenesInChapter(chapter.ID, False)

                    fullText = scene.PlainText

                    collMistakes = cSpell.GetSpellingMistakes(fullText)

                    For Each strWord As String In collMistakes

                        If collAllChars.Contains(strWord) = False Then
                            If collAllItems.Contains(strWord) = False Then
                                If collAllLocations.Contains(strWord) = False Then

                                    ' Nothing here checks the list first, so a word found in
                                    ' several scenes is listed again for each one.
                                    LstWords.Items.Add(strWord)
                                End If
                            End If
                        End If
                    Next
                Next
            End If
            ' This check comes after the skip test, so the end-of-front-matter chapter itself is
            ' left out and counting starts with the next chapter.
            If chapter.ID = EndFrontMatter Then
                CountYet = True
            End If

        Next

        LstWords.ResumeLayout()
        Me.BringToFront()
        TopMost = True

    End Sub

    Private Sub LstWords_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstWords.SelectedIndexChanged

    End Sub

    Private Sub LstWords_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstWords.DoubleClick
        Dim strWord As String

        Try
            ' With no word selected, SelectedItem is Nothing; the exception is swallowed and no
            ' event is raised.
            strWord = LstWords.SelectedItem.ToString

            RaiseEvent FindFirst(strWord)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmSpellingMistakes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico

        cFormFont.SetFormFont(Me, cUIFont.UIFont)
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If

    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Me.Hide()
    End Sub
End Class

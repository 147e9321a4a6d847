Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' [search] and [tools]: find, problem words, global replace, spelling list (J51-J54); storyboard, scene list and grid,
''' ratings chart, word usage, word target, daily log (J55-J60), driven through the menus of a main window opened on the
''' sample project (chapters 1 "Chapter One" [scenes 1 Arrival "Anna came to the harbour with the lantern.", 2 Storm
''' "The storm broke at night."] and 2 "Chapter Two" [scene 3 Departure "She left at dawn."]).
''' </summary>
Public Class SearchToolTests

    Private Shared Function Open() As yWriter7.frmMain
        Return StartMainWindow(WriteSampleProject(NewFolder()))
    End Function

    ''' <summary>Raises a control's own event method (OnClick, OnMouseDown ...) as the mouse or keyboard does.</summary>
    Private Shared Sub Raise(ByVal C As Control, ByVal Method As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {Args})
    End Sub

    ''' <summary>
    ''' Runs Open and gives the modal windows it shows (message boxes, the program's dialogs), one after the other, to
    ''' these answers; a window beyond them is cancelled and fails the test.
    ''' </summary>
    Private Shared Sub WithAnswers(ByVal Open As Action, ByVal ParamArray Answers As Action(Of Form)())
        Dim Done As New List(Of Form)
        Dim Watch As New Timer With {.Interval = 50}
        AddHandler Watch.Tick, Sub()
                                   For Each Box As Form In Application.OpenForms
                                       If Box.Visible AndAlso Box.Modal AndAlso Not Done.Contains(Box) Then
                                           Done.Add(Box)
                                           If Done.Count <= Answers.Length Then Answers(Done.Count - 1)(Box) Else Box.DialogResult = DialogResult.Cancel
                                           Exit For
                                       End If
                                   Next
                               End Sub
        Watch.Start()
        Try
            Open()
        Finally
            Watch.Dispose()
        End Try
        Assert.Equal(Answers.Length, Done.Count)
    End Sub

    Private Shared Sub Yes(ByVal Box As Form)
        Box.DialogResult = DialogResult.Yes
    End Sub

    Private Shared Sub OK(ByVal Box As Form)
        Box.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>An answer that reads the message box's text into Text and presses OK.</summary>
    Private Shared Function Read(ByVal Text As List(Of String)) As Action(Of Form)
        Return Sub(Box)
                   Text.Add(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                   Box.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>A stand-in xdg-open first on the PATH that runs Script with the opened file as $1.</summary>
    Private Shared Sub StandInOpener(ByVal Script As String)
        Dim Folder As String = NewFolder()
        File.WriteAllText(Path.Combine(Folder, "xdg-open"), "#!/bin/sh" & vbLf & Script & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Folder, "xdg-open") & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Private Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).Single(Function(W) W.Visible)
    End Function

    <Fact>
    Public Sub J51_FindShowsEachHitSelectedInItsSceneForwardsAndBackwards()
        Dim F = Open()
        Try
            F.ToolStripItemFind.PerformClick()
            Dim Find = OpenForm(Of LibSpacejockWin.frmFind)()
            Find.cmbFind.Text = "at"
            CType(Find.AcceptButton, Button).PerformClick()
            Assert.Equal({2, 1, "at"}, New Object() {F.CurrentScID, F.ShowingChID, F.txtBody.SelectedText})
            Assert.Equal(F.txtBody.Text.IndexOf(" at ") + 1, F.txtBody.SelectionStart)
            ' Next (F3) goes on into the scene of the other chapter, previous (Shift+F3) comes back.
            Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F3))
            Assert.Equal({3, 2, "at"}, New Object() {F.CurrentScID, F.ShowingChID, F.txtBody.SelectedText})
            Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F3 Or Keys.Shift))
            Assert.Equal({2, 1, "at"}, New Object() {F.CurrentScID, F.ShowingChID, F.txtBody.SelectedText})
            F.ToolStripItemFindNext.PerformClick()
            Assert.Equal(3, F.CurrentScID)
            Dim Said As New List(Of String)
            WithAnswers(Sub() Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F3)), Read(Said))
            Assert.Contains("No more matches", Said.Single())
            Find.Dispose()
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub J52_UserProblemWordIsFoundAndF5SwapsInItsReplacement()
        Dim F = Open()
        Try
            ' Search - Find problem words - User defined - Edit problem words: add "night" with "evening".
            WithDialog(Of yWriter7.frmProblemWords)(Sub() F.mnuUD.DropDownItems(0).PerformClick(),
                                                    Sub(D)
                                                        WithDialog(Of yWriter7.frmProblemWord)(Sub() D.cmdAdd.PerformClick(),
                                                                                               Sub(W)
                                                                                                   W.txtProblemWord.Text = "night"
                                                                                                   W.txtReplacement.Text = "evening"
                                                                                                   W.cmdOK.PerformClick()
                                                                                               End Sub)
                                                        D.cmdOK.PerformClick()
                                                    End Sub)
            Assert.Equal("Search for 'night'", F.mnuUD.DropDownItems(1).Text)
            F.mnuUD.DropDownItems(1).PerformClick()
            Assert.Equal({2, "night"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})
            Dim Said As New List(Of String)
            WithAnswers(Sub() Raise(F, "OnKeyDown", New KeyEventArgs(Keys.F5)), Read(Said))
            Assert.Equal("The storm broke at evening.", F.cProject.SceneByID(2).PlainText)
            Assert.Equal("The storm broke at evening.", F.txtBody.Text)
            Assert.Contains("No more matches", Said.Single())
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub J52_PredefinedDuplicateWordAndOddQuoteSearchesGoToTheirScene()
        Dim F = Open()
        Try
            F.cProject.SceneByID(3).Markup = "Then she said ""go the the way."
            F.NextSceneWithOddNumberOfDoubleQuotesToolStripMenuItem.PerformClick()
            Assert.Equal({3, 2}, {F.CurrentScID, F.ShowingChID})
            F.mnuFindThen.PerformClick()
            Assert.Equal({3, "Then"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})
            F.DuplicateWordsToolStripMenuItem.PerformClick()
            Assert.Equal({3, "the the"}, New Object() {F.CurrentScID, F.txtBody.SelectedText})
        Finally
            F.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub J53_GlobalReplaceChangesEveryTextFieldButIsRefusedWhileASceneIsOpen()
        Dim F = Open()
        Try
            With F.cProject
                .SceneByID(1).DescText = "Seen at noon."
                .SceneByID(2).Notes = "Look at this."
                .SceneByID(3).Title = "Out at dawn"
                .ChapterByID(2).DescText = "at last"
            End With
            Dim Said As New List(Of String)
            Dim Replace As Action(Of Form) = Sub(D)
                                                 With CType(D, yWriter7.frmGlobalReplace)
                                                     .txtLookfor.Text = "at"
                                                     .txtReplaceWith.Text = "AT"
                                                     .chkWholeWordOnly.Checked = True
                                                     .cmdOK.PerformClick()
                                                     .cmdExit.PerformClick()
                                                 End With
                                             End Sub
            WithAnswers(Sub() F.mnuGlobalReplace.PerformClick(), Replace, AddressOf Yes, Read(Said))
            Assert.Contains("Replaced 6 occurrences", Said(0))
            With F.cProject
                Assert.Equal({"Anna came to the harbour with the lantern.", "The storm broke AT night.", "She left AT dawn."},
                             {1, 2, 3}.Select(Function(ID) .SceneByID(ID).PlainText))
                Assert.Equal({"Seen AT noon.", "Look AT this.", "Out AT dawn", "AT last"},
                             {.SceneByID(1).DescText, .SceneByID(2).Notes, .SceneByID(3).Title, .ChapterByID(2).DescText})
            End With

            Assert.True(F.EditScene(2))
            WithAnswers(Sub() F.mnuGlobalReplace.PerformClick(), Replace, Read(Said))
            Assert.Contains("One or more scenes are open in edit windows", Said(1))
            Assert.Equal("The storm broke AT night.", F.cProject.SceneByID(2).PlainText)
            F.colEditors.Item("2").Dispose()
        Finally
            F.Dispose()
        End Try
    End Sub

End Class

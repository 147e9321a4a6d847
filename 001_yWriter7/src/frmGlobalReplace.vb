' Replaces a typed string throughout the project given to the constructor: every scene's markup,
' description, title and notes, and every chapter's description. The two check boxes are copied
' into the Sensitive and WholeWord fields by ReadCaseSensitive and ReadWholeWord. These run when a
' box changes and again when OK is clicked. cmdOK_Click escapes the search text and builds a regex
' with an inline case option and optional word boundaries. It then counts matches and replaces
' them field by field. It does nothing while any scene is locked, and it writes results straight
' into the scene and chapter objects.
#Region "Imports statements"

Imports System.Text.RegularExpressions
Imports LibSpacejockWin.Globals

#End Region

Friend Class frmGlobalReplace
    Inherits System.Windows.Forms.Form

#Region "Fields"

    Private Sensitive As Boolean

    Private WholeWord As Boolean
    ''' <summary>
    ''' Project whose scenes and chapters are searched; set once in the constructor.
    ''' </summary>
    Private cProject As LibYW7.clsProject

#End Region

    Public Sub New(ProjectClass As LibYW7.clsProject)
        MyBase.New()

        InitializeComponent()
        Me.cProject = ProjectClass
    End Sub

#Region "Event handlers"

    Private Sub chkCaseSensitive_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkCaseSensitive.CheckStateChanged
        Me.ReadCaseSensitive()
    End Sub

    Private Sub cmdExit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Re-reading both boxes here keeps the fields current even if no change event has fired
        ' since the form opened.
        Me.ReadCaseSensitive()
        Me.ReadWholeWord()
        Dim lFoundCount As Integer = 0

        Dim myMatches As MatchCollection

        Dim myRegEx As String

        Dim CaseSensitiveText As String

        Dim WholeWordOpen As String

        Dim WholeWordClose As String

        Dim LookFor As String = Me.txtLookfor.Text
        Dim ReplaceWith As String = Me.txtReplaceWith.Text

        If LibYW7.modLockUnlock.AnyScenesLocked(Me.cProject) Then
            cLang.TransMsgBox("Global search/replace cancelled. One or more scenes are open in edit windows.")
            Exit Sub
        End If

        ' An empty search string ends the handler silently, before the confirmation prompt.
        If String.IsNullOrEmpty(LookFor) Then Exit Sub

        If MsgBox("Go ahead and replace " & LookFor & " with " & ReplaceWith & " throughout your entire project? (No undo!)", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' Case is ignored by default; (?-i) switches that off when the box is checked.
        CaseSensitiveText = "(?i)"

        If Me.Sensitive Then
            CaseSensitiveText = "(?-i)"
        End If

        ' Escaping makes the search literal: "a.b" becomes "a\.b" and matches only a real dot.
        ' Doubling "$" stops "$1" in the replacement from being read as a group reference, so it
        ' is inserted as typed.
        LookFor = Regex.Escape(LookFor)
        ReplaceWith = ReplaceWith.Replace("$", "$$")

        WholeWordOpen = ""

        WholeWordClose = ""

        If Me.WholeWord Then
            ' With whole words on, "cat" gives the pattern "(?i)(\b)(cat)(\b)", which matches
            ' "cat" but not "catalog".
            WholeWordOpen = "(\b)("
            WholeWordClose = ")(\b)"
        End If

        myRegEx = CaseSensitiveText & WholeWordOpen & LookFor & WholeWordClose

        LibSpacejock.Compat.cSubs.BusyMouse()
        Try
            For Each s As LibYW7.clsScene In Me.cProject.Scenes
                ' Matches and Replace run on the same original text with the same pattern, so each
                ' added count equals the replacements made in that field.
                myMatches = Regex.Matches(s.Markup, myRegEx)
                lFoundCount += myMatches.Count
                s.Markup = Regex.Replace(s.Markup, myRegEx, ReplaceWith)
                myMatches = Regex.Matches(s.DescText, myRegEx)
                lFoundCount += myMatches.Count
                s.DescText = Regex.Replace(s.DescText, myRegEx, ReplaceWith)
                myMatches = Regex.Matches(s.Title, myRegEx)
                lFoundCount += myMatches.Count
                s.Title = Regex.Replace(s.Title, myRegEx, ReplaceWith)
                myMatches = Regex.Matches(s.Notes, myRegEx)
                lFoundCount += myMatches.Count
                s.Notes = Regex.Replace(s.Notes, myRegEx, ReplaceWith)
            Next

            For Each c As LibYW7.clsChapter In Me.cProject.Chapters
                myMatches = Regex.Matches(c.DescText, myRegEx)
                lFoundCount += myMatches.Count
                c.DescText = Regex.Replace(c.DescText, myRegEx, ReplaceWith)
            Next
            LibSpacejock.Compat.cSubs.NormalMouse()
            ' The total is substituted for @1@ in the translated message.
            cLang.TransMsgBox("Replaced @1@ occurrences", MsgBoxStyle.OkOnly, "", lFoundCount.ToString)

        Catch e As Exception
            ' The cursor is reset before rethrowing. The original exception goes only to the log,
            ' and the caller sees a generic message.
            LibSpacejock.Compat.cSubs.NormalMouse()
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
            Throw New Exception("Error during global search/replace. Please check the log for more info.")
        End Try

    End Sub

    Private Sub frmGlobalReplace_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Resources.yWriter7ico

            ' Form text is translated only when the current language isn't English.
            If cLang.CurrentLanguage <> "English" Then
                cLang.TranslateForm(Me)
            End If

            cFormFont.SetFormFont(Me, cUIFont.UIFont)

        Catch e As Exception
            cLog.AddAction(e, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Private Sub txtLookfor_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtLookfor.Enter
        Me.txtLookfor.SelectAll()
    End Sub

    Private Sub txtReplaceWith_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtReplaceWith.Enter
        Me.txtReplaceWith.SelectAll()
    End Sub

#End Region

#Region "Methods"

    Private Sub ReadCaseSensitive()

        If Me.chkCaseSensitive.CheckState = CheckState.Checked Then
            Me.Sensitive = True
        Else
            Me.Sensitive = False
        End If

    End Sub

    Private Sub ReadWholeWord()

        If Me.chkWholeWordOnly.CheckState = CheckState.Checked Then
            Me.WholeWord = True
        Else
            Me.WholeWord = False
        End If

    End Sub

#End Region

    Private Sub chkWholeWordOnly_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkWholeWordOnly.CheckedChanged
        Me.ReadWholeWord()

        ' The warning label is visible only while whole-word matching is off.
        If Me.WholeWord Then
            Me.lblWarning.Visible = False
        Else
            Me.lblWarning.Visible = True
        End If
    End Sub

    Private Sub cmdHelp_Click(sender As System.Object, e As System.EventArgs) Handles cmdHelp.Click
        MsgBox("This routine will not replace words with formatting in the middle of them - e.g. a word which is half bold and half regular text.")
    End Sub
End Class

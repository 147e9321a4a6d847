' Shows a project's word-count log in a grid, with one row per log entry: its date, its count, the
' change from the previous entry, and the same pair of figures for the total shown under "With
' Unused". DataToForm must be called first, because it supplies the project that every list and
' button handler reads. Load sets up the grid and restores saved window and column settings, and
' closing stores them again. The buttons copy the table as text, move today's count onto
' yesterday, or wipe the log, and the grid is refilled after each change.
Imports LibSpacejock
Imports LibSpacejockWin.Globals.modGlobals
Imports LibSpacejockControls.CustomControls

Public Class frmWordLog
    ''' <summary>
    ''' Set only by DataToForm and read by FillList and every button handler.
    ''' </summary>
    Private cProjectLocal As LibYW7.clsProject

    ''' <summary>
    ''' Hiding keeps the form instance for reuse, and FormClosing does not fire, so settings are
    ''' saved only on a real close.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Hide()
    End Sub

    Public Sub DataToForm(ByVal cProject As LibYW7.clsProject)
        cProjectLocal = cProject
        FillList()
    End Sub

    Private Sub FillList()

        Dim rwSJ As clsRow
        Dim wordlog As LibYW7.clsWordLog
        ' Running values start at zero, so the first row's daily figure equals its full count. For
        ' example, counts of 1000 then 1500 give daily figures of 1000 then 500, and a drop gives
        ' a negative figure.
        Dim previousWordCount As Integer = 0
        Dim previousPCount As Integer = 0
        ' Clearing first keeps a refill from duplicating rows.
        ListWords.ClearRows(False)
        Try
            For Each wordlog In cProjectLocal.WordLogs
                rwSJ = New clsRow
                rwSJ.AddCell(Format(wordlog.LogDate, "yyyy-MM-dd"))
                rwSJ.AddCell(wordlog.WordCount)
                rwSJ.AddCell(wordlog.WordCount - previousWordCount)
                rwSJ.AddCell(wordlog.TotalWordCount)
                rwSJ.AddCell(wordlog.TotalWordCount - previousPCount)
                previousWordCount = wordlog.WordCount
                previousPCount = wordlog.TotalWordCount
                ListWords.AddRow(rwSJ)
            Next
            ListWords.DrawGrid()

        Catch ex As Exception
            ' Errors are logged and not shown, so the grid may be left partly filled.
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub frmWordLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        cSettingsW.StoreWindowSettings("WordLog", Me)
        cSettingsW.StoreColumnSettings("WordLogNew", Me.ListWords)
    End Sub

    Private Sub frmWordLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.yWriter7ico
        ListWords.AllowDrop = False
        ListWords.AllowSelectableRows = True
        ListWords.AllowMultiSelect = False
        ListWords.AllowUserSorting = True
        ' The five headings match the five cells each row gets in FillList, and only the four
        ' number columns are centred.
        ListWords.SetHeader(New String() {"Date", "Progressive", "Daily", "With Unused", "Daily"})
        ListWords.Header.Cells(1).Alignment = CellAlignment.alignCenter
        ListWords.Header.Cells(2).Alignment = CellAlignment.alignCenter
        ListWords.Header.Cells(3).Alignment = CellAlignment.alignCenter
        ListWords.Header.Cells(4).Alignment = CellAlignment.alignCenter
        ListWords.Font = cUIFont.UIFont
        ListWords.BackColor = Me.BackColor
        ListWords.ForeColor = Me.ForeColor
        cSettingsW.ReadWindowSettings("WordLog", Me, True)
        cSettingsW.ReadColumnSettings("WordLog", ListView1)
        ' Column widths are read under "WordLogNew", the same key the closing handler stores them
        ' under.
        cSettingsW.ReadColumnSettings("WordLogNew", ListWords)

        cFormFont.SetFormFont(Me, cUIFont.UIFont)

        ' Translation runs only when the current language is not English.
        If cLang.CurrentLanguage <> "English" Then
            Me.Text = cLang.GetTranslation(Me.Text)
            cLang.TranslateForm(Me)
        End If
        cTheme.SetTheme(Me)
        ListWords.DrawGrid()
    End Sub

    Private Sub cmdResetToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetToday.Click

        Try

            If MsgBox("This will move today's wordcount onto yesterday's (no undo!) Are you sure?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then


                ' The same 11-hour offset is passed to both UpdateCount calls below.
                Dim tsOffset As New TimeSpan(11, 0, 0)

                'get yesterday's date
                Dim dteYesterday = Now.Date.AddDays(-1)

                'logging the current count against yesterday moves it off today
                cProjectLocal.WordLogs.UpdateCount(cProjectLocal.Wordcount, cProjectLocal.WordcountWithUnused, dteYesterday, tsOffset)

                ' After yesterday's entry, today's entry is logged again with the same current
                ' totals, and the grid is then refilled to show the result.
                cProjectLocal.WordLogs.UpdateCount(cProjectLocal.Wordcount, cProjectLocal.WordcountWithUnused, Now.Date, tsOffset)

                FillList()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

    Private Sub cmdClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClip.Click
        Dim strText As New System.Text.StringBuilder
        Dim intPreviousWordCount As Integer = 0
        Dim intPreviousPCount As Integer = 0
        ' Tab separators let the text paste into separate spreadsheet columns. The third heading
        ' here reads "Count", while the grid shows "Daily".
        strText.AppendLine("Date" & Chr(9) & "Progressive" & Chr(9) & "Count" & Chr(9) & "With Unused" & Chr(9) & "Daily")

        ' This uses the same running-difference logic as FillList, so the copied figures match the
        ' grid.
        For Each wordlog As LibYW7.clsWordLog In cProjectLocal.WordLogs
            strText.Append(Format(wordlog.LogDate, "yyyy-MM-dd") & Chr(9))
            strText.Append(wordlog.WordCount & Chr(9))
            strText.Append(wordlog.WordCount - intPreviousWordCount & Chr(9))
            strText.Append(wordlog.TotalWordCount & Chr(9))
            strText.Append(wordlog.TotalWordCount - intPreviousPCount)
            strText.AppendLine()
            intPreviousWordCount = wordlog.WordCount
            intPreviousPCount = wordlog.TotalWordCount
        Next
        Clipboard.Clear()
        Clipboard.SetText(strText.ToString, TextDataFormat.Text)

    End Sub

    Private Sub cmdWipeLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWipeLog.Click
        ' The whole log is cleared only after confirmation, and the refill then leaves the grid
        ' empty.
        If MsgBox("Are you sure you want to delete the entire log? This can't be undone!", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            cProjectLocal.ClearWordLogs()
            FillList()
        End If

    End Sub

End Class

' Lets the user set a project word-count target between a start and an end date, and shows the
' words remaining, the words needed per day and the progress so far. The constructor stores the
' project. Load fills the labels and boxes from it and then calls Recalc once. After that, each
' edit to either text box or either date label reruns Recalc, which only changes what is
' displayed. Nothing reaches the project until Save calls SaveValues, which copies the four values
' back and calls QuickSave; Exit just hides the form.
Option Strict On
Option Explicit On
Imports System.Reflection
Imports LibSpacejock.cColours.modColours
Imports LibSpacejockWin.Globals.modGlobals
Friend Class frmWordTarget

    ''' <summary>
    ''' Starts True so that TextChanged events raised before the constructor finishes cannot run
    ''' Recalc while cProject is still unset; Load sets it again while it fills the fields.
    ''' </summary>
    Dim SuppressChange As Boolean = True
    Dim cProject As LibYW7.clsProject


    Sub New(ByVal ProjectClass As LibYW7.clsProject)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SuppressChange = False
        ' set our params as class vars
        cProject = ProjectClass
    End Sub

    Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click
        ' Let's just copy in the count so far
        txtStartCount.Text = lblProjCount.Text
        Recalc()
    End Sub
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        ' dont save
        Me.Hide()
        LibSpacejockWin.cDelay.DoEvents()
    End Sub
    Private Sub cmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click

        SaveValues()
        Me.Hide()
        LibSpacejockWin.cDelay.DoEvents()
    End Sub
    Private Sub frmWordTarget_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            SuppressChange = True
            lblStatus.Text = ""
            Me.Text = "Project word count target (yWriter (c) Sample Publisher)"
            Me.Icon = My.Resources.yWriter7ico

            lblTitle.Text = cProject.Title()
            lblAuthor.Text = cProject.AuthorName()
            lblProjCount.Text = cProject.Wordcount.ToString
            ' An unset Date has an OA value of 0, so any stored date not after 30 Dec 1899 falls
            ' back to a default, here 30 days from today.
            If CLng(cProject.WordTargetEndDate.ToOADate) > 0 Then
                lblEndDate.Text = CStr(cProject.WordTargetEndDate)
            Else
                lblEndDate.Text = CStr(Now.Date.AddDays(30))
            End If


            If CLng(cProject.WordTargetStartDate.ToOADate) > 0 Then
                lblStartDate.Text = CStr(cProject.WordTargetStartDate)
            Else
                lblStartDate.Text = CStr(Now.Date)
            End If


            txtWordsToWrite.Text = cProject.WordTarget.ToString
            txtStartCount.Text = cProject.WordCountStart.ToString
            SuppressChange = False

            Recalc()

            cFormFont.SetFormFont(Me, cUIFont.UIFont)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub
    Private Sub Recalc()
        ' Static, so it keeps its value between calls. Every exit path below must reset it to
        ' False; otherwise later calls would return at once and the display would never update
        ' again.
        Static m_bSuppressRecalc As Boolean
        Try
            If SuppressChange = True Then Exit Sub
            If m_bSuppressRecalc Then Exit Sub
            m_bSuppressRecalc = True
            ' User has changed something — calculate
            Dim o_prog As New LibSpacejockWin.clsProgress
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 1
            ProgressBar1.Value = 0

            lblStart.Text = ""
            lblMid.Text = ""
            lblEnd.Text = ""
            lblTotalWords.Text = ""
            lblEnd.ForeColor = Drawing.SystemColors.WindowText
            lblWordsPerDay.Text = "N/A"
            lblNumDays.Text = "N/A"
            lblStatus.Text = ""


            Dim iWordsAlreadyWritten, iWordsToWriteDaily, iNumDays As Integer
            Dim iStartCount As Integer = CInt(Val(txtStartCount.Text))
            Dim iStartWordCount As Integer
            Dim iTarget As Integer
            Dim fPercent As Single

            'get number of days left
            If Now.Date > DateValue(lblStartDate.Text) Then
                iNumDays = DateValue(lblEndDate.Text).Subtract(Now.Date).Days + 1
            Else
                iNumDays = DateValue(lblEndDate.Text).Subtract(DateValue(lblStartDate.Text)).Days + 1
            End If

            ' An end date before today, or before a future start date, gives zero or fewer days.
            If iNumDays <= 0 Then
                ' Dates must be wrong
                lblStatus.Text = "Please ensure the end date is ahead of today's date"
                lblEnd.ForeColor = RedInk
                m_bSuppressRecalc = False
                Exit Sub
            Else
                lblNumDays.Text = iNumDays.ToString
            End If

            ' Empty or non-numeric text makes CDbl throw, so the Catch block resets the flag and
            ' logs the error.
            If CDbl(txtWordsToWrite.Text) = 0 Then
                lblStatus.Text = "Need a TARGET word count"
                m_bSuppressRecalc = False
                Exit Sub
            End If
            ' Val gives 0 for text it cannot read, so a blank start count treats every project
            ' word as newly written.
            iWordsAlreadyWritten = CInt(CDbl(lblProjCount.Text) - Val(txtStartCount.Text))
            iTarget = CInt(Val(txtWordsToWrite.Text))
            ' The small addend keeps the divisor above zero. Example: 2500 written of 10000 gives
            ' 0.25, shown as 25.0%.
            fPercent = CSng((iWordsAlreadyWritten / (iTarget + 0.0001)))

            'calculate number of words to write today
            iWordsToWriteDaily = CInt((iTarget - iWordsAlreadyWritten) / iNumDays)
            ' The daily figure is negative only when more than the target has been written.
            ' Example: target 10000, written 4000 over 21 days gives 6000 / 21 = 285.7, which CInt
            ' rounds to 286.
            If iWordsToWriteDaily < 0 Then
                lblStatus.Text = "Word count achieved"
                m_bSuppressRecalc = False
                Exit Sub
            Else
                lblWordsPerDay.Text = iWordsToWriteDaily.ToString
            End If
            ' The count the project reaches when the target is met, for example a start of 20000
            ' plus a target of 10000 gives 30000.
            lblTotalWords.Text = (iStartCount + iTarget).ToString

            lblMid.Text = iWordsAlreadyWritten.ToString & " done (" & Format$(fPercent, "0.0%") & ")"

            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = iTarget

            ' Clamped because the project count can drop below the start count, making the written
            ' count negative, which the progress bar would reject.
            ProgressBar1.Value = Math.Max(ProgressBar1.Minimum, Math.Min(ProgressBar1.Maximum, iWordsAlreadyWritten))

            ' and the balance line
            lblStatus.Text = "You need to write " & (iTarget - iWordsAlreadyWritten).ToString & " more words"

            lblStart.Text = iStartCount.ToString
            lblEnd.Text = (iStartCount + iTarget).ToString

            m_bSuppressRecalc = False

        Catch ex As Exception
            m_bSuppressRecalc = False
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

    End Sub
    Private Sub SaveValues()
        ' When a box is not numeric, its CInt fails and only that assignment is skipped; the other
        ' values are still copied and QuickSave still runs.
        On Error Resume Next
        cProject.WordTargetEndDate = CDate(lblEndDate.Text)
        cProject.WordTargetStartDate = CDate(lblStartDate.Text)
        cProject.WordCountStart = CInt(txtStartCount.Text)
        cProject.WordTarget = CInt(txtWordsToWrite.Text)
        cProject.QuickSave()

    End Sub
    Private Sub frmWordTarget_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is read and written back unchanged, so closing goes ahead as requested.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        eventArgs.Cancel = Cancel

    End Sub
    Private Sub lblEndDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblEndDate.Click
        Try
            Dim dTmp As Date
            ' Resets unreadable label text to today so that DateValue below does not throw.
            If Not IsDate(lblEndDate.Text) Then
                lblEndDate.Text = CStr(Now.Date)
            End If

            dTmp = cGetDate.GetDate("End date", DateValue(lblEndDate.Text))
            ' A returned date with an OA value of zero leaves the label as it was.
            If CLng(dTmp.ToOADate) <> 0 Then
                lblEndDate.Text = CStr(dTmp.Date)
            End If

            ' and recalc
            Recalc()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    Private Sub lblStartDate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblStartDate.Click
        Try
            Dim dTmp As Date
            If Not IsDate(lblStartDate.Text) Then
                lblStartDate.Text = CStr(Now.Date)
            End If

            dTmp = cGetDate.GetDate("Start date", DateValue(lblStartDate.Text))
            If CLng(dTmp.ToOADate) <> 0 Then
                lblStartDate.Text = CStr(dTmp.Date)
            End If

            ' and recalc
            Recalc()
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Handles txtWordsToWrite, the target box, despite its name.
    ''' </summary>
    Private Sub txtEndCount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWordsToWrite.TextChanged
        Recalc()
    End Sub

    Private Sub txtStartCount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStartCount.TextChanged
        Recalc()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        cLang.TransMsgBox("Enter the start and end dates, number of words to write and your starting word count.(Target is the number of words you have to write between the given dates, NOT the finished word count.")
    End Sub


End Class

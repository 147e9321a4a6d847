' Replacement for the maker's support library (stubs/LibSpacejock): frmUpdater – the update check and download.
' Stand-in for an outside service (update server): real HTTP to the addresses clsWWW.GenVersionLink/GenDetailsLink
' build from the setting "UpdateServer"; the server is the folder stubs/update-server served by
' `python3 -m http.server --bind 127.0.0.1`. The version file holds, after any "#" comment lines, the latest version
' number and then the update file's name beside it; the notes file is shown as text.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin

    Public Class frmUpdater
        Inherits Form

        Public Event NewVersionAvailable(ByVal VersionString As String)
        Public Event Status(ByVal Message As String)
        Public Event Finished()
        Public Event InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String)

        Private Const NoAutoCheckSetting As String = "UpdaterNoAutoCheck"
        Private Const LastCheckSetting As String = "UpdaterLastCheck"
        Private Const CheckDaysSetting As String = "UpdaterCheckDays"
        Private Const DefaultCheckDays As Integer = 7
        Private Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        Private ReadOnly mSettingsFile As String
        Private ReadOnly mNoAutoCheckDefault As Boolean
        Private mBusy As Boolean

        ' the check in progress
        Private mSuppressForm As Boolean
        Private mNotesLink As String
        Private mUpdateFilename As String
        Private mSaveFolder As String
        Private mCurrentVersion As String
        Private mProgName As String
        Private mLatest As String
        Private mDownloadURI As Uri

        Private ReadOnly lblMessage As New Label
        Private ReadOnly txtNotes As New TextBox
        Private WithEvents chkNoAutoCheck As New CheckBox
        Private WithEvents cmdDownload As New Button
        Private WithEvents cmdClose As New Button
        Private WithEvents mWeb As WebClient

        ''' <summary>SettingsFile: the settings file the check dates are saved to at once. NoAutoCheckDefault: whether
        ''' automatic checks are off until the user chooses.</summary>
        Public Sub New(ByVal SettingsFile As String, ByVal NoAutoCheckDefault As Boolean)
            mSettingsFile = SettingsFile
            mNoAutoCheckDefault = NoAutoCheckDefault

            Text = "Update"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(460, 300)

            lblMessage.SetBounds(10, 10, 440, 36)
            txtNotes.SetBounds(10, 50, 440, 170)
            txtNotes.Multiline = True
            txtNotes.ReadOnly = True
            txtNotes.ScrollBars = ScrollBars.Vertical
            chkNoAutoCheck.Text = "Don't check for updates automatically"
            chkNoAutoCheck.SetBounds(10, 228, 440, 22)
            cmdDownload.Text = "Download"
            cmdDownload.SetBounds(254, 264, 95, 26)
            cmdClose.Text = "Close"
            cmdClose.SetBounds(355, 264, 95, 26)
            Controls.AddRange(New Control() {lblMessage, txtNotes, chkNoAutoCheck, cmdDownload, cmdClose})
            CancelButton = cmdClose
        End Sub

        ''' <summary>Whether the automatic check at startup is switched off (a setting).</summary>
        Public Property NoAutoCheck As Boolean
            Get
                Return CoreGlobals.cSettings.sGet(NoAutoCheckSetting, mNoAutoCheckDefault)
            End Get
            Set(ByVal value As Boolean)
                CoreGlobals.cSettings.sSet(NoAutoCheckSetting, value)
                SaveSettings()
            End Set
        End Property

        ''' <summary>True when the last completed check is older than the check interval (7 days unless set).</summary>
        Public Function DoCheckNow() As Boolean
            Dim last As Date
            Dim s As String = CoreGlobals.cSettings.sGet(LastCheckSetting, "")
            If Not Date.TryParseExact(s, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, last) Then Return True
            Dim days As Integer = CInt(Val(CoreGlobals.cSettings.sGet(CheckDaysSetting, CStr(DefaultCheckDays))))
            Return Now.Subtract(last).TotalDays >= days
        End Function

        Private Sub SaveSettings()
            Try
                If mSettingsFile <> "" Then CoreGlobals.cSettings.SaveSettings(mSettingsFile)
            Catch ex As Exception
                CoreGlobals.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            End Try
        End Sub

        ''' <summary>
        ''' Fetches the version file. A newer version raises NewVersionAvailable and, unless SuppressForm, shows this
        ''' window with the notes and a Download button; the download is saved as SaveFolder\UpdateFilename and
        ''' reported by InstallFile. Status reports each step; Finished ends the check. Returns at once.
        ''' </summary>
        Public Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal VersionLink As String, ByVal NotesLink As String,
                                  ByVal UpdateFilename As String, ByVal SaveFolder As String,
                                  ByVal CurrentVersion As String, ByVal ProgName As String)
            If mBusy Then Exit Sub
            mBusy = True
            mSuppressForm = SuppressForm
            mNotesLink = NotesLink
            mUpdateFilename = UpdateFilename
            mSaveFolder = SaveFolder
            mCurrentVersion = CurrentVersion
            mProgName = ProgName
            Try
                RaiseEvent Status("Checking for updates")
                mDownloadURI = New Uri(VersionLink)
                mWeb = New WebClient
                mWeb.Encoding = System.Text.Encoding.UTF8
                mWeb.DownloadStringAsync(mDownloadURI, "version")
            Catch ex As Exception
                CheckFailed(ex)
            End Try
        End Sub

        Private Sub mWeb_DownloadStringCompleted(ByVal sender As Object, ByVal e As DownloadStringCompletedEventArgs) Handles mWeb.DownloadStringCompleted
            Try
                If e.Error IsNot Nothing Then Throw e.Error
                If CStr(e.UserState) = "version" Then
                    VersionArrived(e.Result)
                Else
                    txtNotes.Text = e.Result.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                    ShowNewVersionForm()
                End If
            Catch ex As Exception
                If CStr(e.UserState) = "version" Then
                    CheckFailed(ex)
                Else
                    ' no notes: the window is still shown
                    CoreGlobals.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
                    txtNotes.Text = ""
                    ShowNewVersionForm()
                End If
            End Try
        End Sub

        Private Sub VersionArrived(ByVal Content As String)
            Dim lines As String() = (From l In Content.Split(New Char() {ChrW(10), ChrW(13)}, StringSplitOptions.RemoveEmptyEntries)
                                     Where l.Trim <> "" AndAlso Not l.StartsWith("#") Select l.Trim).ToArray
            If lines.Length = 0 Then Throw New InvalidDataException("The version file is empty.")
            mLatest = lines(0)
            mDownloadURI = New Uri(mDownloadURI, If(lines.Length > 1, lines(1), mUpdateFilename))
            CoreGlobals.cSettings.sSet(LastCheckSetting, Now.ToString(DateFormat, CultureInfo.InvariantCulture))
            SaveSettings()

            If Not IsNewer(mLatest, mCurrentVersion) Then
                RaiseEvent Status("You have the latest version")
                If Not mSuppressForm Then MsgBox("You have the latest version of " & mProgName & " (" & mCurrentVersion & ").", MsgBoxStyle.Information, "Update")
                Done()
                Exit Sub
            End If

            RaiseEvent NewVersionAvailable(mLatest)
            If mSuppressForm Then
                Done()
                Exit Sub
            End If
            mWeb.DownloadStringAsync(New Uri(mNotesLink), "notes")
        End Sub

        Private Shared Function IsNewer(ByVal Latest As String, ByVal Current As String) As Boolean
            Dim a As Version = Nothing, b As Version = Nothing
            If Version.TryParse(Latest, a) AndAlso Version.TryParse(Current, b) Then Return Full(a) > Full(b)
            Return Latest <> Current
        End Function

        ' 7.1.0 and 7.1.0.0 are the same version.
        Private Shared Function Full(ByVal v As Version) As Version
            Return New Version(v.Major, v.Minor, Math.Max(v.Build, 0), Math.Max(v.Revision, 0))
        End Function

        Private Sub ShowNewVersionForm()
            lblMessage.Text = "Version " & mLatest & " of " & mProgName & " is available (you have " & mCurrentVersion & ")."
            chkNoAutoCheck.Checked = NoAutoCheck
            cmdDownload.Enabled = True
            ShowDialog()
            If mWeb IsNot Nothing AndAlso mWeb.IsBusy Then mWeb.CancelAsync()
            Done()
        End Sub

        Private Sub cmdDownload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDownload.Click
            Try
                cmdDownload.Enabled = False
                Directory.CreateDirectory(mSaveFolder)
                lblMessage.Text = "Downloading " & mUpdateFilename
                RaiseEvent Status("Downloading " & mUpdateFilename)
                mWeb.DownloadFileAsync(mDownloadURI, Path.Combine(mSaveFolder, mUpdateFilename))
            Catch ex As Exception
                DownloadFailed(ex)
            End Try
        End Sub

        Private Sub mWeb_DownloadProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs) Handles mWeb.DownloadProgressChanged
            lblMessage.Text = "Downloading " & mUpdateFilename & " (" & e.ProgressPercentage & "%)"
        End Sub

        Private Sub mWeb_DownloadFileCompleted(ByVal sender As Object, ByVal e As ComponentModel.AsyncCompletedEventArgs) Handles mWeb.DownloadFileCompleted
            If e.Cancelled Then Exit Sub
            If e.Error IsNot Nothing Then
                DownloadFailed(e.Error)
                Exit Sub
            End If
            RaiseEvent Status(mUpdateFilename & " downloaded. It will run when you close " & mProgName & ".")
            RaiseEvent InstallFile(mSaveFolder, mUpdateFilename)
            Close()
        End Sub

        Private Sub DownloadFailed(ByVal ex As Exception)
            CoreGlobals.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Try
                File.Delete(Path.Combine(mSaveFolder, mUpdateFilename))
            Catch
            End Try
            lblMessage.Text = "The download failed: " & ex.Message
            RaiseEvent Status("Update download failed")
            cmdDownload.Enabled = True
        End Sub

        Private Sub CheckFailed(ByVal ex As Exception)
            CoreGlobals.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            RaiseEvent Status("Update check failed")
            If Not mSuppressForm Then MsgBox("Unable to check for updates: " & ex.Message, MsgBoxStyle.Exclamation, "Update")
            Done()
        End Sub

        Private Sub Done()
            If mWeb IsNot Nothing AndAlso Not mWeb.IsBusy Then
                mWeb.Dispose()
                mWeb = Nothing
            End If
            mBusy = False
            RaiseEvent Finished()
        End Sub

        Private Sub chkNoAutoCheck_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkNoAutoCheck.CheckedChanged
            If Visible Then NoAutoCheck = chkNoAutoCheck.Checked
        End Sub

        Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
            Close()
        End Sub

    End Class

End Namespace

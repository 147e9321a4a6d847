' Saves the editor's scene RTF into the project's backup folder for today, then moves that file
' into a zip in the same folder and erases the loose copy once zipping succeeds. Module-level
' fields keep state across calls: the last content handled (so unchanged text is skipped), a
' counter that throttles sequential saves, and a flag that lets the first sequential save through
' at once. ResetBackupTimer zeroes the counter, so the next sequential save waits a full interval.
' AutoBackup returns False only when a write fails or an exception is caught.
Option Strict On
Option Explicit On

Imports LibSpacejock
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals

Public Module EditorBackups

    ''' <summary>
    ''' Counts calls that reach the sequential branch. It is compared with the SequentialFrequency
    ''' setting (default 5). With 5, a write resets it to 0, and the fifth later call writes again.
    ''' </summary>
    Friend SequentialBackupTimer As Integer = 0
    ''' <summary>
    ''' Exact-match copy of the last RTF that got past the early checks. An unforced call with
    ''' identical text returns early and does not advance the counter.
    ''' </summary>
    Friend strPreviousContent As String = ""
    ''' <summary>
    ''' Lets the first sequential backup of the session write whatever the counter says. It is
    ''' cleared only after a successful write.
    ''' </summary>
    Friend FirstBackup As Boolean = True

    Public Sub ResetBackupTimer(ByVal P As clsProject)
        SequentialBackupTimer = 0
    End Sub

    Public Function AutoBackup(ByVal P As clsProject, _
                               ByVal strRTF As String, _
                               ByVal SceneTitle As String, _
                               ByVal SceneID As Integer, _
                               ByVal ForceIt As Boolean) As Boolean

        Dim MakeBackup As Boolean
        Dim strFolder As String = ""
        Dim strFile As String = ""
        Dim B As New clsBackupProject
        Try
            ' Blank or whitespace-only content counts as success and leaves the saved content and
            ' the counter unchanged.
            If strRTF.Trim.Length = 0 Then
                Return True
            End If

            ' ForceIt bypasses only the unchanged-content check. The sequential throttle still
            ' applies.
            If ForceIt = False Then
                If strPreviousContent = strRTF Then
                    Return True
                End If
            End If

            Dim strTitle As String = SceneTitle
            If strTitle <> "" Then
                strTitle = cFile.CleanStringF(strTitle).Trim
                ' The title is capped at 50 characters after cleaning and trimming.
                If strTitle.Length > 50 Then strTitle = strTitle.Substring(0, 50)
            End If

            ' Dots rather than colons, because colons are not allowed in Windows file names.
            Dim sNow As String = CompatStd.Format(CompatStd.Now, "HH.mm.ss")
            Dim sSCID As String = "Sc" & SceneID
            B.MakeAutoBackupFolder(P.ProjectPath)
            strFolder = B.TodaysBackupFolder(P.ProjectPath)
            cFile.MkMissingDir(strFolder)

            If cSettings.sGet("AutoBackupSequential", True) Then

                SequentialBackupTimer += 1
                If SequentialBackupTimer >= cSettings.sGet("SequentialFrequency", 5) _
                        Or FirstBackup = True Then
                    SequentialBackupTimer = 0
                    ' Example: project file Novel.yw7, scene 12, at 14.05.09, titled Arrival gives
                    ' "Novel [ID-12] 14.05.09 Arrival.rtf".
                    strFile = IO.Path.Combine(strFolder, cFile.FileOnly(cFile.FileWithoutExt(P.FileWithPath)))
                    strFile &= " [ID-" & SceneID
                    strFile &= "] " & sNow & " " & strTitle & ".rtf"
                    ' If the write fails, it retries once with the title removed from the name. An
                    ' empty title leaves nothing to shorten, so the call fails.
                    If cFile.WriteAsciiForced(strFile, strRTF) = False Then
                        If strTitle = "" Then Return False
                        strFile = CompatStd.Replace(strFile, " " & strTitle, "")
                        If cFile.WriteAsciiForced(strFile, strRTF) = False Then Return False
                    End If
                    MakeBackup = True
                    FirstBackup = False
                End If
            Else

                ' In non-sequential mode the name uses only the scene ID and title, for example
                ' "Sc12 Arrival.rtf", so each save of a scene reuses the same name in that day's
                ' folder.
                strFile = IO.Path.Combine(strFolder, sSCID & " " & strTitle & ".rtf")
                If cFile.WriteAsciiForced(strFile, strRTF) = False Then
                    If strTitle = "" Then Return False
                    strFile = CompatStd.Replace(strFile, " " & strTitle, "")
                    If cFile.WriteAsciiForced(strFile, strRTF) = False Then Return False
                End If
                MakeBackup = True
            End If
            If MakeBackup = True Then
                P.RaiseProgress("Last Autosave: " & CompatStd.Format(CompatStd.Now, "HH:mm:ss"))

                Dim Z As New SJZip.clsZipFile
                Dim strZip As String = IO.Path.Combine(strFolder, "SequentialSceneBackups.zip")
                ' Both modes feed the same SequentialSceneBackups.zip. The RTF is erased only when
                ' Zip reports success; otherwise the loose file stays.
                If Z.Zip(strZip, strFile, cFile.PathOnly(strFile)) Then
                    cFile.EraseFile(strFile)
                End If

            End If

            ' This runs even when the throttle skipped the write, so that text counts as handled
            ' for the next unforced call.
            strPreviousContent = strRTF
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

End Module

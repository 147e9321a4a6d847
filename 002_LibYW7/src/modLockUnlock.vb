' Guards a project against being opened twice by placing a lock file beside the project file.
' LockProject creates the file and keeps it open without sharing in P.LockStream. ProjectIsLocked
' treats the lock as live only if the file cannot be erased. UnlockProject closes the stream
' before erasing the file.
Imports LibSpacejock.Globals

Public Module modLockUnlock

    'lock and unlock project
    Public Function LockProject(ByVal P As clsProject, ByVal ProjectFilename As String) As Boolean
        Try

            LockProject = False

            If ProjectFilename.Length = 0 Then
                Throw New Exception("Projectfile is blank in LockProject")
            End If

            ' If the lock is already held, the function returns False without touching the file.
            If Not ProjectIsLocked(P, ProjectFilename) Then
                Try
                    cFile.WriteTextFile(LockFile(P, ProjectFilename), "Project locked " & Date.Now, False)
                    ' Opening with FileShare.None and keeping the stream open is what makes later
                    ' erase attempts fail while the lock is held.
                    P.LockStream = System.IO.File.Open(LockFile(P, ProjectFilename), System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None)
                    LockProject = True
                    cLog.AddAction("Locked project " & ProjectFilename)
                    Exit Function
                Catch excpMakeLock As Exception
                    Throw excpMakeLock
                End Try
            End If

        Catch excp As Exception
            Throw excp
        End Try

    End Function
    Public Function UnlockProject(ByVal P As clsProject, ByVal ProjectFilename As String) As Boolean
        UnlockProject = False
        Try
            If P.LockStream IsNot Nothing Then
                ' The stream is closed first, since the erase below may fail on a file that is
                ' still open.
                P.LockStream.Close()
            End If
            If cFile.EraseFile(LockFile(P, ProjectFilename)) Then
                UnlockProject = True
                cLog.AddAction("Unlocked project " & ProjectFilename)
            End If

        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Friend Function LockFile(ByVal P As clsProject, ByVal ProjectFilename As String) As String
        Try
            If ProjectFilename = "" Then
                Throw New Exception("Projectfilename empty in LockFile")
            End If

            ' For example, "Novel.yw7" gives "Novel.yw7.lock".
            Return ProjectFilename & ".lock"
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function ProjectIsLocked(ByVal P As clsProject, ByVal ProjectFilename As String) As Boolean
        Try
            ProjectIsLocked = False
            If cFile.FileExists(LockFile(P, ProjectFilename)) Then
                ' A lock file that can be erased is treated as left over and is deleted here, so
                ' this check also clears stale locks.
                If Not cFile.EraseFile(LockFile(P, ProjectFilename)) Then
                    Return True
                End If
            End If
        Catch excp As Exception
            Throw excp
        End Try
    End Function
    Public Function AnyScenesLocked(ByVal P As clsProject) As Boolean
        For Each cSc As clsScene In P.Scenes
            If cSc.Locked Or cSc.EditingExternal Then Return True
        Next
        Return False
    End Function
End Module

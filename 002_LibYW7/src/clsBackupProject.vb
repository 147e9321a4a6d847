Imports LibSpacejock
Imports LibSpacejock.Globals

''' <summary>
''' Zip backups of a project. They sit in one folder per day (yyyy-MM-dd) under the project's
''' Autobackups folder. A full backup, named "Full Backup &lt;project&gt;.zip", holds every file of the
''' project folder except the Autobackups folder and the lock file, with paths relative to the project
''' folder, plus the settings file at the top. A later backup on the same day replaces it.
''' </summary>
Public Class clsBackupProject

    Public Function AutobackupsFolder(ByVal ProjectPath As String) As String
        Return IO.Path.Combine(ProjectPath, "Autobackups")
    End Function

    Public Function TodaysBackupFolder(ByVal ProjectPath As String) As String
        Return IO.Path.Combine(AutobackupsFolder(ProjectPath), Format(Now, "yyyy-MM-dd"))
    End Function

    Public Sub MakeAutoBackupFolder(ByVal ProjectPath As String)
        cFile.MkMissingDir(AutobackupsFolder(ProjectPath))
    End Sub

    ''' <summary>
    ''' Complete picks the full backup's name, otherwise the partial one's. For example, Book.yw7
    ''' gives Autobackups\2024-05-01\Full Backup Book.zip.
    ''' </summary>
    Public Function TodaysBackupFilename(ByVal ProjectFileWithPath As String, ByVal Complete As Boolean) As String
        Dim Prefix As String = If(Complete, FullBackupPrefix, PartialBackupPrefix)
        Return IO.Path.Combine(TodaysBackupFolder(cFile.PathOnly(ProjectFileWithPath)), _
            Prefix & " " & cFile.FileOnly(cFile.FileWithoutExt(ProjectFileWithPath)) & ".zip")
    End Function

    ''' <summary>
    ''' A full backup into today's folder. On success the project records its time and file name.
    ''' </summary>
    Public Function BackupProject(ByVal P As clsProject, ByVal SettingsFile As String) As Boolean
        Dim ZipFile As String = TodaysBackupFilename(P.FileWithPath, True)
        If Not ZipProject(P, SettingsFile, True, ZipFile) Then Return False
        P.LastFullBackup = Now
        P.LastFullBackupFilename = ZipFile
        Return True
    End Function

    ''' <summary>
    ''' The same backup into a folder of the same day under AltFolder. A blank AltFolder (none set)
    ''' makes no backup and returns False. Without Complete only the project file and the settings
    ''' file are zipped.
    ''' </summary>
    Public Function BackupProjectToAltfolder(ByVal P As clsProject, ByVal SettingsFile As String, ByVal Complete As Boolean, ByVal AltFolder As String) As Boolean
        If AltFolder = "" Then Return False
        Dim ZipFile As String = IO.Path.Combine(IO.Path.Combine(AltFolder, Format(Now, "yyyy-MM-dd")), _
            cFile.FileOnly(TodaysBackupFilename(P.FileWithPath, Complete)))
        Return ZipProject(P, SettingsFile, Complete, ZipFile)
    End Function

    ''' <summary>
    ''' Adds File to ZipFile under its path relative to BasePath; a blank BasePath stores it under its
    ''' name alone.
    ''' </summary>
    Public Function BackupThisFile(ByVal File As String, ByVal ZipFile As String, ByVal BasePath As String) As Boolean
        Return New SJZip.clsZipFile().Zip(ZipFile, File, BasePath)
    End Function

    Private Function ZipProject(ByVal P As clsProject, ByVal SettingsFile As String, ByVal Complete As Boolean, ByVal ZipFile As String) As Boolean
        Try
            If P.FileWithPath = "" Then Return False
            cFile.MkMissingDir(cFile.PathOnly(ZipFile))
            If IO.File.Exists(ZipFile) Then IO.File.Delete(ZipFile)

            Dim ProjectPath As String = P.ProjectPath
            Dim Files() As String = {P.FileWithPath}
            If Complete Then Files = IO.Directory.GetFiles(ProjectPath, "*", IO.SearchOption.AllDirectories)
            Dim Skip As String = AutobackupsFolder(ProjectPath) & IO.Path.DirectorySeparatorChar
            Dim Lock As String = modLockUnlock.LockFile(P, P.FileWithPath)
            For Each F As String In Files
                If Not F.StartsWith(Skip) AndAlso F <> Lock Then
                    If Not BackupThisFile(F, ZipFile, ProjectPath) Then Return False
                End If
            Next
            If SettingsFile <> "" AndAlso IO.File.Exists(SettingsFile) Then BackupThisFile(SettingsFile, ZipFile, "")
            cLog.AddAction("Backed up project to " & ZipFile)
            Return True
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

End Class

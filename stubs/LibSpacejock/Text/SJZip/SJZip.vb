' Replacement for the maker's support library (stubs/LibSpacejock): SJZip, listing, reading, unpacking and adding to zip
' files (System.IO.Compression).
Imports System.IO
Imports System.IO.Compression

Namespace LibSpacejock.SJZip

    Public Class clsList
        ''' <summary>The entry names (paths inside the zip) of ZipFile, in zip order; empty when there is no such file.</summary>
        Public Function ListFilesInZip(ByVal ZipFile As String) As clsCollection(Of String)
            Dim Result As New clsCollection(Of String)
            If Not File.Exists(ZipFile) Then Return Result
            Using z As ZipArchive = System.IO.Compression.ZipFile.OpenRead(ZipFile)
                For Each e As ZipArchiveEntry In z.Entries
                    ' Folder entries (names ending in "/") hold no file.
                    If e.Name <> "" Then Result.Add(e.FullName)
                Next
            End Using
            Return Result
        End Function
    End Class

    Public Class clsUnZip
        Private ReadOnly mSource As String

        Public Sub New(ByVal SourceZip As String)
            mSource = SourceZip
        End Sub

        ''' <summary>
        ''' Unpacks every entry of the zip into DestFolder (keeping the folders inside the zip, overwriting files of
        ''' the same name). False when the zip cannot be read or a file cannot be written.
        ''' </summary>
        Public Function UnPackAll(ByVal DestFolder As String) As Boolean
            Try
                Directory.CreateDirectory(DestFolder)
                Dim Root As String = Path.GetFullPath(DestFolder)
                Using z As ZipArchive = ZipFile.OpenRead(mSource)
                    For Each e As ZipArchiveEntry In z.Entries
                        Dim Target As String = Path.GetFullPath(Path.Combine(Root, e.FullName.Replace("\"c, "/"c).Replace("/"c, Path.DirectorySeparatorChar)))
                        ' An entry whose path would leave DestFolder is not unpacked.
                        If Not Target.StartsWith(Root, StringComparison.Ordinal) Then Continue For
                        If e.Name = "" Then
                            Directory.CreateDirectory(Target)
                        Else
                            Directory.CreateDirectory(Path.GetDirectoryName(Target))
                            e.ExtractToFile(Target, True)
                        End If
                    Next
                End Using
                Return True
            Catch ex As Exception
                LibSpacejock.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function
    End Class

    Public Class clsUnzipToString
        ''' <summary>
        ''' The text of the entry EntryName (a full path inside the zip, or just its file name) of ZipFile; "" when the
        ''' zip has no such entry.
        ''' </summary>
        Public Function UnzipToString(ByVal ZipFile As String, ByVal EntryName As String) As String
            Using z As ZipArchive = System.IO.Compression.ZipFile.OpenRead(ZipFile)
                Dim Found As ZipArchiveEntry = Nothing
                For Each e As ZipArchiveEntry In z.Entries
                    If String.Equals(e.FullName, EntryName, StringComparison.OrdinalIgnoreCase) Then
                        Found = e
                        Exit For
                    End If
                    If Found Is Nothing AndAlso String.Equals(e.Name, EntryName, StringComparison.OrdinalIgnoreCase) Then Found = e
                Next
                If Found Is Nothing Then Return ""
                Using r As New StreamReader(Found.Open(), Text.Encoding.UTF8, True)
                    Return r.ReadToEnd()
                End Using
            End Using
        End Function
    End Class

    Public Class clsZipFile
        ''' <summary>
        ''' Adds FileToAdd to ZipFile (made when missing), named by its path below BaseFolder (just its file name when
        ''' it lies directly in BaseFolder); an entry of that name is replaced. False on failure.
        ''' </summary>
        Public Function Zip(ByVal ZipFile As String, ByVal FileToAdd As String, ByVal BaseFolder As String) As Boolean
            Try
                Dim EntryName As String = Path.GetFileName(FileToAdd)
                If BaseFolder <> "" Then
                    Dim Base As String = Path.GetFullPath(BaseFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
                    Dim Full As String = Path.GetFullPath(FileToAdd)
                    If Full.StartsWith(Base, StringComparison.OrdinalIgnoreCase) Then
                        EntryName = Full.Substring(Base.Length).Replace(Path.DirectorySeparatorChar, "/"c)
                    End If
                End If
                Using z As ZipArchive = System.IO.Compression.ZipFile.Open(ZipFile, ZipArchiveMode.Update)
                    Dim Old As ZipArchiveEntry = z.GetEntry(EntryName)
                    If Old IsNot Nothing Then Old.Delete()
                    z.CreateEntryFromFile(FileToAdd, EntryName, CompressionLevel.Optimal)
                End Using
                Return True
            Catch ex As Exception
                LibSpacejock.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function
    End Class

End Namespace

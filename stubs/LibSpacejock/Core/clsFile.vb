' Replacement for the maker's support library (stubs/LibSpacejock): clsFile, the file and folder helper behind the global cFile.
Imports System.IO
Imports System.Text

Namespace LibSpacejock

    ''' <summary>
    ''' Path splitting, text files in UTF-8 ("Unicode") or the Windows ANSI code page ("Ascii"),
    ''' copying, erasing, folder listings and starting files with their program.
    ''' Paths may use either slash; the parts are split at the last one of either.
    ''' </summary>
    Public Class clsFile

        Private Shared ReadOnly Utf8Bom As New UTF8Encoding(True)
        Private Shared ReadOnly Utf8Strict As New UTF8Encoding(False, True)

        ''' <summary>The Windows ANSI code page (1252), or Latin-1 where it is not installed.</summary>
        Friend Shared Function AnsiEncoding() As Encoding
            Try
                Return Encoding.GetEncoding(1252)
            Catch
                Return Encoding.GetEncoding(28591)
            End Try
        End Function

        Private Shared Function LastSlash(ByVal s As String) As Integer
            Return Math.Max(s.LastIndexOf("\"c), s.LastIndexOf("/"c))
        End Function

        '---------------- paths ----------------

        ''' <summary>The folder part including its closing slash ("" when there is none).</summary>
        Public Function PathOnly(ByVal FileWithPath As String) As String
            If FileWithPath Is Nothing Then Return ""
            Dim i As Integer = LastSlash(FileWithPath)
            If i < 0 Then Return ""
            Return FileWithPath.Substring(0, i + 1)
        End Function

        ''' <summary>The file name after the last slash.</summary>
        Public Function FileOnly(ByVal FileWithPath As String) As String
            If FileWithPath Is Nothing Then Return ""
            Return FileWithPath.Substring(LastSlash(FileWithPath) + 1)
        End Function

        ''' <summary>The extension without its dot ("" when the file name has none).</summary>
        Public Function ExtOnly(ByVal FileWithPath As String) As String
            Dim F As String = FileOnly(FileWithPath)
            Dim i As Integer = F.LastIndexOf("."c)
            If i < 0 Then Return ""
            Return F.Substring(i + 1)
        End Function

        ''' <summary>The whole path with the file name's extension (and its dot) removed.</summary>
        Public Function FileWithoutExt(ByVal FileWithPath As String) As String
            If FileWithPath Is Nothing Then Return ""
            Dim i As Integer = FileWithPath.LastIndexOf("."c)
            If i < 0 OrElse i < LastSlash(FileWithPath) Then Return FileWithPath
            Return FileWithPath.Substring(0, i)
        End Function

        Public Function AddSlashIfMissing(ByVal Folder As String) As String
            If Folder Is Nothing Then Folder = ""
            If Folder.EndsWith("\") Or Folder.EndsWith("/") Then Return Folder
            Return Folder & Path.DirectorySeparatorChar
        End Function

        ''' <summary>The name of the last folder in a path (a trailing slash is ignored).</summary>
        Public Function LastFolder(ByVal FolderPath As String) As String
            Dim s As String = FolderPath
            If s Is Nothing Then Return ""
            While s.Length > 1 AndAlso (s.EndsWith("\") Or s.EndsWith("/"))
                s = s.Substring(0, s.Length - 1)
            End While
            Return FileOnly(s)
        End Function

        ''' <summary>Both kinds of slash turned into this system's separator.</summary>
        Public Function ConvertSlashes(ByVal FileWithPath As String) As String
            If FileWithPath Is Nothing Then Return ""
            Return FileWithPath.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>A file name for a Unix shell command line: shell characters escaped by a backslash.</summary>
        Public Function EscapeUnixFile(ByVal FileWithPath As String) As String
            Dim SB As New StringBuilder
            For Each c As Char In FileWithPath
                If " ""'`$\!&;|<>()[]{}*?#~".IndexOf(c) >= 0 Then SB.Append("\"c)
                SB.Append(c)
            Next
            Return SB.ToString
        End Function

        ''' <summary>The text with every character a file name may not hold removed.</summary>
        Public Function StripBadFileChar(ByVal FileName As Object) As String
            Dim s As String = CStr(FileName)
            If s Is Nothing Then Return ""
            Dim SB As New StringBuilder
            For Each c As Char In s
                If Array.IndexOf(BadFileChars, c) < 0 Then SB.Append(c)
            Next
            Return SB.ToString
        End Function

        Private Shared ReadOnly BadFileChars As Char() = Path.GetInvalidFileNameChars().Union({"\"c, "/"c, ":"c, "*"c, "?"c, """"c, "<"c, ">"c, "|"c}).ToArray()

        ''' <summary>Makes Text usable as a file name, in place (bad characters removed, ends trimmed).</summary>
        Public Sub CleanString(ByRef Text As String)
            Text = CleanStringF(Text)
        End Sub

        ''' <summary>Text usable as a file name: bad characters removed, ends trimmed.</summary>
        Public Function CleanStringF(ByVal Text As String) As String
            Return StripBadFileChar(Text).Trim()
        End Function

        '---------------- queries ----------------

        Public Function FileExists(ByVal FileWithPath As String) As Boolean
            If String.IsNullOrEmpty(FileWithPath) Then Return False
            ' A name with * or ? asks whether any file in its folder matches it.
            If FileOnly(FileWithPath).IndexOfAny({"*"c, "?"c}) >= 0 Then Return FolderExists(PathOnly(FileWithPath)) AndAlso Directory.GetFiles(PathOnly(FileWithPath), FileOnly(FileWithPath)).Length > 0
            Return File.Exists(FileWithPath)
        End Function

        Public Function FolderExists(ByVal Folder As String) As Boolean
            If String.IsNullOrEmpty(Folder) Then Return False
            Return Directory.Exists(Folder)
        End Function

        ''' <summary>Size in bytes, 0 when the file does not exist.</summary>
        Public Function Filesize(ByVal FileWithPath As String) As Long
            Try
                If Not FileExists(FileWithPath) Then Return 0
                Return New FileInfo(FileWithPath).Length
            Catch
                Return 0
            End Try
        End Function

        Public Function FileModifiedDate(ByVal FileWithPath As String) As Date
            Return File.GetLastWriteTime(FileWithPath)
        End Function

        ''' <summary>True when no other program holds the file open (or it does not exist).</summary>
        Public Function FileIsClosed(ByVal FileWithPath As String) As Boolean
            If Not FileExists(FileWithPath) Then Return True
            Try
                Using fs As New FileStream(FileWithPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
                Return True
            Catch
                Return False
            End Try
        End Function

        '---------------- folders ----------------

        Public Sub MkMissingDir(ByVal Folder As String)
            If String.IsNullOrEmpty(Folder) Then Exit Sub
            If Not Directory.Exists(Folder) Then Directory.CreateDirectory(Folder)
        End Sub

        ''' <summary>Deletes the folder with everything in it; errors are thrown only with ShowErrors.</summary>
        Public Sub EraseFolder(ByVal Folder As String, ByVal ShowErrors As Boolean)
            Try
                If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
            Catch
                If ShowErrors Then Throw
            End Try
        End Sub

        ''' <summary>Copies the files with extension Ext (without dot; "" or "*" for all) into Destination.</summary>
        Public Sub CopyFolder(ByVal Source As String, ByVal Destination As String, ByVal Ext As String)
            MkMissingDir(Destination)
            Dim Pattern As String = If(Ext = "" Or Ext = "*", "*", "*." & Ext.TrimStart("."c))
            For Each F As String In Directory.GetFiles(Source, Pattern)
                File.Copy(F, Path.Combine(Destination, Path.GetFileName(F)), True)
            Next
        End Sub

        ''' <summary>Full paths of the files in Folder matching Pattern (and in its subfolders with Recursive).</summary>
        Public Function FilesInFolder(ByVal Folder As String, ByVal Recursive As Boolean, ByVal Pattern As String) As String()
            If Not Directory.Exists(Folder) Then Return New String() {}
            If Pattern = "" Then Pattern = "*"
            Dim Files As String() = Directory.GetFiles(Path.GetFullPath(Folder), Pattern, If(Recursive, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
            Array.Sort(Files, StringComparer.OrdinalIgnoreCase)
            Return Files
        End Function

        ''' <summary>Adds the names (without folder) of Folder's files matching Pattern to Col.</summary>
        Public Sub FillFiles(ByVal Folder As String, ByVal Pattern As String, ByVal Col As clsCollection(Of String))
            For Each F As String In FilesInFolder(Folder, False, Pattern)
                Col.Add(Path.GetFileName(F))
            Next
        End Sub

        ''' <summary>Adds the full paths of the files matching Pattern in Folder and every subfolder to Col.</summary>
        Public Sub FillFilesRecursed(ByVal Folder As String, ByVal Pattern As String, ByVal Col As clsCollection(Of String))
            For Each F As String In FilesInFolder(Folder, True, Pattern)
                Col.Add(F)
            Next
        End Sub

        ''' <summary>Adds the names of Folder's subfolders to Col.</summary>
        Public Sub FillFolders(ByVal Folder As String, ByVal Col As clsCollection(Of String))
            If Not Directory.Exists(Folder) Then Exit Sub
            Dim Folders As String() = Directory.GetDirectories(Folder)
            Array.Sort(Folders, StringComparer.OrdinalIgnoreCase)
            For Each F As String In Folders
                Col.Add(Path.GetFileName(F))
            Next
        End Sub

        '---------------- copy / move / erase ----------------

        ''' <summary>Copies, overwriting the destination; False on failure.</summary>
        Public Function CopyFile(ByVal Source As String, ByVal Destination As String) As Boolean
            Try
                Dim Folder As String = PathOnly(Destination)
                If Folder <> "" Then MkMissingDir(Folder)
                File.Copy(Source, Destination, True)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Moves a file, replacing the destination (nothing happens when both name the same file).</summary>
        Public Sub MoveFile(ByVal Source As String, ByVal Destination As String)
            If String.Equals(Path.GetFullPath(Source), Path.GetFullPath(Destination), StringComparison.Ordinal) Then Exit Sub
            If File.Exists(Destination) Then File.Delete(Destination)
            File.Move(Source, Destination)
        End Sub

        ''' <summary>Deletes a file; True when it is gone afterwards.</summary>
        Public Function EraseFile(ByVal FileWithPath As String) As Boolean
            Try
                If File.Exists(FileWithPath) Then File.Delete(FileWithPath)
                Return Not File.Exists(FileWithPath)
            Catch
                Return False
            End Try
        End Function

        '---------------- reading ----------------

        ''' <summary>Reads a text file (encoding from its byte-order mark, else UTF-8 when valid, else ANSI) into Text.</summary>
        Public Function LoadTextFile(ByVal FileWithPath As String, ByRef Text As String, Optional ByVal ShowError As Boolean = True) As Boolean
            Return ReadTextAuto(FileWithPath, Text, ShowError)
        End Function

        ''' <summary>As LoadTextFile. Failure leaves Text as it was, gives False and, with ShowError, is logged.</summary>
        Public Function ReadTextAuto(ByVal FileWithPath As String, ByRef Text As String, ByVal ShowError As Boolean) As Boolean
            Try
                Dim Bytes As Byte() = File.ReadAllBytes(FileWithPath)
                Text = DecodeAuto(Bytes)
                Return True
            Catch ex As Exception
                If ShowError Then Globals.cLog.AddAction("Unable to read " & FileWithPath & ": " & ex.Message)
                Return False
            End Try
        End Function

        Private Shared Function DecodeAuto(ByVal Bytes As Byte()) As String
            If Bytes.Length >= 3 AndAlso Bytes(0) = &HEF AndAlso Bytes(1) = &HBB AndAlso Bytes(2) = &HBF Then Return Encoding.UTF8.GetString(Bytes, 3, Bytes.Length - 3)
            If Bytes.Length >= 2 AndAlso Bytes(0) = &HFF AndAlso Bytes(1) = &HFE Then Return Encoding.Unicode.GetString(Bytes, 2, Bytes.Length - 2)
            If Bytes.Length >= 2 AndAlso Bytes(0) = &HFE AndAlso Bytes(1) = &HFF Then Return Encoding.BigEndianUnicode.GetString(Bytes, 2, Bytes.Length - 2)
            Try
                Return Utf8Strict.GetString(Bytes)
            Catch
                Return AnsiEncoding().GetString(Bytes)
            End Try
        End Function

        ''' <summary>Reads a UTF-8 file (a byte-order mark is honoured) into Text.</summary>
        Public Function ReadUnicodeForced(ByVal FileWithPath As String, ByRef Text As String) As Boolean
            Try
                Text = File.ReadAllText(FileWithPath, Encoding.UTF8)
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Function ReadUnicodeForcedF(ByVal FileWithPath As String) As String
            Dim s As String = ""
            ReadUnicodeForced(FileWithPath, s)
            Return s
        End Function

        ''' <summary>Reads a file in the ANSI code page into Text.</summary>
        Public Function ReadAsciiForced(ByVal FileWithPath As String, ByRef Text As String) As Boolean
            Try
                Text = File.ReadAllText(FileWithPath, AnsiEncoding())
                Return True
            Catch
                Return False
            End Try
        End Function

        Public Function ReadAsciiForcedF(ByVal FileWithPath As String) As String
            Dim s As String = ""
            ReadAsciiForced(FileWithPath, s)
            Return s
        End Function

        '---------------- writing ----------------

        Private Function WriteWith(ByVal FileWithPath As String, ByVal Text As String, ByVal Enc As Encoding, ByVal Append As Boolean) As Boolean
            Try
                Dim Folder As String = PathOnly(FileWithPath)
                If Folder <> "" Then MkMissingDir(Folder)
                If Append Then
                    File.AppendAllText(FileWithPath, Text, Enc)
                Else
                    File.WriteAllText(FileWithPath, Text, Enc)
                End If
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Writes Text as UTF-8 (with byte-order mark), replacing the file; False on failure.</summary>
        Public Function WriteUnicodeForced(ByVal FileWithPath As String, ByVal Text As String) As Boolean
            Return WriteWith(FileWithPath, Text, Utf8Bom, False)
        End Function

        ''' <summary>Writes Text in the ANSI code page, replacing the file; False on failure.</summary>
        Public Function WriteAsciiForced(ByVal FileWithPath As String, ByVal Text As String) As Boolean
            Return WriteWith(FileWithPath, Text, AnsiEncoding(), False)
        End Function

        ''' <summary>Writes Text as UTF-8, appended to the file when Append is set; False on failure.</summary>
        Public Function WriteTextFile(ByVal FileWithPath As String, ByVal Text As String, ByVal Append As Boolean) As Boolean
            Return WriteWith(FileWithPath, Text, Utf8Bom, Append)
        End Function

        '---------------- running ----------------

        ''' <summary>Opens a file, folder or address with the program the system gives it.</summary>
        Public Sub RunFile(ByVal FileWithPath As String, Optional ByVal Arguments As String = "")
            Dim PSI As New ProcessStartInfo(FileWithPath, Arguments)
            PSI.UseShellExecute = True
            Try
                Process.Start(PSI)
            Catch ex As ComponentModel.Win32Exception When Environment.OSVersion.Platform = PlatformID.Unix
                ' Mono's shell execute runs programs only; files, folders and addresses go to the desktop's opener.
                Process.Start("xdg-open", """" & FileWithPath & """")
            End Try
        End Sub

        ''' <summary>As RunFile, waiting until the program ends.</summary>
        Public Sub RunFileWithWait(ByVal FileWithPath As String, ByVal Arguments As String)
            Dim PSI As New ProcessStartInfo(FileWithPath, Arguments)
            ' A script the code writes for Unix (.sh) has no execute bit: the shell runs it.
            If Environment.OSVersion.Platform = PlatformID.Unix AndAlso FileWithPath.ToLower.EndsWith(".sh") Then PSI = New ProcessStartInfo("sh", """" & FileWithPath & """ " & Arguments)
            PSI.UseShellExecute = True
            Using P As Process = Process.Start(PSI)
                If P IsNot Nothing Then P.WaitForExit()
            End Using
        End Sub

    End Class

End Namespace

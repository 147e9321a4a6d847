' Replacement for the maker's support library (stubs/LibSpacejock): clsSpell (global cSpell), spell checking against plain word lists.
Namespace LibSpacejockWin

    ''' <summary>
    ''' Spell checker over word lists: every *.txt file in the dictionary folder (DictPath) is a list of words, one a line.
    ''' A list is switched off when its key (file name without folder or extension) is in the settings set DictSettingTitle.
    ''' The user's own words are kept in CustomDictFile (one a line).
    ''' </summary>
    Public Class clsSpell

        ''' <summary>Characters always treated as punctuation (besides those given to UpdateInvalidChars).</summary>
        Private Const BaseInvalidChars As String = "!,.:;?""()[]{}<>/\|~`@#$%^&*_+=" & ChrW(&H201C) & ChrW(&H201D) & ChrW(&H2018) & ChrW(&H2019) & ChrW(&H2026) & ChrW(&H2013) & ChrW(&H2014) & ChrW(&HA0) & vbTab & vbCr & vbLf

        Private mDictPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Dict")
        Private mCustomDictFile As String = ""
        Private ReadOnly mWords As New HashSet(Of String)(StringComparer.Ordinal)
        Private ReadOnly mCustomWords As New HashSet(Of String)(StringComparer.Ordinal)
        Private mInvalidChars As String = BaseInvalidChars

        ''' <summary>The word lists found by the last InitDict, keyed by DictKey.</summary>
        Public ReadOnly Property Dicts As New LibSpacejock.clsCollection(Of LibSpacejock.SJSpell.clsDict)

        ''' <summary>The folder of the word lists.</summary>
        Public ReadOnly Property DictPath As String
            Get
                Return mDictPath
            End Get
        End Property

        ''' <summary>The folder of the word lists (as DictPath).</summary>
        Public ReadOnly Property DictionaryFolder As String
            Get
                Return mDictPath
            End Get
        End Property

        ''' <summary>The file of the user's own words (set by InitDict: CustomDict.txt in the settings folder).</summary>
        Public ReadOnly Property CustomDictFile As String
            Get
                Return mCustomDictFile
            End Get
        End Property

        ''' <summary>Name of the settings set that lists the keys of switched-off word lists.</summary>
        Public ReadOnly Property DictSettingTitle As String
            Get
                Return "DisabledWordlists"
            End Get
        End Property

        ''' <summary>Makes Folder the folder of the word lists.</summary>
        Public Sub OverridePath(ByVal Folder As String)
            mDictPath = Folder
        End Sub

        ''' <summary>The key of a word list file: its name without folder or extension.</summary>
        Public Function DictKey(ByVal Filename As String) As String
            Return IO.Path.GetFileNameWithoutExtension(Filename)
        End Function

        ''' <summary>
        ''' (Re)reads the word lists of DictPath (the switched-on ones into the checker) and the user's own words
        ''' (CustomDict.txt in DataPath). True when at least one switched-on list gave words.
        ''' </summary>
        Public Function InitDict(ByVal DataPath As String) As Boolean
            Dicts.Clear()
            mWords.Clear()
            Dim Disabled As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim Settings = LibSpacejock.Globals.modGlobals.cSettings
            For i As Integer = 1 To Settings.SetCount(DictSettingTitle)
                Disabled.Add(Settings.ReadFromSet(DictSettingTitle, i))
            Next
            If IO.Directory.Exists(mDictPath) Then
                Dim Files As String() = IO.Directory.GetFiles(mDictPath, "*.txt")
                Array.Sort(Files, StringComparer.OrdinalIgnoreCase)
                For Each f As String In Files
                    Dim d As New LibSpacejock.SJSpell.clsDict(f, Not Disabled.Contains(DictKey(f)))
                    Dicts.Add(d, DictKey(f))
                    If d.Active Then
                        For Each Line As String In IO.File.ReadAllLines(f)
                            Dim w As String = Line.Trim
                            If w <> "" Then mWords.Add(w)
                        Next
                    End If
                Next
            End If
            mCustomDictFile = IO.Path.Combine(DataPath, "CustomDict.txt")
            ReloadCustomDict()
            Return mWords.Count > 0
        End Function

        ''' <summary>True when word lists with words are loaded.</summary>
        Public Function DictAvailable() As Boolean
            Return mWords.Count > 0
        End Function

        ''' <summary>Reads the user's own words again from CustomDictFile (the file is created empty when missing).</summary>
        Public Sub ReloadCustomDict()
            mCustomWords.Clear()
            If mCustomDictFile = "" Then Exit Sub
            If Not IO.File.Exists(mCustomDictFile) Then
                Dim Folder As String = IO.Path.GetDirectoryName(mCustomDictFile)
                If Folder <> "" Then IO.Directory.CreateDirectory(Folder)
                IO.File.WriteAllText(mCustomDictFile, "")
            End If
            For Each Line As String In IO.File.ReadAllLines(mCustomDictFile)
                Dim w As String = Line.Trim
                If w <> "" Then mCustomWords.Add(w)
            Next
        End Sub

        ''' <summary>
        ''' Accepts each word of Text from now on; with SaveToFile (the default) the words are also appended to
        ''' CustomDictFile, otherwise they count for this session only.
        ''' </summary>
        Public Sub AddWordToCustomDict(ByVal Text As String, Optional ByVal SaveToFile As Boolean = True)
            Dim NewWords As New List(Of String)
            For Each w As String In SplitWords(Text)
                If mCustomWords.Add(w) Then NewWords.Add(w)
            Next
            If SaveToFile AndAlso NewWords.Count > 0 AndAlso mCustomDictFile <> "" Then
                IO.File.AppendAllText(mCustomDictFile, String.Join(Environment.NewLine, NewWords) & Environment.NewLine)
            End If
        End Sub

        ''' <summary>Sets the extra characters (beside the usual punctuation) that are not part of words.</summary>
        Public Sub UpdateInvalidChars(ByVal Chars As String)
            mInvalidChars = BaseInvalidChars & Chars
        End Sub

        ''' <summary>Text with each punctuation character replaced by a space (so every other character keeps its place).</summary>
        Public Function CleanPunctuationF(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Dim c As Char() = Text.ToCharArray
            For i As Integer = 0 To c.Length - 1
                If mInvalidChars.IndexOf(c(i)) >= 0 Then c(i) = " "c
            Next
            Return New String(c)
        End Function

        ''' <summary>
        ''' True when the word is in a switched-on list or the user's words, as written, in lower case or (for a word
        ''' in capitals) with only its first letter capital; also for numbers and for a word whose form without a
        ''' trailing 's is known. Surrounding apostrophes and punctuation are ignored.
        ''' </summary>
        Public Function WordOK(ByVal Word As String) As Boolean
            Return CleanWordOK(CleanPunctuationF(Word).Trim.Trim("'"c))
        End Function

        ''' <summary>WordOK for a word already without punctuation, spaces and surrounding apostrophes.</summary>
        Private Function CleanWordOK(ByVal w As String) As Boolean
            If w = "" Then Return True
            If w.Any(Function(ch) Char.IsDigit(ch)) Then Return True
            If Known(w) Then Return True
            If w.EndsWith("'s", StringComparison.OrdinalIgnoreCase) AndAlso w.Length > 2 Then Return Known(w.Substring(0, w.Length - 2))
            Return False
        End Function

        Private Function Known(ByVal w As String) As Boolean
            If mWords.Contains(w) OrElse mCustomWords.Contains(w) Then Return True
            Dim Lower As String = w.ToLower
            If mWords.Contains(Lower) OrElse mCustomWords.Contains(Lower) Then Return True
            If w.Length > 1 AndAlso w = w.ToUpper Then
                Dim Cap As String = w.Substring(0, 1) & Lower.Substring(1)
                If mWords.Contains(Cap) OrElse mCustomWords.Contains(Cap) Then Return True
            End If
            Return False
        End Function

        ''' <summary>Each word of Text that WordOK refuses, once, in the order they first appear.</summary>
        Public Function GetSpellingMistakes(ByVal Text As String) As LibSpacejock.clsCollection(Of String)
            Dim Result As New LibSpacejock.clsCollection(Of String)
            For Each m As LibSpacejock.clsTextMatch In Mistakes(Text)
                Dim w As String = Text.Substring(m.Loc, m.Len)
                If Not Result.ContainsKey(w) Then Result.Add(w, w)
            Next
            Return Result
        End Function

        ''' <summary>Place (0-based) and length of each word of Text that WordOK refuses.</summary>
        Friend Function Mistakes(ByVal Text As String) As List(Of LibSpacejock.clsTextMatch)
            Dim Result As New List(Of LibSpacejock.clsTextMatch)
            If Text Is Nothing Then Return Result
            Dim Clean As String = CleanPunctuationF(Text)
            Dim i As Integer = 0
            While i < Clean.Length
                If Char.IsWhiteSpace(Clean(i)) Then
                    i += 1
                    Continue While
                End If
                Dim Start As Integer = i
                While i < Clean.Length AndAlso Not Char.IsWhiteSpace(Clean(i))
                    i += 1
                End While
                ' apostrophes round a word (quotes) are not part of it
                Dim s As Integer = Start, e As Integer = i
                While s < e AndAlso Clean(s) = "'"c
                    s += 1
                End While
                While e > s AndAlso Clean(e - 1) = "'"c
                    e -= 1
                End While
                If e > s AndAlso Not CleanWordOK(Clean.Substring(s, e - s)) Then
                    Result.Add(New LibSpacejock.clsTextMatch With {.Loc = s, .Len = e - s})
                End If
            End While
            Return Result
        End Function

        Private Function SplitWords(ByVal Text As String) As String()
            Return CleanPunctuationF(Text).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(w) w.Trim("'"c)).Where(Function(w) w <> "").ToArray
        End Function

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): SJLex.clsDict – the pronunciation list that
' the read-aloud feature applies before the text goes to the speech engine.
' Part of the stand-in for an outside service (speech, see SJSpeech.vb). The list is a plain text file in the data
' folder, one "word=pronunciation" pair a line.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace LibSpacejockWin.SJLex

    Public Class clsDict

        Private ReadOnly mWords As New List(Of KeyValuePair(Of String, String))

        ''' <summary>The pairs in file order (word, pronunciation).</summary>
        Friend ReadOnly Property Words As List(Of KeyValuePair(Of String, String))
            Get
                Return mWords
            End Get
        End Property

        ''' <summary>Reads DataPath\Filename; a missing file gives an empty list.</summary>
        Public Sub LoadWords(ByVal DataPath As String, ByVal Filename As String)
            mWords.Clear()
            Dim f As String = Path.Combine(DataPath, Filename)
            If Not File.Exists(f) Then Exit Sub
            For Each line As String In File.ReadAllLines(f)
                Dim i As Integer = line.IndexOf("="c)
                If i <= 0 Then Continue For
                Dim word As String = line.Substring(0, i).Trim
                If word = "" Then Continue For
                mWords.Add(New KeyValuePair(Of String, String)(word, line.Substring(i + 1).Trim))
            Next
        End Sub

        ''' <summary>Writes the list to DataPath\Filename.</summary>
        Friend Sub SaveWords(ByVal DataPath As String, ByVal Filename As String)
            Directory.CreateDirectory(DataPath)
            File.WriteAllLines(Path.Combine(DataPath, Filename),
                               (From kv In mWords Select kv.Key & "=" & kv.Value).ToArray)
        End Sub

        ''' <summary>Replaces every whole-word occurrence (any case) of each listed word by its pronunciation.</summary>
        Public Function SetPronunciation(ByVal Text As String) As String
            For Each kv As KeyValuePair(Of String, String) In mWords
                Text = Regex.Replace(Text, "(?<!\w)" & Regex.Escape(kv.Key) & "(?!\w)", kv.Value.Replace("$", "$$"), RegexOptions.IgnoreCase)
            Next
            Return Text
        End Function

    End Class

End Namespace

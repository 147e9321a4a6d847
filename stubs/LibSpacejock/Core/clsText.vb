' Replacement for the maker's support library (stubs/LibSpacejock): clsText, string helpers behind the global cText.
Imports System.Text
Imports System.Text.RegularExpressions
Imports VB = Microsoft.VisualBasic

Namespace LibSpacejock

    Public Class clsText

        '---------------- words ----------------

        Private Shared ReadOnly MarkupTag As New Regex("\[/?[A-Za-z][^\]\s]{0,30}\]")

        ''' <summary>
        ''' Number of words: runs of characters between white space that hold a letter or digit.
        ''' With StripMarkup, [tag] markup is removed first.
        ''' </summary>
        Public Function Wordcount(ByVal Text As String, Optional ByVal StripMarkup As Boolean = False) As Integer
            If String.IsNullOrEmpty(Text) Then Return 0
            If StripMarkup Then Text = MarkupTag.Replace(Text, " ")
            Dim Count As Integer = 0
            Dim InWord As Boolean = False, HasAlnum As Boolean = False
            For Each c As Char In Text
                If Char.IsWhiteSpace(c) Then
                    If InWord And HasAlnum Then Count += 1
                    InWord = False : HasAlnum = False
                Else
                    InWord = True
                    If Char.IsLetterOrDigit(c) Then HasAlnum = True
                End If
            Next
            If InWord And HasAlnum Then Count += 1
            Return Count
        End Function

        ''' <summary>
        ''' Every whole-word, case-insensitive occurrence in Text of each name in Names, as Loc
        ''' (0-based position) and Len. With LongestFirst, longer names are matched first and a
        ''' shorter name inside an already found one is not reported again.
        ''' </summary>
        Public Function GetWordLocations(ByVal Text As String, ByVal Names As clsCollection(Of String), ByVal LongestFirst As Boolean) As clsCollection(Of clsTextMatch)
            Dim Result As New clsCollection(Of clsTextMatch)
            If String.IsNullOrEmpty(Text) Or Names Is Nothing Then Return Result
            Dim L As New List(Of String)
            For Each N As String In Names
                If Not String.IsNullOrEmpty(N) AndAlso N.Trim <> "" Then L.Add(N)
            Next
            If LongestFirst Then L = L.OrderByDescending(Function(n) n.Length).ToList()
            Dim Taken(Text.Length) As Boolean
            For Each N As String In L
                Dim Pos As Integer = 0
                Do
                    Dim i As Integer = Text.IndexOf(N, Pos, StringComparison.OrdinalIgnoreCase)
                    If i < 0 Then Exit Do
                    Dim e As Integer = i + N.Length
                    Dim WholeWord As Boolean = (i = 0 OrElse Not Char.IsLetterOrDigit(Text(i - 1))) AndAlso (e >= Text.Length OrElse Not Char.IsLetterOrDigit(Text(e)))
                    If WholeWord AndAlso Not (LongestFirst AndAlso Taken(i)) Then
                        Result.Add(New clsTextMatch With {.Loc = i, .Len = N.Length})
                        For k As Integer = i To e - 1
                            Taken(k) = True
                        Next
                    End If
                    Pos = i + 1
                Loop
            Next
            Return Result
        End Function

        ''' <summary>How often Find occurs in Text (not overlapping).</summary>
        Public Function CountStringInString(ByVal Text As String, ByVal Find As String, Optional ByVal Compare As Object = Nothing) As Integer
            If String.IsNullOrEmpty(Text) Or String.IsNullOrEmpty(Find) Then Return 0
            Dim Cmp As StringComparison = If(Compare IsNot Nothing AndAlso CInt(Compare) = 1, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
            Dim Count As Integer = 0, Pos As Integer = 0
            Do
                Dim i As Integer = Text.IndexOf(Find, Pos, Cmp)
                If i < 0 Then Exit Do
                Count += 1
                Pos = i + Find.Length
            Loop
            Return Count
        End Function

        ''' <summary>1-based position of the first of the characters in Chars, 0 when none occurs.</summary>
        Public Function FindFirst(ByVal Text As String, ByVal Chars As String) As Integer
            If String.IsNullOrEmpty(Text) Then Return 0
            Return Text.IndexOfAny(Chars.ToCharArray()) + 1
        End Function

        ''' <summary>The text after the last Marker (with the marker when IncludeMarker); the text itself when there is none.</summary>
        Public Function KeepStringAfter(ByVal Text As String, ByVal Marker As String, ByVal IncludeMarker As Boolean) As String
            Dim i As Integer = Text.LastIndexOf(Marker, StringComparison.Ordinal)
            If i < 0 Then Return Text
            If IncludeMarker Then Return Text.Substring(i)
            Return Text.Substring(i + Marker.Length)
        End Function

        ''' <summary>
        ''' Replaces the occurrences of Marker alternately by OpenText and CloseText (first, third ...
        ''' by OpenText), e.g. straight double quotes into opening and closing ones.
        ''' </summary>
        Public Function ReplaceAlternatingMarkers(ByVal Text As String, ByVal Marker As String, ByVal OpenText As String, ByVal CloseText As String) As String
            If String.IsNullOrEmpty(Text) Or String.IsNullOrEmpty(Marker) Then Return Text
            Dim SB As New StringBuilder
            Dim Pos As Integer = 0, Opening As Boolean = True
            Do
                Dim i As Integer = Text.IndexOf(Marker, Pos, StringComparison.Ordinal)
                If i < 0 Then Exit Do
                SB.Append(Text, Pos, i - Pos)
                SB.Append(If(Opening, OpenText, CloseText))
                Opening = Not Opening
                Pos = i + Marker.Length
            Loop
            SB.Append(Text.Substring(Pos))
            Return SB.ToString
        End Function

        '---------------- comparing ----------------

        ''' <summary>Equal ignoring case and surrounding spaces.</summary>
        Public Function StringsEqual(ByVal A As String, ByVal B As String) As Boolean
            Return String.Equals(If(A, "").Trim(), If(B, "").Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

        '---------------- cleaning ----------------

        ''' <summary>Only letters, digits and white space left.</summary>
        Public Function RemoveAllPunctuationNEW(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Dim SB As New StringBuilder
            For Each c As Char In Text
                If Char.IsLetterOrDigit(c) Or Char.IsWhiteSpace(c) Then SB.Append(c)
            Next
            Return SB.ToString
        End Function

        ''' <summary>Only letters and digits left, and the characters in AlsoKeep.</summary>
        Public Function RemoveNonAlphaNumericF(ByVal Text As String, ByVal AlsoKeep As String) As String
            If Text Is Nothing Then Return ""
            Dim SB As New StringBuilder
            For Each c As Char In Text
                If Char.IsLetterOrDigit(c) OrElse (AlsoKeep IsNot Nothing AndAlso AlsoKeep.IndexOf(c) >= 0) Then SB.Append(c)
            Next
            Return SB.ToString
        End Function

        ''' <summary>Only letters and digits left, and spaces too with KeepSpaces.</summary>
        Public Function RemoveNonAlphaNumericF(ByVal Text As String, ByVal KeepSpaces As Boolean) As String
            Return RemoveNonAlphaNumericF(Text, If(KeepSpaces, " ", ""))
        End Function

        ''' <summary>Curly quotes and apostrophes turned into straight ones.</summary>
        Public Function ConvertFancyQuotes(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace(ChrW(&H2018), "'").Replace(ChrW(&H2019), "'").Replace(ChrW(&H201C), """").Replace(ChrW(&H201D), """")
        End Function

        ''' <summary>Double quote characters removed.</summary>
        Public Function RemoveQuotes(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace("""", "")
        End Function

        ''' <summary>Text in double quotes (quotes inside doubled), as in CSV.</summary>
        Public Function AddDoubleQuotes(ByVal Text As String) As String
            Return """" & If(Text, "").Replace("""", """""") & """"
        End Function

        ''' <summary>Runs of spaces reduced to one space.</summary>
        Public Function RemoveDblSpaces(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Do While Text.Contains("  ")
                Text = Text.Replace("  ", " ")
            Loop
            Return Text
        End Function

        ''' <summary>Line ends (CR LF, CR, LF) turned into spaces.</summary>
        Public Function CRLFToSpaces(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
        End Function

        ''' <summary>Line ends (CR LF, CR, LF) removed.</summary>
        Public Function StripCRLF(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace(vbCr, "").Replace(vbLf, "")
        End Function

        ''' <summary>CR LF turned into LF, in place and as the result.</summary>
        Public Function CRLF2LF(ByRef Text As String) As String
            If Text Is Nothing Then Text = ""
            Text = Text.Replace(vbCrLf, vbLf)
            Return Text
        End Function

        Private Shared Function IsLineEnd(ByVal c As Char) As Boolean
            Return c = ChrW(13) Or c = ChrW(10)
        End Function

        ''' <summary>Line-end characters removed from the end.</summary>
        Public Function RemoveCRLFFromEndF(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.TrimEnd(ChrW(13), ChrW(10))
        End Function

        Public Function StripCRLFFromEnd(ByVal Text As String) As String
            Return RemoveCRLFFromEndF(Text)
        End Function

        ''' <summary>Line-end characters removed from the start.</summary>
        Public Function RemoveCRLFFromStartF(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.TrimStart(ChrW(13), ChrW(10))
        End Function

        ''' <summary>Every occurrence of Tail at the end removed.</summary>
        Public Function EatFromEnd(ByVal Text As String, ByVal Tail As String) As String
            If Text Is Nothing Then Return ""
            If String.IsNullOrEmpty(Tail) Then Return Text
            Do While Text.EndsWith(Tail, StringComparison.Ordinal)
                Text = Text.Substring(0, Text.Length - Tail.Length)
            Loop
            Return Text
        End Function

        ''' <summary>White space and line ends removed from both ends.</summary>
        Public Function EatJunkFromBothEnds(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Trim()
        End Function

        ''' <summary>Runs of CR LF pairs reduced to one.</summary>
        Public Function RemoveDblCRLF(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Do While Text.Contains(vbCrLf & vbCrLf)
                Text = Text.Replace(vbCrLf & vbCrLf, vbCrLf)
            Loop
            Return Text
        End Function

        ''' <summary>Runs of LF reduced to one.</summary>
        Public Function RemoveDblLF(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Do While Text.Contains(vbLf & vbLf)
                Text = Text.Replace(vbLf & vbLf, vbLf)
            Loop
            Return Text
        End Function

        ''' <summary>Empty lines removed (runs of line ends, CR LF or LF, reduced to one).</summary>
        Public Function RemoveDoubleLineFeeds(ByVal Text As String) As String
            Return RemoveDblLF(RemoveDblCRLF(Text))
        End Function

        '---------------- case and names ----------------

        ''' <summary>First letter upper case, the rest lower case.</summary>
        Public Function SentenceCase(ByVal Text As String) As String
            If String.IsNullOrEmpty(Text) Then Return ""
            Return Text.Substring(0, 1).ToUpper() & Text.Substring(1).ToLower()
        End Function

        ''' <summary>"First Middle Last" as "Last, First Middle".</summary>
        Public Function NameToSurnameFirst(ByVal Name As String) As String
            If Name Is Nothing Then Return ""
            Dim s As String = Name.Trim()
            Dim i As Integer = s.LastIndexOf(" "c)
            If i < 0 Then Return s
            Return s.Substring(i + 1) & ", " & s.Substring(0, i).Trim()
        End Function

    End Class

    ''' <summary>A found piece of text: 0-based position and length.</summary>
    Public Class clsTextMatch
        Public Property Loc As Integer
        Public Property Len As Integer
    End Class

    ''' <summary>Small arithmetic helpers.</summary>
    Public Class clsMath
        Public Function IsOdd(ByVal Number As Integer) As Boolean
            Return Number Mod 2 <> 0
        End Function
    End Class

End Namespace

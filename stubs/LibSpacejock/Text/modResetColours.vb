' Replacement for the maker's support library (stubs/LibSpacejock): modResetColours, text-colour resets in RTF written
' as extension methods of clsRTF (called as ResetSpecificTextColour(cRTF, rtf, colour) and cRTF.ResetSpecificTextColour).
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Text.RegularExpressions

Namespace LibSpacejock

    Public Module modResetColours
        Private ReadOnly ColourTablePattern As New Regex("\{\\colortbl\s*([^{}]*)\}", RegexOptions.IgnoreCase)
        Private ReadOnly EntryPattern As New Regex("\\red(\d+)\\green(\d+)\\blue(\d+)", RegexOptions.IgnoreCase)

        ''' <summary>
        ''' The RTF with the text in Colour (red, green and blue equal) put back to the automatic text colour: the
        ''' colour-table entries of that colour are made automatic, so every run that used them takes the box's own
        ''' text colour.
        ''' </summary>
        <Extension()>
        Public Function ResetSpecificTextColour(ByVal RTF As clsRTF, ByVal RTFText As String, ByVal Colour As Color) As String
            Return RewriteColourTable(RTFText, Function(c) If(SameColour(c, Colour), "", Nothing))
        End Function

        ''' <summary>The RTF with all its text in Colour: every colour-table entry becomes Colour.</summary>
        <Extension()>
        Public Function ResetAllTextColours(ByVal RTF As clsRTF, ByVal RTFText As String, ByVal Colour As Color) As String
            Dim Entry As String = "\red" & Colour.R & "\green" & Colour.G & "\blue" & Colour.B
            Return RewriteColourTable(RTFText, Function(c) Entry)
        End Function

        Private Function SameColour(ByVal c As Color, ByVal Other As Color) As Boolean
            Return Not c.IsEmpty AndAlso c.R = Other.R AndAlso c.G = Other.G AndAlso c.B = Other.B
        End Function

        ''' <summary>
        ''' Rewrites each colour-table entry: NewEntry gets the entry's colour (Color.Empty for the automatic one) and
        ''' returns the entry's new text ("" = automatic) or Nothing to keep it. Entries keep their places, so \cfN and
        ''' \highlightN still point at the same entry; entries used as a background (highlight) colour are kept.
        ''' </summary>
        Private Function RewriteColourTable(ByVal RTFText As String, ByVal NewEntry As Func(Of Color, String)) As String
            If RTFText Is Nothing Then Return ""
            RTFText = RepairMonoRtf(RTFText, True)
            Dim m As Match = ColourTablePattern.Match(RTFText)
            If Not m.Success Then Return RTFText
            Dim Entries() As String = m.Groups(1).Value.Split(";"c)
            Dim Backgrounds As New HashSet(Of Integer)
            For Each bm As Match In Regex.Matches(RTFText, "\\(?:highlight|cb|chcbpat)(\d+)")
                Backgrounds.Add(CInt(bm.Groups(1).Value))
            Next
            Dim sb As New StringBuilder("{\colortbl ")
            ' The text after the last ";" is not an entry.
            For k As Integer = 0 To Entries.Length - 2
                Dim e As String = Entries(k).Trim
                Dim em As Match = EntryPattern.Match(e)
                Dim c As Color = If(em.Success, Color.FromArgb(Clamp(em.Groups(1).Value), Clamp(em.Groups(2).Value), Clamp(em.Groups(3).Value)), Color.Empty)
                Dim Replacement As String = If(Backgrounds.Contains(k), Nothing, NewEntry(c))
                sb.Append(If(Replacement Is Nothing, e, Replacement)).Append(";")
            Next
            sb.Append("}")
            Return RTFText.Substring(0, m.Index) & sb.ToString() & RTFText.Substring(m.Index + m.Length)
        End Function

        Private Function Clamp(ByVal s As String) As Integer
            Dim v As Integer
            Integer.TryParse(s, v)
            Return Math.Max(0, Math.Min(255, v))
        End Function
    End Module

End Namespace

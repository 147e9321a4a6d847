' Replacement for the maker's support library (stubs/LibSpacejock): modMarkupRoutines, markup helpers written as
' extension methods of clsRTF (called as StripTags(cRTF, ...) and as cRTF.TidyMarkupTagFormatting(...)).
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

Namespace LibSpacejock

    Public Module modMarkupRoutines

        ''' <summary>Markup without any OpenTag and CloseTag (compared without regard to case), e.g. [b] and [/b].</summary>
        <Extension()>
        Public Function StripTags(ByVal RTF As clsRTF, ByVal Markup As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
            If Markup Is Nothing Then Return ""
            Dim s As String = Markup
            If OpenTag <> "" Then s = Regex.Replace(s, Regex.Escape(OpenTag), "", RegexOptions.IgnoreCase)
            If CloseTag <> "" Then s = Regex.Replace(s, Regex.Escape(CloseTag), "", RegexOptions.IgnoreCase)
            Return s
        End Function

        ''' <summary>
        ''' Moves white space (spaces, tabs, line feeds) that sits just inside a pair of tags to outside them: before
        ''' each CloseTag it goes after the tag, and after the matching opening tag ([/b] -> [b], " */" -> "/* ") it
        ''' goes before the tag. So a selection "word " made bold gives "[b]word[/b] ", not "[b]word [/b]".
        ''' </summary>
        <Extension()>
        Public Function TidyMarkupTagFormatting(ByVal RTF As clsRTF, ByVal Markup As String, ByVal CloseTag As String) As String
            If Markup Is Nothing OrElse CloseTag = "" Then Return If(Markup, "")
            Dim s As String = Markup
            s = Regex.Replace(s, "(\s+)(" & Regex.Escape(CloseTag) & ")", "$2$1", RegexOptions.IgnoreCase)
            Dim OpenTag As String = OpeningTagOf(CloseTag)
            If OpenTag <> "" Then
                s = Regex.Replace(s, "(" & Regex.Escape(OpenTag) & ")(\s+)", "$2$1", RegexOptions.IgnoreCase)
            End If
            Return s
        End Function

        ''' <summary>The opening tag that belongs to a closing one: [/x] -> [x], " */" -> "/* "; "" when unknown.</summary>
        Private Function OpeningTagOf(ByVal CloseTag As String) As String
            If CloseTag.StartsWith("[/") Then Return "[" & CloseTag.Substring(2)
            If CloseTag = " */" Then Return "/* "
            If CloseTag = "*/" Then Return "/*"
            Return ""
        End Function

        ''' <summary>Markup without its highlight tags ([hN], [/hN], [h], [/h]).</summary>
        <Extension()>
        Public Function StripMarkupHighlighting(ByVal RTF As clsRTF, ByVal Markup As String) As String
            If Markup Is Nothing Then Return ""
            Return Regex.Replace(Markup, "\[/?h\d*\]", "", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' The RTF with its manual line breaks (\line) made paragraph breaks (\par), so that every line is a paragraph
        ''' of its own when the RTF is inserted into another document.
        ''' </summary>
        <Extension()>
        Public Function ReformatRTFParaF(ByVal RTF As clsRTF, ByVal RTFText As String) As String
            If RTFText Is Nothing Then Return ""
            Return Regex.Replace(RepairMonoRtf(RTFText), "\\line(?![a-z])", "\par")
        End Function
    End Module

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): clsHTML, HTML text helpers behind the global cHTML.
Imports System.Text
Imports System.Text.RegularExpressions

Namespace LibSpacejock

    Public Class clsHTML

        ''' <summary>
        ''' Characters outside ASCII written as numeric entities (&amp;#233;). Tags and entities
        ''' already present are left alone, so the text may pass through more than once.
        ''' </summary>
        Public Function TextToHtmlConst(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Dim SB As New StringBuilder(Text.Length)
            Dim i As Integer = 0
            While i < Text.Length
                Dim c As Char = Text(i)
                If Char.IsHighSurrogate(c) AndAlso i + 1 < Text.Length AndAlso Char.IsLowSurrogate(Text(i + 1)) Then
                    SB.Append("&#" & Char.ConvertToUtf32(c, Text(i + 1)) & ";")
                    i += 2
                    Continue While
                End If
                If AscW(c) > 127 Then
                    SB.Append("&#" & AscW(c) & ";")
                Else
                    SB.Append(c)
                End If
                i += 1
            End While
            Return SB.ToString
        End Function

        ''' <summary>HTML entities turned back into characters.</summary>
        Public Function HtmlDecode(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return System.Net.WebUtility.HtmlDecode(Text)
        End Function

        ''' <summary>Every line end (CR LF or LF) preceded by a &lt;br /&gt;.</summary>
        Public Function ReplaceCRLFWithBR(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace(vbCrLf, vbLf).Replace(vbLf, "<br />" & vbCrLf)
        End Function

        ''' <summary>Tags removed, entities decoded.</summary>
        Public Function StripHTMLF(ByVal Html As String) As String
            If Html Is Nothing Then Return ""
            Return HtmlDecode(Regex.Replace(Html, "<[^>]*>", ""))
        End Function

        ''' <summary>The text between each OpenTag and CloseTag (matched ignoring case) replaced by Replacement; the tags stay.</summary>
        Public Function ReplaceBetweenTags(ByVal Text As String, ByVal OpenTag As String, ByVal CloseTag As String, ByVal Replacement As String) As String
            If Text Is Nothing Then Return ""
            Dim SB As New StringBuilder
            Dim Pos As Integer = 0
            Do
                Dim i As Integer = Text.IndexOf(OpenTag, Pos, StringComparison.OrdinalIgnoreCase)
                If i < 0 Then Exit Do
                Dim j As Integer = Text.IndexOf(CloseTag, i + OpenTag.Length, StringComparison.OrdinalIgnoreCase)
                If j < 0 Then Exit Do
                SB.Append(Text, Pos, i + OpenTag.Length - Pos)
                SB.Append(Replacement)
                SB.Append(Text, j, CloseTag.Length)
                Pos = j + CloseTag.Length
            Loop
            SB.Append(Text.Substring(Pos))
            Return SB.ToString
        End Function

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): clsRTF (the global cRTF), which turns the scenes'
' bracket markup into RTF and HTML and back, and gives plain text from RTF. The markup tags are listed in
' MarkupReader.vb.
Imports System.Text
Imports System.Text.RegularExpressions

Namespace LibSpacejock

    Public Class clsRTF

        ''' <summary>A folder: when set, RTF that RTFToMarkup cannot read is saved there (RTFToMarkup-failed.rtf).</summary>
        Public Property DebugPath As String = ""

        ''' <summary>The problems found by the last MarkupToHTMLExport (tags closed that were never opened, left open).</summary>
        Public ReadOnly Property cErrors As New clsCollection(Of String)

#Region "Markup to RTF"
        ''' <summary>
        ''' The markup as an RTF document in Font (Segoe UI 10 when none is given): each line a paragraph, the tags as
        ''' RTF formatting, highlights in the editor's highlight colours. ForSelection: the RTF is meant to replace a
        ''' selection (SelectedRtf), so it leaves out the document-wide settings (view kind, widow control).
        ''' </summary>
        Public Function MarkupToRTF(ByVal Markup As String, Optional ByVal Font As RTB.Font = Nothing, Optional ByVal ForSelection As Boolean = False) As String
            If Font Is Nothing Then Font = New RTB.Font("Segoe UI", 10)
            Dim Lines As List(Of MarkupLine) = ReadMarkup(Markup)
            Dim Palette As Color() = HighlightPalette()

            Dim sb As New StringBuilder
            sb.Append("{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 ")
            sb.Append(EscapeRtfText(If(Font.Name, "Segoe UI")))
            sb.Append(";}}").Append(vbCrLf)
            If UsesHighlight(Lines) Then
                sb.Append("{\colortbl ;")
                For Each c As Color In Palette
                    sb.Append("\red").Append(c.R).Append("\green").Append(c.G).Append("\blue").Append(c.B).Append(";")
                Next
                sb.Append("}").Append(vbCrLf)
            End If
            If Not ForSelection Then sb.Append("\viewkind4\widowctrl")
            sb.Append("\uc1")

            Dim Size2 As Integer = CInt(Math.Round(Font.Size * 2))
            If Size2 <= 0 Then Size2 = 20
            Dim Formats As New MarkupFormat
            Dim OnNow(4) As Boolean

            For li As Integer = 0 To Lines.Count - 1
                Dim L As MarkupLine = Lines(li)
                sb.Append("\pard")
                Select Case L.Align
                    Case ParaAlign.Centre : sb.Append("\qc")
                    Case ParaAlign.Right : sb.Append("\qr")
                End Select
                If li = 0 Then sb.Append("\f0\fs").Append(Size2)
                sb.Append(" ")
                For Each p As MarkupPiece In L.Pieces
                    If Not p.IsTag Then
                        sb.Append(EscapeRtfText(p.Text))
                        Continue For
                    End If
                    Formats.Apply(p)
                    If p.Kind = MarkupTagKind.PageBreak AndAlso Not p.Closing Then sb.Append("\page ")
                    SwitchFormat(sb, OnNow, 0, Formats.Bold > 0, "\b ", "\b0 ")
                    SwitchFormat(sb, OnNow, 1, Formats.Italic > 0, "\i ", "\i0 ")
                    SwitchFormat(sb, OnNow, 2, Formats.Under > 0, "\ul ", "\ulnone ")
                    SwitchFormat(sb, OnNow, 3, Formats.Strike > 0, "\strike ", "\strike0 ")
                    If p.Kind = MarkupTagKind.Highlight Then
                        If Formats.High > 0 Then
                            sb.Append("\highlight").Append(Math.Min(Formats.HighIndex, Palette.Length - 1) + 1).Append(" ")
                        ElseIf OnNow(4) Then
                            sb.Append("\highlight0 ")
                        End If
                        OnNow(4) = Formats.High > 0
                    End If
                Next
                If li < Lines.Count - 1 Then sb.Append("\par").Append(vbCrLf)
            Next
            sb.Append("}")
            Return sb.ToString()
        End Function

        Private Shared Sub SwitchFormat(ByVal sb As StringBuilder, ByVal OnNow() As Boolean, ByVal k As Integer, ByVal Wanted As Boolean, ByVal OnWord As String, ByVal OffWord As String)
            If Wanted = OnNow(k) Then Exit Sub
            sb.Append(If(Wanted, OnWord, OffWord))
            OnNow(k) = Wanted
        End Sub

        Private Shared Function UsesHighlight(ByVal Lines As List(Of MarkupLine)) As Boolean
            For Each L As MarkupLine In Lines
                For Each p As MarkupPiece In L.Pieces
                    If p.IsTag AndAlso p.Kind = MarkupTagKind.Highlight Then Return True
                Next
            Next
            Return False
        End Function

        ''' <summary>Text as RTF: \ { } escaped, tabs as \tab, characters past ASCII as \uN?.</summary>
        Private Shared Function EscapeRtfText(ByVal s As String) As String
            Dim sb As New StringBuilder(s.Length + 16)
            For Each c As Char In s
                Select Case c
                    Case "\"c : sb.Append("\\")
                    Case "{"c : sb.Append("\{")
                    Case "}"c : sb.Append("\}")
                    Case ControlChars.Tab : sb.Append("\tab ")
                    Case Else
                        Dim code As Integer = AscW(c)
                        If code > 127 Then
                            sb.Append("\u").Append(CShort(If(code > 32767, code - 65536, code))).Append("?")
                        ElseIf code >= 32 Then
                            sb.Append(c)
                        End If
                End Select
            Next
            Return sb.ToString()
        End Function
#End Region

#Region "RTF to markup and text"
        ''' <summary>
        ''' The RTF as markup: bold, italic, underline, strike-through and highlight become tags, centred and right
        ''' aligned paragraphs [c]/[r], paragraphs and line breaks line feeds, page breaks [pb]. Text that is not RTF
        ''' is returned as it is.
        ''' </summary>
        Public Function RTFToMarkup(ByVal RTF As String) As String
            If Not RtfReader.IsRtf(RTF) Then Return If(RTF, "")
            Try
                Return New RtfReader(True).Convert(RTF)
            Catch ex As Exception
                If DebugPath <> "" Then
                    Try
                        IO.File.WriteAllText(IO.Path.Combine(DebugPath, "RTFToMarkup-failed.rtf"), RTF)
                    Catch
                    End Try
                End If
                Throw
            End Try
        End Function

        ''' <summary>
        ''' The text of the RTF without any formatting (paragraphs separated by line feeds); with KeepFormattingAsMarkup
        ''' the same as RTFToMarkup. Text that is not RTF is returned as it is.
        ''' </summary>
        Public Function RtfToPlainText(ByVal RTF As String, ByVal KeepFormattingAsMarkup As Boolean) As String
            If Not RtfReader.IsRtf(RTF) Then Return If(RTF, "")
            Return New RtfReader(KeepFormattingAsMarkup).Convert(RTF)
        End Function

        ''' <summary>
        ''' The RTF loaded into a RichTextBox and read back, which turns RTF from other programs into the form the
        ''' editor writes. Throws when the control does not take the text as RTF.
        ''' </summary>
        Public Function PassThroughRichTextBox(ByVal RTF As String) As String
            Using Box As New RichTextBox
                Box.Rtf = RTF
                Return MonoRtfWithAlignment(Box)
            End Using
        End Function

        ''' <summary>
        ''' The RTF with every paragraph given SpaceAfter twips of space after it (replacing any earlier setting).
        ''' </summary>
        Public Function SetParaSpacing(ByVal RTF As String, ByVal SpaceAfter As Integer) As String
            If SpaceAfter < 0 Then SpaceAfter = 0
            Dim s As String = Regex.Replace(RepairMonoRtf(RTF, True), "\\sa-?\d+", "\sa" & SpaceAfter)
            Return Regex.Replace(s, "\\pard(?![a-z])", "\pard\sa" & SpaceAfter)
        End Function
#End Region

#Region "Markup helpers"
        ''' <summary>The markup without its formatting tags (bold, italic, underline, strike, highlight, alignment).</summary>
        Public Function StripMarkupFormatting(ByVal Markup As String) As String
            If Markup Is Nothing Then Return ""
            Return Regex.Replace(Markup, "\[/?(b|i|u|s|c|r|l|h\d*)\]", "", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>The markup without its alignment tags ([c], [r], [l] and their closing tags).</summary>
        Public Function StripMarkupAlignment(ByVal Markup As String) As String
            If Markup Is Nothing Then Return ""
            Return Regex.Replace(Markup, "\[/?(c|r|l)\]", "", RegexOptions.IgnoreCase)
        End Function
#End Region

#Region "HTML"
        ''' <summary>
        ''' The markup as HTML for an export: text escaped (characters past ASCII as entities), tags as &lt;b&gt; &lt;i&gt; &lt;u&gt; &lt;s&gt; and highlight
        ''' spans, each line a paragraph (UseParagraphs; centred / right aligned by style) or, without, lines ended
        ''' by &lt;br /&gt;. A line holding only [pb] is left as [pb] for the caller. Problems go to cErrors.
        ''' </summary>
        Public Function MarkupToHTMLExport(ByVal Markup As String, ByVal UseParagraphs As Boolean) As String
            cErrors.Clear()
            Dim Lines As List(Of MarkupLine) = ReadMarkup(Markup)
            Dim Palette As Color() = HighlightPalette()
            Dim Open As New List(Of MarkupPiece)
            Dim Result As New StringBuilder

            For li As Integer = 0 To Lines.Count - 1
                Dim L As MarkupLine = Lines(li)
                Dim Body As New StringBuilder
                ' Tags still open from the line before are opened again, so every paragraph is complete HTML.
                For Each t As MarkupPiece In Open
                    Body.Append(HtmlTag(t, False, Palette))
                Next
                For Each p As MarkupPiece In L.Pieces
                    If Not p.IsTag Then
                        Body.Append(HtmlText(p.Text))
                        Continue For
                    End If
                    Select Case p.Kind
                        Case MarkupTagKind.Bold, MarkupTagKind.Italic, MarkupTagKind.Underline, MarkupTagKind.Strike, MarkupTagKind.Highlight
                            If Not p.Closing Then
                                Open.Add(p)
                                Body.Append(HtmlTag(p, False, Palette))
                            Else
                                Dim k As Integer = Open.FindLastIndex(Function(o) o.Kind = p.Kind)
                                If k < 0 Then
                                    cErrors.Add("Line " & (li + 1) & ": closing tag " & MarkupTagName(p, True) & " has no opening tag")
                                Else
                                    ' Tags opened inside the one closed are closed with it and opened again after it.
                                    For j As Integer = Open.Count - 1 To k Step -1
                                        Body.Append(HtmlTag(Open(j), True, Palette))
                                    Next
                                    Open.RemoveAt(k)
                                    For j As Integer = k To Open.Count - 1
                                        Body.Append(HtmlTag(Open(j), False, Palette))
                                    Next
                                End If
                            End If
                        Case MarkupTagKind.PageBreak
                            If Not p.Closing Then Body.Append("[pb]")
                    End Select
                Next
                For j As Integer = Open.Count - 1 To 0 Step -1
                    Body.Append(HtmlTag(Open(j), True, Palette))
                Next

                Dim Style As String = ""
                Select Case L.Align
                    Case ParaAlign.Centre : Style = " style=""text-align:center"""
                    Case ParaAlign.Right : Style = " style=""text-align:right"""
                End Select
                If L.IsOnlyPageBreak Then
                    Result.Append("[pb]")
                ElseIf UseParagraphs Then
                    Dim Inner As String = Body.ToString()
                    If StripHtmlTags(Inner).Trim = "" Then Inner = "&nbsp;"
                    Result.Append("<p").Append(Style).Append(">").Append(Inner).Append("</p>")
                ElseIf Style <> "" Then
                    Result.Append("<div").Append(Style).Append(">").Append(Body.ToString()).Append("</div>")
                Else
                    Result.Append(Body.ToString())
                    If li < Lines.Count - 1 Then Result.Append("<br />")
                End If
                If li < Lines.Count - 1 Then Result.Append(vbCrLf)
            Next
            For Each t As MarkupPiece In Open
                cErrors.Add("Tag " & MarkupTagName(t, False) & " is not closed")
            Next
            Return Result.ToString()
        End Function

        Private Shared Function MarkupTagName(ByVal p As MarkupPiece, ByVal Closing As Boolean) As String
            Dim s As String = If(Closing, "[/", "[")
            Select Case p.Kind
                Case MarkupTagKind.Bold : Return s & "b]"
                Case MarkupTagKind.Italic : Return s & "i]"
                Case MarkupTagKind.Underline : Return s & "u]"
                Case MarkupTagKind.Strike : Return s & "s]"
                Case Else : Return s & "h" & p.Arg & "]"
            End Select
        End Function

        Private Shared Function HtmlTag(ByVal p As MarkupPiece, ByVal Closing As Boolean, ByVal Palette As Color()) As String
            Select Case p.Kind
                Case MarkupTagKind.Bold : Return If(Closing, "</b>", "<b>")
                Case MarkupTagKind.Italic : Return If(Closing, "</i>", "<i>")
                Case MarkupTagKind.Underline : Return If(Closing, "</u>", "<u>")
                Case MarkupTagKind.Strike : Return If(Closing, "</s>", "<s>")
                Case Else
                    If Closing Then Return "</span>"
                    Dim c As Color = HighlightColour(Palette, HighlightIndex(p.Arg))
                    Return "<span style=""background-color:#" & c.R.ToString("X2") & c.G.ToString("X2") & c.B.ToString("X2") & """>"
            End Select
        End Function

        ''' <summary>
        ''' Text for HTML: &amp; &lt; &gt; &quot; escaped and every character past ASCII as a numeric entity, so the HTML
        ''' survives being written in any encoding.
        ''' </summary>
        Private Shared Function HtmlText(ByVal s As String) As String
            Return Globals.cHTML.TextToHtmlConst(s.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;"))
        End Function

        Private Shared Function StripHtmlTags(ByVal s As String) As String
            Return Regex.Replace(s, "<[^>]*>", "")
        End Function

        ''' <summary>The RTF as HTML (RTFToMarkup, then MarkupToHTMLExport).</summary>
        Public Function RtfToHTMLExport(ByVal RTF As String, ByVal UseParagraphs As Boolean) As String
            Return MarkupToHTMLExport(RTFToMarkup(RTF), UseParagraphs)
        End Function

        ''' <summary>
        ''' The HTML tags that markup can hold turned into markup: b/strong, i/em, u, s/strike/del and centre, with
        ''' br and the end of p, div, li and headings as line feeds. Other tags and the text are left as they are.
        ''' </summary>
        Public Function ConvertKnownHTMLTagsToMarkup(ByVal HTML As String) As String
            If HTML Is Nothing Then Return ""
            Dim s As String = HTML
            s = Regex.Replace(s, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "</(p|div|li|h[1-6])\s*>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<(/?)(b|strong)(\s[^>]*)?>", "[$1b]", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<(/?)(i|em)(\s[^>]*)?>", "[$1i]", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<(/?)u(\s[^>]*)?>", "[$1u]", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<(/?)(s|strike|del)(\s[^>]*)?>", "[$1s]", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<(/?)center(\s[^>]*)?>", "[$1c]", RegexOptions.IgnoreCase)
            Return s
        End Function

        ''' <summary>
        ''' HTML (e.g. pasted from a browser) as markup: the known tags as ConvertKnownHTMLTagsToMarkup, all other
        ''' tags and comments removed, entities decoded, CR LF as line feeds.
        ''' </summary>
        Public Function HTMLToMarkupNew(ByVal HTML As String) As String
            If HTML Is Nothing Then Return ""
            Dim s As String = Regex.Replace(HTML, "<!--.*?-->", "", RegexOptions.Singleline)
            s = Regex.Replace(s, "<(script|style)[^>]*>.*?</\1\s*>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            s = ConvertKnownHTMLTagsToMarkup(s)
            s = Globals.cHTML.StripHTMLF(s)
            s = s.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(ChrW(160), " ")
            Return s
        End Function
#End Region

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): DocX.clsReadDocX, which reads the text of a Word
' document (.docx) as bracket markup.
Imports System.IO
Imports System.IO.Compression
Imports System.Xml.Linq

Namespace LibSpacejock.DocX

    Public Class clsReadDocX
        Private Shared ReadOnly W As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"

        ''' <summary>
        ''' The document's text as markup: each paragraph a line; bold, italic, underline, strike-through and highlight
        ''' (direct formatting) as tags; centred / right-aligned paragraphs in [c] / [r]; page breaks [pb]; tabs kept.
        ''' </summary>
        Public Function ReadFileToMarkup(ByVal Filename As String) As String
            Dim Doc As XDocument
            Using z As ZipArchive = ZipFile.OpenRead(Filename)
                Dim e As ZipArchiveEntry = z.GetEntry("word/document.xml")
                If e Is Nothing Then Throw New InvalidDataException(Filename & " is not a Word document (no word/document.xml)")
                Using s As Stream = e.Open()
                    Doc = XDocument.Load(s)
                End Using
            End Using

            Dim Palette As Color() = HighlightPalette()
            Dim Out As New MarkupBuilder(True)
            Dim Body As XElement = Doc.Root.Element(W + "body")
            If Body Is Nothing Then Return ""
            For Each p As XElement In Body.Descendants(W + "p")
                Dim Align As ParaAlign = ParaAlign.Left
                Dim pPr As XElement = p.Element(W + "pPr")
                If pPr IsNot Nothing Then
                    If pPr.Element(W + "pageBreakBefore") IsNot Nothing AndAlso IsOn(pPr.Element(W + "pageBreakBefore")) Then
                        Out.PageBreak(Align)
                        Out.EndParagraph(Align)
                    End If
                    Dim jc As XElement = pPr.Element(W + "jc")
                    If jc IsNot Nothing Then
                        Select Case CStr(jc.Attribute(W + "val"))
                            Case "center" : Align = ParaAlign.Centre
                            Case "right", "end" : Align = ParaAlign.Right
                        End Select
                    End If
                End If
                For Each r As XElement In RunsOf(p)
                    ReadRun(r, Out, Align, Palette)
                Next
                Out.EndParagraph(Align)
            Next
            Return Out.Result()
        End Function

        ''' <summary>The runs of a paragraph, also those inside hyperlinks, fields, insertions and content controls, but not
        ''' those of paragraphs nested in it (text boxes), which are read as paragraphs of their own.</summary>
        Private Shared Iterator Function RunsOf(ByVal Parent As XElement) As IEnumerable(Of XElement)
            For Each c As XElement In Parent.Elements()
                If c.Name = W + "r" Then
                    Yield c
                ElseIf c.Name <> W + "p" AndAlso c.Name <> W + "pPr" AndAlso c.Name <> W + "del" AndAlso c.Name.LocalName <> "Fallback" Then
                    For Each r As XElement In RunsOf(c)
                        Yield r
                    Next
                End If
            Next
        End Function

        Private Shared Sub ReadRun(ByVal r As XElement, ByVal Out As MarkupBuilder, ByVal Align As ParaAlign, ByVal Palette As Color())
            Dim rPr As XElement = r.Element(W + "rPr")
            Dim Bold, Italic, Under, Strike As Boolean
            Dim High As Integer = -1
            If rPr IsNot Nothing Then
                If rPr.Element(W + "vanish") IsNot Nothing AndAlso IsOn(rPr.Element(W + "vanish")) Then Exit Sub
                Bold = IsOn(rPr.Element(W + "b"))
                Italic = IsOn(rPr.Element(W + "i"))
                Strike = IsOn(rPr.Element(W + "strike")) OrElse IsOn(rPr.Element(W + "dstrike"))
                Dim u As XElement = rPr.Element(W + "u")
                Under = u IsNot Nothing AndAlso CStr(u.Attribute(W + "val")) <> "none"
                Dim c As Color = Color.Empty
                Dim hl As XElement = rPr.Element(W + "highlight")
                If hl IsNot Nothing AndAlso CStr(hl.Attribute(W + "val")) <> "none" Then c = HighlightNameColour(CStr(hl.Attribute(W + "val")))
                Dim shd As XElement = rPr.Element(W + "shd")
                If c.IsEmpty AndAlso shd IsNot Nothing Then
                    Dim Fill As String = CStr(shd.Attribute(W + "fill"))
                    Dim v As Integer
                    If Fill IsNot Nothing AndAlso Fill.Length = 6 AndAlso Integer.TryParse(Fill, Globalization.NumberStyles.HexNumber, Nothing, v) AndAlso v <> &HFFFFFF Then
                        c = Color.FromArgb((v >> 16) And 255, (v >> 8) And 255, v And 255)
                    End If
                End If
                If Not c.IsEmpty Then High = MarkupBuilder.NearestPaletteIndex(Palette, c)
            End If
            Dim Tags As List(Of KeyValuePair(Of MarkupTagKind, Integer)) = MarkupBuilder.Tags(Bold, Italic, Under, Strike, High)

            For Each c As XElement In r.Elements()
                Select Case c.Name.LocalName
                    Case "t"
                        For Each ch As Char In c.Value
                            Out.Append(ch, Tags)
                        Next
                    Case "tab" : Out.Append(ControlChars.Tab, Tags)
                    Case "noBreakHyphen" : Out.Append("-"c, Tags)
                    Case "br", "cr"
                        If CStr(c.Attribute(W + "type")) = "page" Then
                            Out.PageBreak(Align)
                        Else
                            Out.EndParagraph(Align)
                        End If
                End Select
            Next
        End Sub

        ''' <summary>True for a toggle such as &lt;w:b/&gt; or &lt;w:b w:val="true"/&gt;; False when missing or switched off.</summary>
        Private Shared Function IsOn(ByVal e As XElement) As Boolean
            If e Is Nothing Then Return False
            Dim v As String = CStr(e.Attribute(W + "val"))
            Return v Is Nothing OrElse Not (v = "0" OrElse v = "false" OrElse v = "off" OrElse v = "none")
        End Function

        Private Shared Function HighlightNameColour(ByVal Name As String) As Color
            Select Case Name
                Case "darkBlue" : Return Color.DarkBlue
                Case "darkCyan" : Return Color.DarkCyan
                Case "darkGreen" : Return Color.DarkGreen
                Case "darkMagenta" : Return Color.DarkMagenta
                Case "darkRed" : Return Color.DarkRed
                Case "darkYellow" : Return Color.Olive
                Case "darkGray" : Return Color.DarkGray
                Case "lightGray" : Return Color.LightGray
                Case "green" : Return Color.Lime
                Case Else
                    Dim c As Color = Color.FromName(Name)
                    Return If(c.IsKnownColor, c, Color.Yellow)
            End Select
        End Function
    End Class

End Namespace

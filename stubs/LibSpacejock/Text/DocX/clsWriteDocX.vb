' Replacement for the maker's support library (stubs/LibSpacejock): DocX.clsWriteDocX, which writes bracket markup as a
' Word document (.docx): a zip of WordprocessingML parts written here with System.IO.Compression.
Imports System.IO
Imports System.IO.Compression
Imports System.Text

Namespace LibSpacejock.DocX

    Public Class clsWriteDocX
        Private Const W As String = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"

        ''' <summary>
        ''' Writes the markup to Filename as .docx in FontName / FontSize (Times New Roman 12 when not given): each
        ''' line a paragraph; [b] [i] [u] [s] and [hN] as run formatting; [c] [r] as paragraph alignment; [pb] as a page
        ''' break; [style=chh] as the chapter heading style. False (and the error logged) when the file cannot be written.
        ''' </summary>
        Public Function WriteMarkup(ByVal Markup As String, ByVal Filename As String, Optional ByVal FontName As String = "Times New Roman", Optional ByVal FontSize As Single = 12) As Boolean
            Try
                If String.IsNullOrEmpty(FontName) Then FontName = "Times New Roman"
                If FontSize <= 0 Then FontSize = 12
                Dim Document As String = DocumentXml(Markup)
                Dim Styles As String = StylesXml(FontName, FontSize)

                If File.Exists(Filename) Then File.Delete(Filename)
                Using z As ZipArchive = ZipFile.Open(Filename, ZipArchiveMode.Create)
                    AddPart(z, "[Content_Types].xml", ContentTypesXml)
                    AddPart(z, "_rels/.rels", PackageRelsXml)
                    AddPart(z, "word/document.xml", Document)
                    AddPart(z, "word/styles.xml", Styles)
                    AddPart(z, "word/_rels/document.xml.rels", DocumentRelsXml)
                End Using
                Return True
            Catch ex As Exception
                LibSpacejock.Globals.modGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
                Return False
            End Try
        End Function

        Private Shared Sub AddPart(ByVal z As ZipArchive, ByVal Name As String, ByVal Xml As String)
            Dim e As ZipArchiveEntry = z.CreateEntry(Name, CompressionLevel.Optimal)
            Using s As Stream = e.Open()
                Dim b As Byte() = New UTF8Encoding(False).GetBytes(Xml)
                s.Write(b, 0, b.Length)
            End Using
        End Sub

        Private Const XmlHead As String = "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?>" & vbCrLf

        Private Shared ReadOnly Property ContentTypesXml As String
            Get
                Return XmlHead &
                    "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types"">" &
                    "<Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/>" &
                    "<Default Extension=""xml"" ContentType=""application/xml""/>" &
                    "<Override PartName=""/word/document.xml"" ContentType=""application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml""/>" &
                    "<Override PartName=""/word/styles.xml"" ContentType=""application/vnd.openxmlformats-officedocument.wordprocessingml.styles+xml""/>" &
                    "</Types>"
            End Get
        End Property

        Private Shared ReadOnly Property PackageRelsXml As String
            Get
                Return XmlHead &
                    "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                    "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""word/document.xml""/>" &
                    "</Relationships>"
            End Get
        End Property

        Private Shared ReadOnly Property DocumentRelsXml As String
            Get
                Return XmlHead &
                    "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships"">" &
                    "<Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/styles"" Target=""styles.xml""/>" &
                    "</Relationships>"
            End Get
        End Property

        Private Shared Function StylesXml(ByVal FontName As String, ByVal FontSize As Single) As String
            Dim Font As String = Esc(FontName)
            Dim sz As Integer = Math.Max(2, CInt(Math.Round(FontSize * 2)))
            Return XmlHead &
                "<w:styles xmlns:w=""" & W & """>" &
                "<w:docDefaults><w:rPrDefault><w:rPr><w:rFonts w:ascii=""" & Font & """ w:hAnsi=""" & Font & """ w:eastAsia=""" & Font & """ w:cs=""" & Font & """/>" &
                "<w:sz w:val=""" & sz & """/><w:szCs w:val=""" & sz & """/></w:rPr></w:rPrDefault>" &
                "<w:pPrDefault><w:pPr><w:spacing w:after=""0"" w:line=""240"" w:lineRule=""auto""/></w:pPr></w:pPrDefault></w:docDefaults>" &
                "<w:style w:type=""paragraph"" w:default=""1"" w:styleId=""Normal""><w:name w:val=""Normal""/><w:qFormat/></w:style>" &
                "<w:style w:type=""paragraph"" w:customStyle=""1"" w:styleId=""chh""><w:name w:val=""Chapter Heading""/><w:basedOn w:val=""Normal""/>" &
                "<w:next w:val=""Normal""/><w:qFormat/><w:pPr><w:keepNext/><w:spacing w:before=""240"" w:after=""240""/><w:jc w:val=""center""/><w:outlineLvl w:val=""0""/></w:pPr>" &
                "<w:rPr><w:b/><w:bCs/><w:sz w:val=""" & (sz + 8) & """/><w:szCs w:val=""" & (sz + 8) & """/></w:rPr></w:style>" &
                "</w:styles>"
        End Function

        Private Shared Function DocumentXml(ByVal Markup As String) As String
            Dim Palette As Color() = HighlightPalette()
            Dim sb As New StringBuilder
            sb.Append(XmlHead)
            sb.Append("<w:document xmlns:w=""").Append(W).Append("""><w:body>")

            Dim Formats As New MarkupFormat
            Dim BreakBefore As Boolean = False
            For Each L As MarkupLine In ReadMarkup(Markup)
                ' A line that is only a page break starts the next paragraph on a new page instead of adding one.
                If L.IsOnlyPageBreak Then
                    BreakBefore = True
                    Continue For
                End If
                sb.Append("<w:p>")
                Dim pPr As New StringBuilder
                If L.Style <> "" Then pPr.Append("<w:pStyle w:val=""").Append(Esc(L.Style)).Append("""/>")
                If BreakBefore Then pPr.Append("<w:pageBreakBefore/>")
                Select Case L.Align
                    Case ParaAlign.Centre : pPr.Append("<w:jc w:val=""center""/>")
                    Case ParaAlign.Right : pPr.Append("<w:jc w:val=""right""/>")
                End Select
                If pPr.Length > 0 Then sb.Append("<w:pPr>").Append(pPr.ToString()).Append("</w:pPr>")
                BreakBefore = False

                For Each p As MarkupPiece In L.Pieces
                    If Not p.IsTag Then
                        If p.Text = "" Then Continue For
                        Dim rPr As New StringBuilder
                        If Formats.Bold > 0 Then rPr.Append("<w:b/><w:bCs/>")
                        If Formats.Italic > 0 Then rPr.Append("<w:i/><w:iCs/>")
                        If Formats.Strike > 0 Then rPr.Append("<w:strike/>")
                        If Formats.Under > 0 Then rPr.Append("<w:u w:val=""single""/>")
                        If Formats.High > 0 Then
                            Dim c As Color = HighlightColour(Palette, Formats.HighIndex)
                            rPr.Append("<w:shd w:val=""clear"" w:color=""auto"" w:fill=""").Append(c.R.ToString("X2")).Append(c.G.ToString("X2")).Append(c.B.ToString("X2")).Append("""/>")
                        End If
                        sb.Append("<w:r>")
                        If rPr.Length > 0 Then sb.Append("<w:rPr>").Append(rPr.ToString()).Append("</w:rPr>")
                        Dim Parts() As String = p.Text.Split(ControlChars.Tab)
                        For k As Integer = 0 To Parts.Length - 1
                            If k > 0 Then sb.Append("<w:tab/>")
                            If Parts(k) <> "" Then sb.Append("<w:t xml:space=""preserve"">").Append(Esc(Parts(k))).Append("</w:t>")
                        Next
                        sb.Append("</w:r>")
                        Continue For
                    End If
                    Formats.Apply(p)
                    If p.Kind = MarkupTagKind.PageBreak AndAlso Not p.Closing Then sb.Append("<w:r><w:br w:type=""page""/></w:r>")
                Next
                sb.Append("</w:p>")
            Next
            sb.Append("<w:sectPr><w:pgMar w:top=""1440"" w:right=""1440"" w:bottom=""1440"" w:left=""1440"" w:header=""708"" w:footer=""708"" w:gutter=""0""/></w:sectPr>")
            sb.Append("</w:body></w:document>")
            Return sb.ToString()
        End Function

        ''' <summary>Text for XML: &amp; &lt; &gt; &quot; escaped, characters XML cannot hold left out.</summary>
        Private Shared Function Esc(ByVal s As String) As String
            Dim sb As New StringBuilder(s.Length)
            For Each c As Char In s
                Select Case c
                    Case "&"c : sb.Append("&amp;")
                    Case "<"c : sb.Append("&lt;")
                    Case ">"c : sb.Append("&gt;")
                    Case """"c : sb.Append("&quot;")
                    Case Else
                        If AscW(c) >= 32 OrElse c = ControlChars.Tab Then
                            If AscW(c) <> &HFFFE AndAlso AscW(c) <> &HFFFF Then sb.Append(c)
                        End If
                End Select
            Next
            Return sb.ToString()
        End Function
    End Class

End Namespace

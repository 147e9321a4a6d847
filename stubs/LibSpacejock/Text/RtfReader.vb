' Replacement for the maker's support library (stubs/LibSpacejock): the RTF reader behind clsRTF.RTFToMarkup and
' clsRTF.RtfToPlainText. It reads RTF as written by RichTextBox (Windows or Mono) and by word processors, needs no
' display, and turns bold, italic, underline, strike-through, highlight and paragraph alignment into markup tags.
Imports System.Text

Namespace LibSpacejock

    Friend Class RtfReader

        Private Class GroupState
            Public Bold, Italic, Underline, Strike, Hidden As Boolean
            Public Highlight As Integer
            Public Align As ParaAlign = ParaAlign.Left
            Public UcSkip As Integer = 1
            Public FontNo As Integer = -1
            ''' <summary>"" = document text; "skip" = ignored; "fonttbl" / "colortbl" = those tables.</summary>
            Public Dest As String = ""

            Public Function Copy() As GroupState
                Return DirectCast(MemberwiseClone(), GroupState)
            End Function
        End Class

        ' Destinations whose text is not document text.
        Private Shared ReadOnly SkipDestinations As New HashSet(Of String)(New String() {
            "stylesheet", "info", "pict", "object", "objdata", "header", "headerl", "headerr", "headerf", "footer",
            "footerl", "footerr", "footerf", "footnote", "fldinst", "themedata", "colorschememapping", "datastore",
            "latentstyles", "listtable", "listoverridetable", "rsidtbl", "xmlnstbl", "generator", "filetbl", "revtbl",
            "pgdsctbl", "mmathpr", "shp", "shpinst", "nonshppict", "author", "title", "subject", "operator",
            "company", "comment", "doccomm", "keywords", "bkmkstart", "bkmkend", "pn", "pntext", "atnid", "annotation"})

        Private ReadOnly WithTags As Boolean
        Private ReadOnly Palette As Color()
        Private ColourTable As New List(Of Color)
        Private ReadOnly FontCodePages As New Dictionary(Of Integer, Integer)
        Private DocCodePage As Integer = 1252

        Private St As New GroupState
        Private ReadOnly Stack As New Stack(Of GroupState)

        ' Colour table being read.
        Private CtR, CtG, CtB As Integer
        Private CtAny As Boolean
        ' Font table being read.
        Private FtCharset As Integer = -1

        Private ReadOnly Out As MarkupBuilder
        Private ReadOnly Bytes As New List(Of Byte)
        Private PendingSkip As Integer
        ' The alignment of the text last added: the paragraph after the last \par is aligned by it.
        Private LastAlign As ParaAlign = ParaAlign.Left

        Public Sub New(ByVal WithTags As Boolean)
            Me.WithTags = WithTags
            Out = New MarkupBuilder(WithTags)
            Palette = If(WithTags, HighlightPalette(), New Color() {Color.Yellow})
        End Sub

        Public Shared Function IsRtf(ByVal s As String) As Boolean
            Return s IsNot Nothing AndAlso s.TrimStart().StartsWith("{\rtf", StringComparison.Ordinal)
        End Function

        Public Function Convert(ByVal Rtf As String) As String
            Rtf = RepairMonoRtf(Rtf)
            Dim i As Integer = 0
            Dim n As Integer = Rtf.Length
            While i < n
                Dim c As Char = Rtf(i)
                Select Case c
                    Case "{"c
                        FlushBytes()
                        Stack.Push(St.Copy())
                        PendingSkip = 0
                        i += 1
                        ' {\* ...} is a destination that a reader that does not know it leaves out.
                        If i + 1 < n AndAlso Rtf(i) = "\"c AndAlso Rtf(i + 1) = "*"c Then
                            St.Dest = "skip"
                            i += 2
                        End If
                    Case "}"c
                        FlushBytes()
                        If St.Dest = "colortbl" AndAlso Stack.Count > 0 AndAlso Stack.Peek().Dest <> "colortbl" Then
                            ' A table whose last entry has no closing ";".
                            If CtAny Then AddColour()
                        End If
                        If Stack.Count > 0 Then St = Stack.Pop()
                        PendingSkip = 0
                        i += 1
                    Case "\"c
                        i = ReadControl(Rtf, i)
                    Case ControlChars.Cr, ControlChars.Lf
                        i += 1
                    Case Else
                        FlushBytes()
                        TextChar(c)
                        i += 1
                End Select
            End While
            FlushBytes()
            ' The text after the last \par is a paragraph only when it holds something: the paragraph mark that ends
            ' every RichTextBox document is not a line feed of the text.
            If Out.HasContent Then Out.EndParagraph(LastAlign)
            Return Out.Result()
        End Function

        Private Function ReadControl(ByVal Rtf As String, ByVal i As Integer) As Integer
            Dim n As Integer = Rtf.Length
            i += 1
            If i >= n Then Return i
            Dim c As Char = Rtf(i)
            If Not Char.IsLetter(c) Then
                ' Control symbol.
                i += 1
                If c = "'"c Then
                    If i + 2 <= n Then
                        Dim b As Integer
                        If Integer.TryParse(Rtf.Substring(i, 2), Globalization.NumberStyles.HexNumber, Nothing, b) Then
                            If PendingSkip > 0 Then
                                PendingSkip -= 1
                            ElseIf St.Dest = "" OrElse St.Dest = "fonttbl" Then
                                Bytes.Add(CByte(b))
                            End If
                        End If
                        i += 2
                    End If
                    Return i
                End If
                FlushBytes()
                Select Case c
                    Case "\"c, "{"c, "}"c : TextChar(c)
                    Case "~"c : TextChar(ChrW(160))
                    Case "_"c : TextChar("-"c)
                    Case "-"c ' optional hyphen: not shown
                    Case ControlChars.Cr, ControlChars.Lf : DoWord("par", 0, False)
                    Case ControlChars.Tab : TextChar(ControlChars.Tab)
                End Select
                Return i
            End If

            Dim StartWord As Integer = i
            While i < n AndAlso Char.IsLetter(Rtf(i))
                i += 1
            End While
            Dim Word As String = Rtf.Substring(StartWord, i - StartWord)
            Dim HasParam As Boolean = False
            Dim Param As Integer = 0
            If i < n AndAlso (Rtf(i) = "-"c OrElse Char.IsDigit(Rtf(i))) Then
                Dim StartNum As Integer = i
                i += 1
                While i < n AndAlso Char.IsDigit(Rtf(i))
                    i += 1
                End While
                Dim v As Long
                If Long.TryParse(Rtf.Substring(StartNum, i - StartNum), v) Then
                    HasParam = True
                    Param = CInt(Math.Max(Math.Min(v, Integer.MaxValue), Integer.MinValue))
                End If
            End If
            If i < n AndAlso Rtf(i) = " "c Then i += 1
            If Word <> "u" Then FlushBytes()
            DoWord(Word, Param, HasParam)
            Return i
        End Function

        Private Sub DoWord(ByVal Word As String, ByVal Param As Integer, ByVal HasParam As Boolean)
            Dim IsOn As Boolean = Not HasParam OrElse Param <> 0

            If Word = "u" Then
                FlushBytes()
                If St.Dest = "" OrElse St.Dest = "fonttbl" Then
                    Dim Code As Integer = Param
                    If Code < 0 Then Code += 65536
                    PendingSkip = 0
                    TextChar(ChrW(Code And &HFFFF))
                End If
                PendingSkip = St.UcSkip
                Return
            End If
            If PendingSkip > 0 Then PendingSkip = 0

            If SkipDestinations.Contains(Word.ToLowerInvariant) Then
                St.Dest = "skip"
                Return
            End If

            Select Case Word
                Case "fonttbl" : St.Dest = "fonttbl"
                Case "colortbl"
                    St.Dest = "colortbl"
                    ColourTable = New List(Of Color)
                    CtAny = False
                Case "ansicpg" : If HasParam AndAlso Param > 0 Then DocCodePage = Param
                Case "uc" : If HasParam AndAlso Param >= 0 Then St.UcSkip = Param
                Case "f"
                    St.FontNo = Param
                    If St.Dest = "fonttbl" Then FtCharset = -1
                Case "fcharset" : If St.Dest = "fonttbl" Then FtCharset = Param
                Case "red" : CtR = Param : CtAny = True
                Case "green" : CtG = Param : CtAny = True
                Case "blue" : CtB = Param : CtAny = True

                Case "b" : St.Bold = IsOn
                Case "i" : St.Italic = IsOn
                Case "ul", "uld", "uldash", "uldashd", "uldashdd", "uldb", "ulhwave", "ulldash", "ulth", "ulthd", "ulthdash",
                     "ulthdashd", "ulthdashdd", "ulthldash", "ululdbwave", "ulw", "ulwave"
                    St.Underline = IsOn
                Case "ulnone" : St.Underline = False
                Case "strike", "striked" : St.Strike = IsOn
                Case "v" : St.Hidden = IsOn
                Case "highlight", "cb", "chcbpat" : St.Highlight = If(HasParam, Param, 0)
                Case "plain"
                    St.Bold = False : St.Italic = False : St.Underline = False : St.Strike = False
                    St.Hidden = False : St.Highlight = 0
                Case "pard" : St.Align = ParaAlign.Left
                Case "qc" : St.Align = ParaAlign.Centre
                Case "qr" : St.Align = ParaAlign.Right
                Case "ql", "qj", "qd" : St.Align = ParaAlign.Left

                Case "par", "line", "sect", "row" : If St.Dest = "" Then Out.EndParagraph(St.Align)
                Case "page"
                    If St.Dest = "" Then
                        LastAlign = St.Align
                        Out.PageBreak(St.Align)
                    End If
                Case "tab", "cell" : TextChar(ControlChars.Tab)
                Case "emdash" : TextChar(ChrW(&H2014))
                Case "endash" : TextChar(ChrW(&H2013))
                Case "emspace", "enspace", "qmspace" : TextChar(" "c)
                Case "lquote" : TextChar(ChrW(&H2018))
                Case "rquote" : TextChar(ChrW(&H2019))
                Case "ldblquote" : TextChar(ChrW(&H201C))
                Case "rdblquote" : TextChar(ChrW(&H201D))
                Case "bullet" : TextChar(ChrW(&H2022))
            End Select
        End Sub

        Private Sub AddColour()
            ColourTable.Add(If(CtAny, Color.FromArgb(Clamp(CtR), Clamp(CtG), Clamp(CtB)), Color.Empty))
            CtR = 0 : CtG = 0 : CtB = 0 : CtAny = False
        End Sub

        Private Shared Function Clamp(ByVal v As Integer) As Integer
            Return Math.Max(0, Math.Min(255, v))
        End Function

        Private Sub FlushBytes()
            If Bytes.Count = 0 Then Exit Sub
            Dim cp As Integer = DocCodePage
            Dim fcp As Integer
            If St.FontNo >= 0 AndAlso FontCodePages.TryGetValue(St.FontNo, fcp) Then cp = fcp
            Dim s As String = DecodeBytes(Bytes.ToArray(), cp)
            Bytes.Clear()
            For Each ch As Char In s
                TextChar(ch)
            Next
        End Sub

        Private Shared Function DecodeBytes(ByVal b As Byte(), ByVal CodePage As Integer) As String
            Try
                Return Encoding.GetEncoding(CodePage).GetString(b)
            Catch ex As Exception
                Return clsFile.AnsiEncoding().GetString(b)
            End Try
        End Function

        Private Shared Function CharsetCodePage(ByVal Charset As Integer) As Integer
            Select Case Charset
                Case 0, 2 : Return 1252
                Case 77 : Return 10000
                Case 128 : Return 932
                Case 129 : Return 949
                Case 134 : Return 936
                Case 136 : Return 950
                Case 161 : Return 1253
                Case 162 : Return 1254
                Case 163 : Return 1258
                Case 177 : Return 1255
                Case 178 : Return 1256
                Case 186 : Return 1257
                Case 204 : Return 1251
                Case 222 : Return 874
                Case 238 : Return 1250
                Case Else : Return -1
            End Select
        End Function

        Private Sub TextChar(ByVal c As Char)
            If PendingSkip > 0 Then
                PendingSkip -= 1
                Exit Sub
            End If
            Select Case St.Dest
                Case "colortbl"
                    If c = ";"c Then AddColour()
                    Exit Sub
                Case "fonttbl"
                    If c = ";"c AndAlso St.FontNo >= 0 Then
                        Dim cp As Integer = CharsetCodePage(FtCharset)
                        If cp > 0 Then FontCodePages(St.FontNo) = cp
                    End If
                    Exit Sub
                Case ""
                Case Else
                    Exit Sub
            End Select
            If St.Hidden Then Exit Sub

            LastAlign = St.Align
            If WithTags Then
                Out.Append(c, MarkupBuilder.Tags(St.Bold, St.Italic, St.Underline, St.Strike, If(St.Highlight > 0, PaletteIndexOf(St.Highlight), -1)))
            Else
                Out.Append(c, Nothing)
            End If
        End Sub

        ''' <summary>
        ''' The highlight colour (0-based palette index) nearest to colour-table entry Index; -1 when the entry is
        ''' missing or the automatic colour.
        ''' </summary>
        Private Function PaletteIndexOf(ByVal Index As Integer) As Integer
            If Index < 0 OrElse Index >= ColourTable.Count Then Return -1
            Dim c As Color = ColourTable(Index)
            If c.IsEmpty Then Return -1
            Return MarkupBuilder.NearestPaletteIndex(Palette, c)
        End Function

    End Class

End Namespace

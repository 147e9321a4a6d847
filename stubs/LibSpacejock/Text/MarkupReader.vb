' Replacement for the maker's support library (stubs/LibSpacejock): the reader of the scenes' bracket markup, shared by
' the RTF, HTML and .docx writers.
'
' Markup tags (case does not matter): [b]..[/b] bold, [i]..[/i] italic, [u]..[/u] underline, [s]..[/s] strike-through,
' [hN]..[/hN] highlight in highlight colour N (0-based; [h]..[/h] = colour 0), [c]..[/c] centred, [r]..[/r] right aligned,
' [l]..[/l] left aligned, [pb] page break, [style=name]..[/style] paragraph style (.docx only). A line feed ends a
' paragraph. Anything else, e.g. [ScID:3] or /* comments */, is text.
Imports System.Text.RegularExpressions

Namespace LibSpacejock

    Friend Enum MarkupTagKind
        Bold
        Italic
        Underline
        Strike
        Highlight
        Centre
        Right
        Left
        PageBreak
        Style
    End Enum

    Friend Enum ParaAlign
        Left
        Centre
        Right
    End Enum

    ''' <summary>One piece of a markup line: text, or a tag (opening or closing).</summary>
    Friend Class MarkupPiece
        Public IsTag As Boolean
        Public Text As String = ""
        Public Kind As MarkupTagKind
        Public Closing As Boolean
        ''' <summary>Highlight: the colour index; Style: the style name.</summary>
        Public Arg As String = ""
    End Class

    ''' <summary>One paragraph (line) of markup with the alignment it gets.</summary>
    Friend Class MarkupLine
        Public Align As ParaAlign = ParaAlign.Left
        Public Pieces As New List(Of MarkupPiece)
        ''' <summary>The paragraph style named by a [style=..] open at the start of or in the line ("" = none).</summary>
        Public Style As String = ""

        ''' <summary>True when the line holds nothing but a page break (and tags), e.g. "[pb]".</summary>
        Public ReadOnly Property IsOnlyPageBreak As Boolean
            Get
                Dim Found As Boolean = False
                For Each p As MarkupPiece In Pieces
                    If Not p.IsTag Then
                        If p.Text.Trim <> "" Then Return False
                    ElseIf p.Kind = MarkupTagKind.PageBreak Then
                        Found = True
                    End If
                Next
                Return Found
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The character formats in force at a point of the markup: each kind counts its open tags (a stray close tag
    ''' counts nothing), and an opening highlight tag sets the colour index.
    ''' </summary>
    Friend Class MarkupFormat
        Public Bold, Italic, Under, Strike, High As Integer
        Public HighIndex As Integer

        Public Sub Apply(ByVal p As MarkupPiece)
            Dim d As Integer = If(p.Closing, -1, 1)
            Select Case p.Kind
                Case MarkupTagKind.Bold : Bold = Math.Max(0, Bold + d)
                Case MarkupTagKind.Italic : Italic = Math.Max(0, Italic + d)
                Case MarkupTagKind.Underline : Under = Math.Max(0, Under + d)
                Case MarkupTagKind.Strike : Strike = Math.Max(0, Strike + d)
                Case MarkupTagKind.Highlight
                    High = Math.Max(0, High + d)
                    If Not p.Closing Then HighIndex = HighlightIndex(p.Arg)
            End Select
        End Sub
    End Class

    Friend Module modMarkupReader
        Private ReadOnly TagPattern As New Regex("\[(/?)(b|i|u|s|c|r|l|h\d*|pb|style=[^\]\r\n]*|style)\]", RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

        ''' <summary>
        ''' The markup as paragraphs. Alignment tags may span lines: a paragraph is aligned as the alignment in force
        ''' at its start, or as the first alignment tag opened in it.
        ''' </summary>
        Public Function ReadMarkup(ByVal Markup As String) As List(Of MarkupLine)
            Dim Result As New List(Of MarkupLine)
            If Markup Is Nothing Then Markup = ""
            Dim Lines() As String = Markup.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ControlChars.Lf)
            Dim Align As ParaAlign = ParaAlign.Left
            Dim Style As String = ""
            For Each s As String In Lines
                Dim L As New MarkupLine With {.Align = Align, .Style = Style}
                Dim AlignSet As Boolean = False
                Dim StyleSet As Boolean = False
                Dim Pos As Integer = 0
                For Each m As Match In TagPattern.Matches(s)
                    If m.Index > Pos Then L.Pieces.Add(New MarkupPiece With {.Text = s.Substring(Pos, m.Index - Pos)})
                    Pos = m.Index + m.Length
                    Dim p As New MarkupPiece With {.IsTag = True, .Closing = (m.Groups(1).Value = "/")}
                    Dim Name As String = m.Groups(2).Value.ToLowerInvariant
                    Select Case True
                        Case Name = "b" : p.Kind = MarkupTagKind.Bold
                        Case Name = "i" : p.Kind = MarkupTagKind.Italic
                        Case Name = "u" : p.Kind = MarkupTagKind.Underline
                        Case Name = "s" : p.Kind = MarkupTagKind.Strike
                        Case Name = "c" : p.Kind = MarkupTagKind.Centre
                        Case Name = "r" : p.Kind = MarkupTagKind.Right
                        Case Name = "l" : p.Kind = MarkupTagKind.Left
                        Case Name = "pb" : p.Kind = MarkupTagKind.PageBreak
                        Case Name.StartsWith("style")
                            p.Kind = MarkupTagKind.Style
                            If Name.StartsWith("style=") Then p.Arg = m.Groups(2).Value.Substring(6).Trim
                        Case Else
                            p.Kind = MarkupTagKind.Highlight
                            p.Arg = If(Name.Length > 1, Name.Substring(1), "0")
                    End Select
                    Select Case p.Kind
                        Case MarkupTagKind.Centre, MarkupTagKind.Right, MarkupTagKind.Left
                            If p.Closing Then
                                Align = ParaAlign.Left
                            Else
                                Align = If(p.Kind = MarkupTagKind.Centre, ParaAlign.Centre, If(p.Kind = MarkupTagKind.Right, ParaAlign.Right, ParaAlign.Left))
                                If Not AlignSet Then
                                    L.Align = Align
                                    AlignSet = True
                                End If
                            End If
                        Case MarkupTagKind.Style
                            If p.Closing Then
                                Style = ""
                            Else
                                Style = p.Arg
                                If Not StyleSet Then
                                    L.Style = Style
                                    StyleSet = True
                                End If
                            End If
                    End Select
                    L.Pieces.Add(p)
                Next
                If Pos < s.Length Then L.Pieces.Add(New MarkupPiece With {.Text = s.Substring(Pos)})
                Result.Add(L)
            Next
            Return Result
        End Function

        ''' <summary>The 0-based highlight colour index of a highlight tag's argument (0 when it is not a number).</summary>
        Public Function HighlightIndex(ByVal Arg As String) As Integer
            Dim n As Integer
            If Integer.TryParse(Arg, n) AndAlso n >= 0 Then Return n
            Return 0
        End Function

        ''' <summary>The highlight colours the editor offers ([h0] is the first).</summary>
        Public Function HighlightPalette() As Color()
            Dim p As Color() = Nothing
            Try
                p = LibSpacejockWin.Globals.modGlobalsWin.HighlightColors
            Catch ex As Exception
            End Try
            If p Is Nothing OrElse p.Length = 0 Then p = New Color() {Color.Yellow}
            Return p
        End Function

        ''' <summary>Palette colour for a highlight index; indexes past the end take the last colour.</summary>
        Public Function HighlightColour(ByVal Palette As Color(), ByVal Index As Integer) As Color
            If Index < 0 Then Index = 0
            If Index >= Palette.Length Then Index = Palette.Length - 1
            Return Palette(Index)
        End Function
    End Module

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): the writer of bracket markup used by the RTF and
' .docx readers: it gets characters with the formatting they have and writes the tags, properly nested.
Imports System.Text

Namespace LibSpacejock

    Friend Class MarkupBuilder
        Private ReadOnly WithTags As Boolean
        Private ReadOnly Paragraphs As New List(Of String)
        Private ReadOnly Para As New StringBuilder
        Private ReadOnly OpenTags As New List(Of KeyValuePair(Of MarkupTagKind, Integer))

        ''' <summary>WithTags False: plain text, the formatting is dropped.</summary>
        Public Sub New(ByVal WithTags As Boolean)
            Me.WithTags = WithTags
        End Sub

        ''' <summary>True when the current paragraph holds something.</summary>
        Public ReadOnly Property HasContent As Boolean
            Get
                Return Para.Length > 0
            End Get
        End Property

        ''' <summary>
        ''' Adds a character with the formatting Wanted (outermost first: bold, italic, underline, strike, highlight).
        ''' Tags from the first one no longer wanted are closed (innermost first), then the wanted ones not open are
        ''' opened. Before white space nothing new is opened, so a space between two formatted words gets no tags.
        ''' </summary>
        Public Sub Append(ByVal c As Char, ByVal Wanted As List(Of KeyValuePair(Of MarkupTagKind, Integer)))
            If WithTags Then
                Dim Keep As Integer = 0
                While Keep < OpenTags.Count AndAlso Wanted.Contains(OpenTags(Keep))
                    Keep += 1
                End While
                If Not (Char.IsWhiteSpace(c) AndAlso Keep = OpenTags.Count) Then
                    For k As Integer = OpenTags.Count - 1 To Keep Step -1
                        Para.Append(TagText(OpenTags(k), True))
                        OpenTags.RemoveAt(k)
                    Next
                    For Each t As KeyValuePair(Of MarkupTagKind, Integer) In Wanted
                        If Not OpenTags.Contains(t) Then
                            Para.Append(TagText(t, False))
                            OpenTags.Add(t)
                        End If
                    Next
                End If
            End If
            Para.Append(c)
        End Sub

        ''' <summary>A page break: [pb] with tags, a paragraph end without.</summary>
        Public Sub PageBreak(ByVal Align As ParaAlign)
            If WithTags Then
                CloseAllTags()
                Para.Append("[pb]")
            Else
                EndParagraph(Align)
            End If
        End Sub

        ''' <summary>Ends the paragraph; with tags a centred or right-aligned one is wrapped in [c] / [r].</summary>
        Public Sub EndParagraph(ByVal Align As ParaAlign)
            If WithTags Then CloseAllTags()
            Dim s As String = Para.ToString()
            If WithTags AndAlso s.Length > 0 Then
                Select Case Align
                    Case ParaAlign.Centre : s = "[c]" & s & "[/c]"
                    Case ParaAlign.Right : s = "[r]" & s & "[/r]"
                End Select
            End If
            Paragraphs.Add(s)
            Para.Clear()
        End Sub

        ''' <summary>The paragraphs separated by line feeds.</summary>
        Public Function Result() As String
            Return String.Join(vbLf, Paragraphs)
        End Function

        Private Sub CloseAllTags()
            For k As Integer = OpenTags.Count - 1 To 0 Step -1
                Para.Append(TagText(OpenTags(k), True))
            Next
            OpenTags.Clear()
        End Sub

        Private Shared Function TagText(ByVal t As KeyValuePair(Of MarkupTagKind, Integer), ByVal Closing As Boolean) As String
            Dim Slash As String = If(Closing, "/", "")
            Select Case t.Key
                Case MarkupTagKind.Bold : Return "[" & Slash & "b]"
                Case MarkupTagKind.Italic : Return "[" & Slash & "i]"
                Case MarkupTagKind.Underline : Return "[" & Slash & "u]"
                Case MarkupTagKind.Strike : Return "[" & Slash & "s]"
                Case Else : Return "[" & Slash & "h" & t.Value & "]"
            End Select
        End Function

        ''' <summary>The wanted-tags list for a formatting (HighlightIndex -1 = none).</summary>
        Public Shared Function Tags(ByVal Bold As Boolean, ByVal Italic As Boolean, ByVal Underline As Boolean, ByVal Strike As Boolean, ByVal HighlightIndex As Integer) As List(Of KeyValuePair(Of MarkupTagKind, Integer))
            Dim w As New List(Of KeyValuePair(Of MarkupTagKind, Integer))
            If Bold Then w.Add(New KeyValuePair(Of MarkupTagKind, Integer)(MarkupTagKind.Bold, 0))
            If Italic Then w.Add(New KeyValuePair(Of MarkupTagKind, Integer)(MarkupTagKind.Italic, 0))
            If Underline Then w.Add(New KeyValuePair(Of MarkupTagKind, Integer)(MarkupTagKind.Underline, 0))
            If Strike Then w.Add(New KeyValuePair(Of MarkupTagKind, Integer)(MarkupTagKind.Strike, 0))
            If HighlightIndex >= 0 Then w.Add(New KeyValuePair(Of MarkupTagKind, Integer)(MarkupTagKind.Highlight, HighlightIndex))
            Return w
        End Function

        ''' <summary>The 0-based index of the palette colour nearest to c.</summary>
        Public Shared Function NearestPaletteIndex(ByVal Palette As Color(), ByVal c As Color) As Integer
            Dim Best As Integer = 0
            Dim BestD As Long = Long.MaxValue
            For k As Integer = 0 To Palette.Length - 1
                Dim dr As Long = CInt(Palette(k).R) - c.R, dg As Long = CInt(Palette(k).G) - c.G, db As Long = CInt(Palette(k).B) - c.B
                Dim d As Long = dr * dr + dg * dg + db * db
                If d < BestD Then
                    BestD = d
                    Best = k
                End If
            Next
            Return Best
        End Function
    End Class

End Namespace

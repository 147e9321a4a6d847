' Replacement for the maker's support library (stubs/LibSpacejock): repair of the RTF that Mono's RichTextBox writes.
' Mono writes a character past ASCII as \' followed by its Unicode value in hex with 2, 3 or 4 digits (e.g. \'E9 for é,
' \'2014 for an em dash), where RTF allows exactly 2 digits (one byte); read as RTF, the text after the first two digits
' comes out as wrong characters. This rewrites those escapes as \uN? so the RTF reads right everywhere.
Imports System.Text

Namespace LibSpacejock

    Friend Module modMonoRtfRepair

        ''' <summary>
        ''' The RTF with Mono's \'XXXX escapes written as \uN?; RTF from any other writer is returned as it is.
        ''' ForRichTextBox: the result goes back into a RichTextBox, so the extra \par that Mono's writer puts before the
        ''' end of every document is removed too (Mono reads it back as a line feed, so the text would grow by one at
        ''' every pass).
        ''' </summary>
        Public Function RepairMonoRtf(ByVal Rtf As String, Optional ByVal ForRichTextBox As Boolean = False) As String
            If Rtf Is Nothing OrElse Rtf.IndexOf("{\*\generator Mono RichTextBox", StringComparison.Ordinal) < 0 Then Return Rtf
            If ForRichTextBox Then Rtf = Text.RegularExpressions.Regex.Replace(Rtf, "\\par\s*\}\s*$", "}")
            If Rtf.IndexOf("\'", StringComparison.Ordinal) < 0 Then Return Rtf
            Dim sb As New StringBuilder(Rtf.Length + 64)
            Dim i As Integer = 0
            Dim n As Integer = Rtf.Length
            While i < n
                Dim c As Char = Rtf(i)
                If c <> "\"c OrElse i + 1 >= n Then
                    sb.Append(c)
                    i += 1
                    Continue While
                End If
                Dim nx As Char = Rtf(i + 1)
                If nx <> "'"c Then
                    ' \\ \{ \} and control words are copied; the pair is copied together so an escaped backslash
                    ' before a quote is not taken for an escape.
                    sb.Append(c).Append(nx)
                    i += 2
                    Continue While
                End If
                Dim Digits As Integer = HexRun(Rtf, i + 2, 4)
                If Digits < 2 Then
                    sb.Append(c).Append(nx)
                    i += 2
                    Continue While
                End If
                Dim Take As Integer = EscapeLength(Rtf, i + 2, Digits)
                Dim Code As Integer = Convert.ToInt32(Rtf.Substring(i + 2, Take), 16)
                sb.Append("\u").Append(If(Code > 32767, Code - 65536, Code)).Append("?")
                i += 2 + Take
            End While
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' The RTF of a RichTextBox as Mono's writer should have written it: its escapes repaired (RepairMonoRtf) and the
        ''' paragraph alignment, which Mono's writer leaves out although the box holds it, put back as \qc / \qr / \ql
        ''' where it changes. RTF from any other writer is returned as the box gives it.
        ''' </summary>
        Public Function MonoRtfWithAlignment(ByVal Box As RichTextBox) As String
            Dim Rtf As String = Box.Rtf
            Const Generator As String = "{\*\generator Mono RichTextBox;}"
            Dim BodyStart As Integer = Rtf.IndexOf(Generator, StringComparison.Ordinal)
            If BodyStart < 0 Then Return Rtf
            BodyStart += Generator.Length

            ' The alignment of each paragraph of the box's text.
            Dim Aligns As New List(Of HorizontalAlignment)
            Dim AnyAligned As Boolean = False
            Dim SelStart As Integer = Box.SelectionStart, SelLength As Integer = Box.SelectionLength
            Dim Start As Integer = 0
            For Each p As String In Box.Text.Split(ControlChars.Lf)
                Box.Select(Start, 0)
                Aligns.Add(Box.SelectionAlignment)
                If Box.SelectionAlignment <> HorizontalAlignment.Left Then AnyAligned = True
                Start += p.Length + 1
            Next
            Box.Select(SelStart, SelLength)
            If Not AnyAligned Then Return RepairMonoRtf(Rtf)

            Dim sb As New StringBuilder(Rtf.Length + Aligns.Count * 4)
            sb.Append(Rtf, 0, BodyStart)
            Dim Para As Integer = 0
            Dim Current As HorizontalAlignment = HorizontalAlignment.Left
            Dim Depth As Integer = 1
            Dim i As Integer = BodyStart
            While i < Rtf.Length
                Dim c As Char = Rtf(i)
                If c = "{"c Then
                    Depth += 1
                ElseIf c = "}"c Then
                    Depth -= 1
                ElseIf c = "\"c AndAlso i + 1 < Rtf.Length Then
                    Dim j As Integer = i + 1
                    While j < Rtf.Length AndAlso Char.IsLetter(Rtf(j))
                        j += 1
                    End While
                    If j = i + 1 Then j += 1
                    Dim Word As String = Rtf.Substring(i + 1, j - i - 1)
                    sb.Append(Rtf, i, j - i)
                    i = j
                    If Depth = 1 AndAlso (Word = "par" OrElse Word = "pard") AndAlso (i >= Rtf.Length OrElse Not Char.IsDigit(Rtf(i))) Then
                        If Word = "par" Then
                            Para += 1
                        Else
                            ' \pard puts the alignment back to left.
                            Current = HorizontalAlignment.Left
                        End If
                        If Para < Aligns.Count AndAlso Aligns(Para) <> Current Then
                            Current = Aligns(Para)
                            Select Case Current
                                Case HorizontalAlignment.Center : sb.Append("\qc")
                                Case HorizontalAlignment.Right : sb.Append("\qr")
                                Case Else : sb.Append("\ql")
                            End Select
                        End If
                    End If
                    Continue While
                End If
                sb.Append(c)
                i += 1
            End While
            Return RepairMonoRtf(sb.ToString())
        End Function

        ''' <summary>How many hex digits (at most Max) follow at Pos.</summary>
        Private Function HexRun(ByVal s As String, ByVal Pos As Integer, ByVal Max As Integer) As Integer
            Dim k As Integer = 0
            While k < Max AndAlso Pos + k < s.Length AndAlso Uri.IsHexDigit(s(Pos + k))
                k += 1
            End While
            Return k
        End Function

        ''' <summary>
        ''' How many of the Available hex digits at Pos belong to the escape. The writer leaves no mark, so when the text
        ''' after the escape itself starts with hex digits the likelier reading is taken: 2 digits (a Latin-1 letter)
        ''' from A0 up unless 4 digits give Hangul or CJK / full-width forms; below A0 (never a letter of its own) 4
        ''' digits where they give a character of the common blocks (Vietnamese, punctuation, symbols, CJK), else 3.
        ''' </summary>
        Private Function EscapeLength(ByVal s As String, ByVal Pos As Integer, ByVal Available As Integer) As Integer
            Dim v2 As Integer = Convert.ToInt32(s.Substring(Pos, 2), 16)
            If v2 >= &HA0 Then
                If Available = 4 Then
                    Dim v4 As Integer = Convert.ToInt32(s.Substring(Pos, 4), 16)
                    If (v4 >= &HAC00 AndAlso v4 <= &HD7AF) OrElse (v4 >= &HF900 AndAlso v4 <= &HFAFF) OrElse
                       (v4 >= &HFE30 AndAlso v4 <= &HFE4F) OrElse (v4 >= &HFF00 AndAlso v4 <= &HFFEF) Then Return 4
                End If
                Return 2
            End If
            If v2 < &H10 Then Return Math.Min(Available, 3)
            If Available = 4 Then
                Dim v4 As Integer = Convert.ToInt32(s.Substring(Pos, 4), 16)
                If v4 < &H1E00 Then Return 3
                Return 4
            End If
            Return Available
        End Function
    End Module

End Namespace

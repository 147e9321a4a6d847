' Replacement for the maker's support library (stubs/LibSpacejock): clsXML, the XML string helpers behind the global cXML.
Imports System.Text

Namespace LibSpacejock

    ''' <summary>
    ''' Writes and reads tagged values in the project files by plain string search.
    ''' A tag may be given as a bare name ("Title") or as open and close tags ("&lt;Title&gt;", "&lt;/Title&gt;").
    ''' Tags are matched without regard to case, and matches inside CDATA sections are skipped, so
    ''' stored text can never be taken for a tag. Enclose* escapes text (&amp;, &lt;, &gt;) or wraps it
    ''' in CDATA; Extract* undoes that. A missing tag reads as 0 / False / "" / the empty date.
    ''' </summary>
    Public Class clsXML

        Private Const CDataOpen As String = "<![CDATA["
        Private Const CDataClose As String = "]]>"
        Private Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"
        Private Const TimeFormat As String = "HH:mm:ss"
        Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

        '---------------- headers ----------------

        Public Function XMLHeaderUTF() As String
            Return "<?xml version=""1.0"" encoding=""utf-8""?>"
        End Function

        Public Function XMLHeaderV5() As String
            Return XMLHeaderUTF()
        End Function

        Public Function XMLHeaderV6() As String
            Return XMLHeaderUTF()
        End Function

        '---------------- tag search ----------------

        Private Shared Sub TagPair(ByVal Tag As String, ByRef OpenTag As String, ByRef CloseTag As String)
            Dim Name As String = Tag.Trim()
            If Name.StartsWith("<") Then Name = Name.Substring(1)
            If Name.EndsWith(">") Then Name = Name.Substring(0, Name.Length - 1)
            OpenTag = "<" & Name & ">"
            CloseTag = "</" & Name & ">"
        End Sub

        ''' <summary>
        ''' Position of Find in Text at or after Start, ignoring case and skipping CDATA sections
        ''' (unless Find itself opens one); -1 when absent.
        ''' </summary>
        Private Shared Function FindTag(ByVal Text As String, ByVal Find As String, ByVal Start As Integer) As Integer
            If Text Is Nothing Or String.IsNullOrEmpty(Find) Then Return -1
            Dim Pos As Integer = Start
            Do While Pos <= Text.Length
                Dim i As Integer = Text.IndexOf(Find, Pos, StringComparison.OrdinalIgnoreCase)
                If i < 0 Then Return -1
                Dim c As Integer = Text.IndexOf(CDataOpen, Pos, StringComparison.Ordinal)
                If c < 0 Or c >= i Then Return i
                Dim e As Integer = Text.IndexOf(CDataClose, c + CDataOpen.Length, StringComparison.Ordinal)
                If e < 0 Then Return -1
                Pos = e + CDataClose.Length
            Loop
            Return -1
        End Function

        ''' <summary>The text between the first OpenTag and the CloseTag after it; Nothing when absent.</summary>
        Private Shared Function Inner(ByVal XMLData As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
            If XMLData Is Nothing Then Return Nothing
            Dim i As Integer = FindTag(XMLData, OpenTag, 0)
            If i < 0 Then Return Nothing
            i += OpenTag.Length
            Dim j As Integer = FindTag(XMLData, CloseTag, i)
            If j < 0 Then Return Nothing
            Return XMLData.Substring(i, j - i)
        End Function

        Private Shared Function InnerOf(ByVal XMLData As String, ByVal Tag As String, ByVal CloseTag As String) As String
            Dim O As String = Tag, C As String = CloseTag
            If String.IsNullOrEmpty(C) Then TagPair(Tag, O, C)
            Return Inner(XMLData, O, C)
        End Function

        '---------------- escaping ----------------

        Friend Shared Function Escape(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
        End Function

        Private Shared Function Unescape(ByVal Text As String) As String
            If Text Is Nothing Then Return ""
            Return Text.Replace("&lt;", "<").Replace("&gt;", ">").Replace("&quot;", """").Replace("&apos;", "'").Replace("&amp;", "&")
        End Function

        ''' <summary>Text as one or more CDATA sections (a "]]&gt;" inside is split across two).</summary>
        Private Shared Function ToCData(ByVal Text As String) As String
            If Text Is Nothing Then Text = ""
            Return CDataOpen & Text.Replace(CDataClose, "]]" & CDataClose & CDataOpen & ">") & CDataClose
        End Function

        ''' <summary>Reads stored text: CDATA sections joined, other text unescaped.</summary>
        Private Shared Function FromStored(ByVal Stored As String) As String
            If Stored Is Nothing Then Return ""
            Dim SB As New StringBuilder
            Dim Pos As Integer = 0
            Do
                Dim c As Integer = Stored.IndexOf(CDataOpen, Pos, StringComparison.Ordinal)
                If c < 0 Then
                    SB.Append(Unescape(Stored.Substring(Pos)))
                    Exit Do
                End If
                SB.Append(Unescape(Stored.Substring(Pos, c - Pos)))
                Dim e As Integer = Stored.IndexOf(CDataClose, c + CDataOpen.Length, StringComparison.Ordinal)
                If e < 0 Then
                    SB.Append(Stored.Substring(c + CDataOpen.Length))
                    Exit Do
                End If
                SB.Append(Stored.Substring(c + CDataOpen.Length, e - c - CDataOpen.Length))
                Pos = e + CDataClose.Length
            Loop
            Return SB.ToString
        End Function

        Private Shared Function Wrap(ByVal Stored As String, ByVal Tag As String, ByVal CloseTag As String) As String
            Dim O As String = Tag, C As String = CloseTag
            If String.IsNullOrEmpty(C) Then TagPair(Tag, O, C)
            Return O & Stored & C
        End Function

        '---------------- enclose ----------------

        Public Function Enclose(ByVal Value As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return Wrap(Escape(Value), Tag, CloseTag)
        End Function

        Public Function EncloseString(ByVal Value As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return Wrap(Escape(Value), Tag, CloseTag)
        End Function

        Public Function EncloseCData(ByVal Value As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return Wrap(ToCData(Value), Tag, CloseTag)
        End Function

        Public Function EncloseInt(ByVal Value As Integer, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return Wrap(Value.ToString(Inv), Tag, CloseTag)
        End Function

        ''' <summary>Written as 1 or 0.</summary>
        Public Function EncloseBool(ByVal Value As Boolean, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return Wrap(If(Value, "1", "0"), Tag, CloseTag)
        End Function

        ''' <summary>Written as yyyy-MM-dd HH:mm:ss.</summary>
        Public Function EncloseDate(ByVal Value As Date, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return Wrap(Value.ToString(DateFormat, Inv), Tag, CloseTag)
        End Function

        ''' <summary>Written as HH:mm:ss.</summary>
        Public Function EncloseTime(ByVal Value As Date, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return Wrap(Value.ToString(TimeFormat, Inv), Tag, CloseTag)
        End Function

        ''' <summary>The text's bytes (ASCII with UseASCII, else UTF-8) in base64.</summary>
        Public Function EncloseBase64(ByVal Value As String, ByVal Tag As String, Optional ByVal UseASCII As Boolean = False) As String
            If Value Is Nothing Then Value = ""
            Dim Bytes As Byte() = If(UseASCII, Encoding.ASCII.GetBytes(Value), Encoding.UTF8.GetBytes(Value))
            Return Wrap(Convert.ToBase64String(Bytes), Tag, "")
        End Function

        '---------------- extract ----------------

        Public Function Extract(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return FromStored(InnerOf(XMLData, Tag, CloseTag))
        End Function

        Public Function ExtractString(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return FromStored(InnerOf(XMLData, Tag, CloseTag))
        End Function

        Public Function ExtractCData(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As String
            Return FromStored(InnerOf(XMLData, Tag, CloseTag))
        End Function

        Public Function ExtractInt(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As Integer
            Dim s As String = InnerOf(XMLData, Tag, CloseTag)
            If s Is Nothing Then Return 0
            Dim D As Double
            If Double.TryParse(FromStored(s).Trim(), Globalization.NumberStyles.Float, Inv, D) Then Return CInt(Math.Round(D))
            Return 0
        End Function

        ''' <summary>1, -1 and True (any case) read as True.</summary>
        Public Function ExtractBool(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As Boolean
            Dim s As String = InnerOf(XMLData, Tag, CloseTag)
            If s Is Nothing Then Return False
            s = FromStored(s).Trim()
            Return s = "1" Or s = "-1" Or s.Equals("True", StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function ExtractDate(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As Date
            Dim s As String = InnerOf(XMLData, Tag, CloseTag)
            If s Is Nothing Then Return Nothing
            s = FromStored(s).Trim()
            Dim D As Date
            If Date.TryParseExact(s, DateFormat, Inv, Globalization.DateTimeStyles.None, D) Then Return D
            If Date.TryParse(s, Inv, Globalization.DateTimeStyles.None, D) Then Return D
            Return Nothing
        End Function

        Public Function ExtractTime(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As Date
            Dim s As String = InnerOf(XMLData, Tag, CloseTag)
            If s Is Nothing Then Return Nothing
            s = FromStored(s).Trim()
            Dim D As Date
            If Date.TryParseExact(s, TimeFormat, Inv, Globalization.DateTimeStyles.NoCurrentDateDefault, D) Then Return D
            If Date.TryParse(s, Inv, Globalization.DateTimeStyles.NoCurrentDateDefault, D) Then Return D
            Return Nothing
        End Function

        ''' <summary>The decoded bytes of a base64 value (empty when absent).</summary>
        Public Function ExtractBase64(ByVal XMLData As String, ByVal Tag As String, Optional ByVal CloseTag As String = "") As Byte()
            Return DecodeMime64String(FromStored(InnerOf(XMLData, Tag, CloseTag)))
        End Function

        Public Function DecodeMime64String(ByVal Base64 As String) As Byte()
            If Base64 Is Nothing Then Return New Byte() {}
            Dim s As String = Base64.Replace(vbCr, "").Replace(vbLf, "").Replace(" ", "").Replace(vbTab, "")
            If s = "" Then Return New Byte() {}
            Return Convert.FromBase64String(s)
        End Function

        ''' <summary>The first OpenTag ... CloseTag block, tags included ("" when absent).</summary>
        Public Function ExtractWithTags(ByVal XMLData As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
            If XMLData Is Nothing Then Return ""
            Dim i As Integer = FindTag(XMLData, OpenTag, 0)
            If i < 0 Then Return ""
            Dim j As Integer = FindTag(XMLData, CloseTag, i + OpenTag.Length)
            If j < 0 Then Return ""
            Return XMLData.Substring(i, j + CloseTag.Length - i)
        End Function

        ''' <summary>The text between the first StartText and the next EndText ("" when absent); plain search ignoring case.</summary>
        Public Function ExtractBetweenTags(ByVal Text As String, ByVal StartText As String, ByVal EndText As String) As String
            If Text Is Nothing Then Return ""
            Dim i As Integer = Text.IndexOf(StartText, StringComparison.OrdinalIgnoreCase)
            If i < 0 Then Return ""
            i += StartText.Length
            Dim j As Integer = Text.IndexOf(EndText, i, StringComparison.OrdinalIgnoreCase)
            If j < 0 Then Return ""
            Return Text.Substring(i, j - i)
        End Function

        ''' <summary>Adds every StartText ... EndText piece of Text to Col (with or without the markers).</summary>
        Public Sub ExtractAllBetween(ByVal Text As String, ByVal StartText As String, ByVal EndText As String, ByVal Col As clsCollection(Of String), ByVal IncludeTags As Boolean)
            If Text Is Nothing Then Exit Sub
            Dim Pos As Integer = 0
            Do
                Dim i As Integer = Text.IndexOf(StartText, Pos, StringComparison.OrdinalIgnoreCase)
                If i < 0 Then Exit Do
                Dim j As Integer = Text.IndexOf(EndText, i + StartText.Length, StringComparison.OrdinalIgnoreCase)
                If j < 0 Then Exit Do
                If IncludeTags Then
                    Col.Add(Text.Substring(i, j + EndText.Length - i))
                Else
                    Col.Add(Text.Substring(i + StartText.Length, j - i - StartText.Length))
                End If
                Pos = j + EndText.Length
            Loop
        End Sub

        ''' <summary>Text with every StartText ... EndText piece (markers included) removed; plain search ignoring case.</summary>
        Public Function StripBetweenTagsF(ByVal Text As String, ByVal StartText As String, ByVal EndText As String) As String
            If Text Is Nothing Then Return ""
            Dim SB As New StringBuilder
            Dim Pos As Integer = 0
            Do
                Dim i As Integer = Text.IndexOf(StartText, Pos, StringComparison.OrdinalIgnoreCase)
                If i < 0 Then Exit Do
                Dim j As Integer = Text.IndexOf(EndText, i + StartText.Length, StringComparison.OrdinalIgnoreCase)
                If j < 0 Then Exit Do
                SB.Append(Text, Pos, i - Pos)
                Pos = j + EndText.Length
            Loop
            SB.Append(Text.Substring(Pos))
            Return SB.ToString
        End Function

        ''' <summary>
        ''' Takes the text between OpenTag and CloseTag and cuts it after each Separator (which stays
        ''' at the end of its piece); the rest after the last separator is the last piece.
        ''' False (and one empty piece) when OpenTag ... CloseTag is absent.
        ''' </summary>
        Public Function ExtractXMLArray(ByVal XMLData As String, ByVal OpenTag As String, ByVal CloseTag As String, ByVal Separator As String, ByRef Pieces As String()) As Boolean
            Dim Body As String = Inner(XMLData, OpenTag, CloseTag)
            If Body Is Nothing Then
                Pieces = New String() {""}
                Return False
            End If
            Pieces = SplitAfter(Body, Separator)
            Return True
        End Function

        ''' <summary>As the five-argument form, cutting the whole text.</summary>
        Public Function ExtractXMLArray(ByVal XMLData As String, ByVal Separator As String, ByRef Pieces As String()) As Boolean
            If XMLData Is Nothing Then XMLData = ""
            Pieces = SplitAfter(XMLData, Separator)
            Return True
        End Function

        Private Shared Function SplitAfter(ByVal Body As String, ByVal Separator As String) As String()
            Dim L As New List(Of String)
            Dim Pos As Integer = 0
            Do
                Dim i As Integer = FindTag(Body, Separator, Pos)
                If i < 0 Then Exit Do
                L.Add(Body.Substring(Pos, i + Separator.Length - Pos))
                Pos = i + Separator.Length
            Loop
            L.Add(Body.Substring(Pos))
            Return L.ToArray()
        End Function

    End Class

End Namespace

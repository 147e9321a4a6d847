' Replacement for the maker's support library (stubs/LibSpacejock): clsFields, a bag of named values saved inside a record's XML.
Imports System.Text

Namespace LibSpacejock

    ''' <summary>
    ''' Named values (read and written as Bool, Int, Str or Field) and named string lists. Names
    ''' ignore case. A value never set reads as False / 0 / "". DataAsXML writes them as one
    ''' &lt;Fields&gt; block (values escaped, so no tag can appear inside), which CreateFromXML reads back.
    ''' </summary>
    Public Class clsFields

        Private ReadOnly mValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mLists As New Dictionary(Of String, clsCollection(Of String))(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

        Private Const BlockOpen As String = "<Fields>"
        Private Const BlockClose As String = "</Fields>"
        Private Const ValuePrefix As String = "Field_"
        Private Const ListPrefix As String = "List_"

        Public Property Str(ByVal Name As String) As String
            Get
                Dim V As String = Nothing
                If mValues.TryGetValue(Name, V) Then Return V
                Return ""
            End Get
            Set(ByVal value As String)
                mValues(Name) = If(value, "")
            End Set
        End Property

        Public Property Field(ByVal Name As String) As String
            Get
                Return Str(Name)
            End Get
            Set(ByVal value As String)
                Str(Name) = value
            End Set
        End Property

        Public Property Bool(ByVal Name As String) As Boolean
            Get
                Dim V As String = Str(Name).Trim()
                Return V = "1" Or V = "-1" Or V.Equals("True", StringComparison.OrdinalIgnoreCase)
            End Get
            Set(ByVal value As Boolean)
                Str(Name) = If(value, "1", "0")
            End Set
        End Property

        Public Property Int(ByVal Name As String) As Integer
            Get
                Dim D As Double
                If Double.TryParse(Str(Name).Trim(), Globalization.NumberStyles.Float, Inv, D) Then Return CInt(Math.Round(D))
                Return 0
            End Get
            Set(ByVal value As Integer)
                Str(Name) = value.ToString(Inv)
            End Set
        End Property

        ''' <summary>The named list (an empty one is made and kept when there is none yet).</summary>
        Public Property Collection(ByVal Name As String) As clsCollection(Of String)
            Get
                Dim L As clsCollection(Of String) = Nothing
                If Not mLists.TryGetValue(Name, L) Then
                    L = New clsCollection(Of String)
                    mLists(Name) = L
                End If
                Return L
            End Get
            Set(ByVal value As clsCollection(Of String))
                If value Is Nothing Then value = New clsCollection(Of String)
                mLists(Name) = value
            End Set
        End Property

        ''' <summary>Adds Value to the named list, keyed by itself; a value already there throws.</summary>
        Public Sub AddToCollection(ByVal Name As String, ByVal Value As String)
            Collection(Name).Add(Value, Value)
        End Sub

        Public Sub RemoveFromCollection(ByVal Name As String, ByVal Value As String)
            Dim L As clsCollection(Of String) = Collection(Name)
            If L.Contains(Value) Then L.Remove(Value)
        End Sub

        Public Sub EraseAllFromCollection(ByVal Name As String)
            Collection(Name).Clear()
        End Sub

        ''' <summary>True when a value of this name has been set.</summary>
        Public Function Contains(ByVal Name As String) As Boolean
            Return mValues.ContainsKey(Name)
        End Function

        Public Sub Clear()
            mValues.Clear()
            mLists.Clear()
        End Sub

        Private Shared Function Unescape(ByVal s As String) As String
            Return s.Replace("&lt;", "<").Replace("&gt;", ">").Replace("&amp;", "&")
        End Function

        ''' <summary>The &lt;Fields&gt; block, one line per value or list; "" when there is nothing to save.</summary>
        Public Function DataAsXML() As String
            If mValues.Count = 0 And Not mLists.Values.Any(Function(L) L.Count > 0) Then Return ""
            Dim SB As New StringBuilder
            SB.Append(vbTab & vbTab & BlockOpen & vbCrLf)
            For Each KV As KeyValuePair(Of String, String) In mValues
                SB.Append(vbTab & vbTab & vbTab & "<" & ValuePrefix & KV.Key & ">" & clsXML.Escape(KV.Value) & "</" & ValuePrefix & KV.Key & ">" & vbCrLf)
            Next
            For Each KV As KeyValuePair(Of String, clsCollection(Of String)) In mLists
                If KV.Value.Count = 0 Then Continue For
                SB.Append(vbTab & vbTab & vbTab & "<" & ListPrefix & KV.Key & ">")
                For Each Item As String In KV.Value
                    SB.Append("<Item>" & clsXML.Escape(If(Item, "")) & "</Item>")
                Next
                SB.Append("</" & ListPrefix & KV.Key & ">" & vbCrLf)
            Next
            SB.Append(vbTab & vbTab & BlockClose)
            Return SB.ToString
        End Function

        ''' <summary>
        ''' Reads the first &lt;Fields&gt; block of XMLData (emptying the bag first with ClearFirst).
        ''' False when there is no such block.
        ''' </summary>
        Public Function CreateFromXML(ByVal XMLData As String, Optional ByVal ClearFirst As Boolean = True) As Boolean
            If ClearFirst Then Clear()
            If XMLData Is Nothing Then Return False
            Dim Block As String = Globals.cXML.ExtractWithTags(XMLData, BlockOpen, BlockClose)
            If Block = "" Then Return False
            Dim Body As String = Block.Substring(BlockOpen.Length, Block.Length - BlockOpen.Length - BlockClose.Length)

            Dim Pos As Integer = 0
            Do
                Dim a As Integer = Body.IndexOf("<", Pos, StringComparison.Ordinal)
                If a < 0 Then Exit Do
                Dim b As Integer = Body.IndexOf(">", a, StringComparison.Ordinal)
                If b < 0 Then Exit Do
                Dim Tag As String = Body.Substring(a + 1, b - a - 1)
                Dim CloseTag As String = "</" & Tag & ">"
                Dim c As Integer = Body.IndexOf(CloseTag, b + 1, StringComparison.OrdinalIgnoreCase)
                If c < 0 Then Exit Do
                Dim Content As String = Body.Substring(b + 1, c - b - 1)
                If Tag.StartsWith(ValuePrefix, StringComparison.OrdinalIgnoreCase) Then
                    mValues(Tag.Substring(ValuePrefix.Length)) = Unescape(Content)
                ElseIf Tag.StartsWith(ListPrefix, StringComparison.OrdinalIgnoreCase) Then
                    Dim L As clsCollection(Of String) = Collection(Tag.Substring(ListPrefix.Length))
                    Dim p As Integer = 0
                    Do
                        Dim s As Integer = Content.IndexOf("<Item>", p, StringComparison.OrdinalIgnoreCase)
                        If s < 0 Then Exit Do
                        Dim e As Integer = Content.IndexOf("</Item>", s, StringComparison.OrdinalIgnoreCase)
                        If e < 0 Then Exit Do
                        Dim Value As String = Unescape(Content.Substring(s + 6, e - s - 6))
                        If Not L.Contains(Value) Then L.Add(Value, Value)
                        p = e + 7
                    Loop
                End If
                Pos = c + CloseTag.Length
            Loop
            Return True
        End Function

    End Class

End Namespace

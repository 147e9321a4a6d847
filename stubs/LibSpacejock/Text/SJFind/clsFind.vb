' Replacement for the maker's support library (stubs/LibSpacejock): SJFind.clsFind, the search engine behind the find
' dialog: it looks for CurrentFind in a text, forwards or backwards, and remembers where it last matched.
Imports System.Text.RegularExpressions

Namespace LibSpacejock.SJFind

    Public Class clsFind
        Private mOptions As New FindOptions
        Private mText As String = ""
        ' Where the next search starts (a character offset; -1 = not set: start or end of the text).
        Private mStartFrom As Integer = -1
        ' The last match in mText (-1 = none yet).
        Private mLastIndex As Integer = -1
        Private mMatchValue As String = ""

        ''' <summary>The options searched with. Changing them (e.g. CopyFrom) takes effect at the next Find.</summary>
        Public Property CurrentFind As FindOptions
            Get
                Return mOptions
            End Get
            Set(ByVal value As FindOptions)
                If value Is Nothing Then value = New FindOptions
                mOptions = value
            End Set
        End Property

        ''' <summary>
        ''' Takes Options as the current search. NewSearch forgets where the last search stopped.
        ''' </summary>
        Public Sub SetupSearch(ByVal Options As FindOptions, ByVal NewSearch As Boolean)
            CurrentFind = Options
            If NewSearch Then
                mStartFrom = -1
                mLastIndex = -1
                mMatchValue = ""
            End If
        End Sub

        ''' <summary>
        ''' The text to search. Giving the same text again keeps the position, so a search can go on from its last
        ''' match; another text starts from its beginning (or end, backwards).
        ''' </summary>
        Public Sub SetText(ByVal Text As String)
            If Text Is Nothing Then Text = ""
            If Text <> mText Then
                mText = Text
                mStartFrom = -1
                mLastIndex = -1
            End If
        End Sub

        ''' <summary>The offset (e.g. the caret) the next Find(False) searches from.</summary>
        Public Sub SetStartFrom(ByVal Position As Integer)
            mStartFrom = Math.Max(0, Math.Min(Position, mText.Length))
        End Sub

        ''' <summary>The text of the last match ("" when the last Find found nothing).</summary>
        Public Function MatchValue() As String
            Return mMatchValue
        End Function

        ''' <summary>
        ''' Looks for the next match in CurrentFind.Direction and returns its offset, or -1. FromStart searches the whole
        ''' text from its beginning (backwards: from its end); otherwise the search goes on from the start position:
        ''' forwards a match at the last match's own position is passed over, backwards only matches before it count.
        ''' </summary>
        Public Function Find(ByVal FromStart As Boolean) As Integer
            mMatchValue = ""
            Dim rx As Regex = BuildRegex()
            If rx Is Nothing Then Return -1

            Dim Backwards As Boolean = (mOptions.Direction = SearchDirection.Backward)
            Dim Found As Match = Nothing

            If Not Backwards Then
                Dim Begin As Integer = 0
                If Not FromStart AndAlso mStartFrom >= 0 Then
                    Begin = mStartFrom
                    If mLastIndex >= 0 AndAlso mLastIndex = mStartFrom Then Begin += 1
                End If
                If Begin > mText.Length Then Return -1
                Dim m As Match = rx.Match(mText, Begin)
                Do While m.Success
                    If m.Length > 0 Then
                        Found = m
                        Exit Do
                    End If
                    m = m.NextMatch()
                Loop
            Else
                Dim Limit As Integer = mText.Length + 1
                If Not FromStart AndAlso mStartFrom >= 0 Then Limit = mStartFrom
                For Each m As Match In rx.Matches(mText)
                    If m.Index >= Limit Then Exit For
                    If m.Length > 0 Then Found = m
                Next
            End If

            If Found Is Nothing Then Return -1
            mLastIndex = Found.Index
            mStartFrom = Found.Index
            mMatchValue = Found.Value
            Return Found.Index
        End Function

        ''' <summary>
        ''' True when the whole of Text is a match of the current search (e.g. the selected text before a replace).
        ''' </summary>
        Friend Function IsMatch(ByVal Text As String) As Boolean
            Dim rx As Regex = BuildRegex()
            If rx Is Nothing OrElse String.IsNullOrEmpty(Text) Then Return False
            Dim m As Match = rx.Match(Text)
            Return m.Success AndAlso m.Index = 0 AndAlso m.Length = Text.Length
        End Function

        ''' <summary>The current search as a regular expression; Nothing when there is nothing to look for.</summary>
        Friend Function BuildRegex() As Regex
            Dim s As String = mOptions.SearchStringParsed
            If s = "" Then Return Nothing
            Dim Pattern As String = If(mOptions.UseRegex, s, Regex.Escape(s))
            If mOptions.WholeWord Then Pattern = "\b(?:" & Pattern & ")\b"
            Dim Opt As RegexOptions = RegexOptions.Multiline
            If Not mOptions.Sensitive Then Opt = Opt Or RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant
            Return New Regex(Pattern, Opt)
        End Function
    End Class

End Namespace

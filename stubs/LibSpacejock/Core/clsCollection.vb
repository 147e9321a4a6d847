' Replacement for the maker's support library (stubs/LibSpacejock): clsCollection, a 1-based keyed collection like VB's Collection.
Namespace LibSpacejock

    ''' <summary>
    ''' 1-based list whose items may carry a unique string key (keys compare without regard to case).
    ''' Item and Remove take a 1-based index (any number) or a key (a String).
    ''' </summary>
    Public Class clsCollection(Of T)
        Implements IEnumerable(Of T)

        Private ReadOnly mItems As New List(Of T)
        Private ReadOnly mKeys As New List(Of String)
        Private ReadOnly mKeyed As New Dictionary(Of String, T)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property Count As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        ''' <summary>
        ''' Adds Item with an optional Key, placed before or after the item named by Before or After
        ''' (a 1-based index or a key); else at the end. Returns True; like VB's Collection it throws
        ''' when the key is already used or the position does not exist.
        ''' </summary>
        Public Function Add(ByVal Item As T, Optional ByVal Key As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing) As Boolean
            Dim sKey As String = Nothing
            If Key IsNot Nothing Then
                sKey = CStr(Key)
                If sKey = "" Then sKey = Nothing
            End If
            If sKey IsNot Nothing AndAlso mKeyed.ContainsKey(sKey) Then Throw New ArgumentException("Key is already in the collection: " & sKey)

            Dim Pos As Integer = mItems.Count
            If Before IsNot Nothing Then
                Dim i As Integer = PositionOf(Before)
                If i < 0 Then Throw New ArgumentException("No item at the position given by Before")
                Pos = i
            ElseIf After IsNot Nothing Then
                Dim i As Integer = PositionOf(After)
                If i < 0 Then Throw New ArgumentException("No item at the position given by After")
                Pos = i + 1
            End If

            mItems.Insert(Pos, Item)
            mKeys.Insert(Pos, sKey)
            If sKey IsNot Nothing Then mKeyed.Add(sKey, Item)
            Return True
        End Function

        ''' <summary>
        ''' 0-based position of the item named by a 1-based index or a key; -1 when there is none.
        ''' </summary>
        Private Function PositionOf(ByVal IndexOrKey As Object) As Integer
            If TypeOf IndexOrKey Is String Then
                Dim sKey As String = CStr(IndexOrKey)
                For i As Integer = 0 To mKeys.Count - 1
                    If mKeys(i) IsNot Nothing AndAlso String.Equals(mKeys(i), sKey, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Return -1
            End If
            Dim Index As Integer = CInt(IndexOrKey)
            If Index < 1 Or Index > mItems.Count Then Return -1
            Return Index - 1
        End Function

        Default Public Overridable ReadOnly Property Item(ByVal Index As Object) As T
            Get
                If TypeOf Index Is String Then
                    Dim Found As T = Nothing
                    If mKeyed.TryGetValue(CStr(Index), Found) Then Return Found
                    Throw New ArgumentException("Key not found in collection: " & CStr(Index))
                End If
                Dim i As Integer = CInt(Index)
                If i < 1 Or i > mItems.Count Then Throw New IndexOutOfRangeException("Index " & i & " is outside the collection (1 to " & mItems.Count & ")")
                Return mItems(i - 1)
            End Get
        End Property

        Public Function ByIndex(ByVal Index As Integer) As T
            Return Item(Index)
        End Function

        Public Function ByKey(ByVal Key As String) As T
            Return Item(Key)
        End Function

        Public Function ByID(ByVal ID As Integer) As T
            Return Item(ID.ToString)
        End Function

        ''' <summary>
        ''' True when an item carries this key (a number is taken as its text form), or when an item
        ''' added without a key is that number or text (the picked chapter IDs are added so).
        ''' </summary>
        Public Function Contains(ByVal Key As Object) As Boolean
            If Key Is Nothing Then Return False
            If mKeyed.ContainsKey(CStr(Key)) Then Return True
            For i As Integer = 0 To mItems.Count - 1
                Dim V As Object = mItems(i)
                If mKeys(i) Is Nothing AndAlso V IsNot Nothing AndAlso (TypeOf V Is String OrElse V.GetType.IsPrimitive) AndAlso String.Equals(CStr(V), CStr(Key), StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Public Function ContainsKey(ByVal Key As String) As Boolean
            Return Key IsNot Nothing AndAlso mKeyed.ContainsKey(Key)
        End Function

        ''' <summary>Removes by key (a String) or by 1-based index.</summary>
        Public Sub Remove(ByVal IndexOrKey As Object)
            Dim i As Integer = PositionOf(IndexOrKey)
            If i < 0 Then
                If TypeOf IndexOrKey Is String Then Throw New ArgumentException("Key not found in collection: " & CStr(IndexOrKey))
                Throw New IndexOutOfRangeException("Index " & CStr(IndexOrKey) & " is outside the collection")
            End If
            If mKeys(i) IsNot Nothing Then mKeyed.Remove(mKeys(i))
            mItems.RemoveAt(i)
            mKeys.RemoveAt(i)
        End Sub

        Public Sub RemoveByKey(ByVal Key As String)
            Remove(Key)
        End Sub

        Public Sub Clear()
            mItems.Clear()
            mKeys.Clear()
            mKeyed.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return mItems.ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): namespace LibSpacejock.XMLClasses, the base classes of the project's records and record lists.
Imports System.Text
Imports LibSpacejock.Globals

Namespace LibSpacejock.XMLClasses

    ''' <summary>
    ''' The part every project record shares: ID, title, description, notes, tags, other names
    ''' (AKA, separated by ";"), image file, sort order, the Unused and Invisible flags and a bag of
    ''' further named values (cFields). BaseDataAsXML writes them as tagged lines (an empty text or
    ''' a False flag is left out) and BaseCreateFromXML reads them back.
    ''' </summary>
    Public Class clsBase

        Public Event Saved(ByVal ID As Integer)
        Public Event Changed(ByVal ID As Integer)

        Protected mvarID As Integer
        Protected mvarAKA As String = ""
        Private mvarTitle As String = ""
        Private mvarDescText As String = ""
        Private mvarNotes As String = ""
        Private mvarTags As String = ""
        Private mvarImageFile As String = ""
        Private mvarSortOrder As Integer
        Private mvarUnused As Boolean
        Private mvarInvisible As Boolean
        Private mvarAKAArray As String() = New String() {}
        Private mvarAKAArrayFrom As String = ""

        Public Property cFields As New clsFields

        Public Property ID As Integer
            Get
                Return mvarID
            End Get
            Set(ByVal value As Integer)
                mvarID = value
            End Set
        End Property

        Public Property Title As String
            Get
                Return mvarTitle
            End Get
            Set(ByVal value As String)
                mvarTitle = If(value, "")
            End Set
        End Property

        Public Property DescText As String
            Get
                Return mvarDescText
            End Get
            Set(ByVal value As String)
                mvarDescText = If(value, "")
            End Set
        End Property

        Public Property Notes As String
            Get
                Return mvarNotes
            End Get
            Set(ByVal value As String)
                mvarNotes = If(value, "")
            End Set
        End Property

        Public Property Tags As String
            Get
                Return mvarTags
            End Get
            Set(ByVal value As String)
                mvarTags = If(value, "")
            End Set
        End Property

        Public Property AKA As String
            Get
                Return mvarAKA
            End Get
            Set(ByVal value As String)
                mvarAKA = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' AKA split at ";". The same array is returned until AKA changes, so changes made to its
        ''' elements are seen by the next read.
        ''' </summary>
        Public ReadOnly Property AKAArray As String()
            Get
                If mvarAKA <> mvarAKAArrayFrom Then
                    mvarAKAArray = If(mvarAKA = "", New String() {}, mvarAKA.Split(";"c))
                    mvarAKAArrayFrom = mvarAKA
                End If
                Return mvarAKAArray
            End Get
        End Property

        Public Property ImageFile As String
            Get
                Return mvarImageFile
            End Get
            Set(ByVal value As String)
                mvarImageFile = If(value, "")
            End Set
        End Property

        Public Property SortOrder As Integer
            Get
                Return mvarSortOrder
            End Get
            Set(ByVal value As Integer)
                mvarSortOrder = value
            End Set
        End Property

        Public Property Unused As Boolean
            Get
                Return mvarUnused
            End Get
            Set(ByVal value As Boolean)
                mvarUnused = value
            End Set
        End Property

        Public Property Invisible As Boolean
            Get
                Return mvarInvisible
            End Get
            Set(ByVal value As Boolean)
                mvarInvisible = value
            End Set
        End Property

        ''' <summary>A named text kept in cFields.</summary>
        Public Property Fields(ByVal Name As String) As String
            Get
                Return cFields.Str(Name)
            End Get
            Set(ByVal value As String)
                cFields.Str(Name) = value
            End Set
        End Property

        ''' <summary>A named flag kept in cFields.</summary>
        Public Property Bools(ByVal Name As String) As Boolean
            Get
                Return cFields.Bool(Name)
            End Get
            Set(ByVal value As Boolean)
                cFields.Bool(Name) = value
            End Set
        End Property

        ''' <summary>The tags, cut at ";" (pieces untrimmed, empty ones included).</summary>
        Public Function SplitTags() As String()
            If mvarTags = "" Then Return New String() {}
            Return mvarTags.Split(";"c)
        End Function

        ''' <summary>
        ''' True when the record has at least one of the tags in Filter (separated by spaces or
        ''' ";"), compared trimmed and ignoring case. An empty filter passes everything.
        ''' </summary>
        Public Function PassesTagFilter(ByVal Filter As String) As Boolean
            If Filter Is Nothing OrElse Filter.Trim = "" Then Return True
            Dim Mine As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each T As String In SplitTags()
                If T.Trim <> "" Then Mine.Add(T.Trim)
            Next
            For Each F As String In Filter.Split(New Char() {" "c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                If Mine.Contains(F.Trim) Then Return True
            Next
            Return False
        End Function

        Public Sub TriggerSaveEvent()
            RaiseEvent Saved(mvarID)
        End Sub

        Public Sub TriggerChangedEvent()
            RaiseEvent Changed(mvarID)
        End Sub

        ''' <summary>Tells the record's list that it was saved (raises Saved).</summary>
        Public Sub Save()
            TriggerSaveEvent()
        End Sub

        ''' <summary>Empties the shared part (ID 0, texts empty, flags False, no further values).</summary>
        Public Sub BaseClear()
            mvarID = 0
            mvarTitle = ""
            mvarDescText = ""
            mvarNotes = ""
            mvarTags = ""
            mvarAKA = ""
            mvarImageFile = ""
            mvarSortOrder = 0
            mvarUnused = False
            mvarInvisible = False
            cFields.Clear()
        End Sub

        Public Sub Clear()
            BaseClear()
        End Sub

        ''' <summary>The shared part as tagged lines, each indented by two tabs and ended by a line end.</summary>
        Public Function BaseDataAsXML() As String
            Dim SB As New StringBuilder
            Dim Line As Action(Of String) = Sub(s As String) SB.Append(vbTab & vbTab & s & vbCrLf)
            Line(cXML.EncloseInt(mvarID, "ID"))
            Line(cXML.EncloseCData(mvarTitle, "Title"))
            If mvarDescText <> "" Then Line(cXML.EncloseCData(mvarDescText, "Desc"))
            If mvarNotes <> "" Then Line(cXML.EncloseCData(mvarNotes, "Notes"))
            If mvarTags <> "" Then Line(cXML.EncloseCData(mvarTags, "Tags"))
            If mvarAKA <> "" Then Line(cXML.EncloseCData(mvarAKA, "AKA"))
            If mvarImageFile <> "" Then Line(cXML.EncloseCData(mvarImageFile, "ImageFile"))
            Line(cXML.EncloseInt(mvarSortOrder, "SortOrder"))
            If mvarUnused Then Line(cXML.EncloseBool(True, "Unused"))
            If mvarInvisible Then Line(cXML.EncloseBool(True, "Invisible"))
            Dim F As String = cFields.DataAsXML()
            If F <> "" Then SB.Append(F & vbCrLf)
            Return SB.ToString
        End Function

        ''' <summary>Reads the shared part (missing tags give empty values). False when XMLData holds no ID.</summary>
        Public Function BaseCreateFromXML(ByVal XMLData As String) As Boolean
            If XMLData Is Nothing OrElse XMLData.IndexOf("<ID>", StringComparison.OrdinalIgnoreCase) < 0 Then Return False
            mvarID = cXML.ExtractInt(XMLData, "ID")
            mvarTitle = cXML.ExtractCData(XMLData, "Title")
            mvarDescText = cXML.ExtractCData(XMLData, "Desc")
            mvarNotes = cXML.ExtractCData(XMLData, "Notes")
            mvarTags = cXML.ExtractCData(XMLData, "Tags")
            mvarAKA = cXML.ExtractCData(XMLData, "AKA")
            mvarImageFile = cXML.ExtractCData(XMLData, "ImageFile")
            mvarSortOrder = cXML.ExtractInt(XMLData, "SortOrder")
            mvarUnused = cXML.ExtractBool(XMLData, "Unused")
            mvarInvisible = cXML.ExtractBool(XMLData, "Invisible")
            cFields.CreateFromXML(XMLData, True)
            Return True
        End Function

        ''' <summary>Clears the record, then reads the shared part.</summary>
        Public Function CreateFromXML(ByVal XMLData As String) As Boolean
            BaseClear()
            Return BaseCreateFromXML(XMLData)
        End Function

    End Class

    ''' <summary>
    ''' A list of records in order, each keyed by its ID (colObjects, 1-based). A record added or
    ''' inserted with no ID (0 or less) gets one higher than any the list has held; a record whose
    ''' ID is already in the list is refused. ByID and ByIndex give an empty record (ID 0) when
    ''' there is no such record.
    ''' </summary>
    Public Class clsGenericBase(Of T As {clsBase, New})
        Implements IEnumerable(Of T)

        Public colObjects As New clsCollection(Of T)
        Private mvarHighestID As Integer

        Public Sub New()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return colObjects.Count
            End Get
        End Property

        Public Sub Clear()
            colObjects.Clear()
            mvarHighestID = 0
        End Sub

        Public Function IDUsed(ByVal ID As Integer) As Boolean
            Return colObjects.Contains(ID.ToString)
        End Function

        Public Function Contains(ByVal Key As Object) As Boolean
            If Key Is Nothing Then Return False
            Return colObjects.Contains(CStr(Key))
        End Function

        Public Function ByID(ByVal ID As Integer) As T
            If IDUsed(ID) Then Return colObjects.Item(ID.ToString)
            Return New T()
        End Function

        Public Function ByIndex(ByVal Index As Integer) As T
            If Index >= 1 And Index <= colObjects.Count Then Return colObjects.Item(Index)
            Return New T()
        End Function

        ''' <summary>The ID of the record at Index, -1 when there is none.</summary>
        Public Function IDFromIndex(ByVal Index As Integer) As Integer
            If Index >= 1 And Index <= colObjects.Count Then Return colObjects.Item(Index).ID
            Return -1
        End Function

        ''' <summary>The 1-based position of the record, -1 when it is not in the list.</summary>
        Public Function IndexFromID(ByVal ID As Integer) As Integer
            For i As Integer = 1 To colObjects.Count
                If colObjects.Item(i).ID = ID Then Return i
            Next
            Return -1
        End Function

        ''' <summary>The ID of the first record with this title (ignoring case unless CaseSensitive); 0 when none.</summary>
        Public Function IDByTitle(ByVal Title As String, Optional ByVal CaseSensitive As Boolean = False) As Integer
            Dim Cmp As StringComparison = If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            For Each Item As T In colObjects
                If String.Equals(Item.Title, Title, Cmp) Then Return Item.ID
            Next
            Return 0
        End Function

        ''' <summary>Gives the record an ID when it has none; False when its ID is already in the list.</summary>
        Private Function PrepareID(ByVal Item As T) As Boolean
            If Item Is Nothing Then Return False
            If Item.ID <= 0 Then
                Dim Highest As Integer = mvarHighestID
                For Each X As T In colObjects
                    If X.ID > Highest Then Highest = X.ID
                Next
                Item.ID = Highest + 1
            End If
            If IDUsed(Item.ID) Then Return False
            If Item.ID > mvarHighestID Then mvarHighestID = Item.ID
            Return True
        End Function

        ''' <summary>Adds the record at the end.</summary>
        Public Function Added(ByVal Item As T) As Boolean
            If Not PrepareID(Item) Then Return False
            colObjects.Add(Item, Item.ID.ToString)
            Return True
        End Function

        ''' <summary>Puts the record at position BeforeIndex (at the end when that is past the end).</summary>
        Public Function Inserted(ByVal Item As T, ByVal BeforeIndex As Integer) As Boolean
            If Not PrepareID(Item) Then Return False
            If BeforeIndex >= 1 And BeforeIndex <= colObjects.Count Then
                colObjects.Add(Item, Item.ID.ToString, BeforeIndex)
            Else
                colObjects.Add(Item, Item.ID.ToString)
            End If
            Return True
        End Function

        ''' <summary>Puts the record after position AfterIndex (first when that is below 1, last when past the end).</summary>
        Public Function InsertedAfter(ByVal Item As T, ByVal AfterIndex As Integer) As Boolean
            If Not PrepareID(Item) Then Return False
            If AfterIndex < 1 And colObjects.Count > 0 Then
                colObjects.Add(Item, Item.ID.ToString, 1)
            ElseIf AfterIndex >= 1 And AfterIndex < colObjects.Count Then
                colObjects.Add(Item, Item.ID.ToString, Nothing, AfterIndex)
            Else
                colObjects.Add(Item, Item.ID.ToString)
            End If
            Return True
        End Function

        Public Sub RemoveByID(ByVal ID As Integer)
            If IDUsed(ID) Then colObjects.Remove(ID.ToString)
        End Sub

        Public Sub RemoveByIndex(ByVal Index As Integer)
            If Index >= 1 And Index <= colObjects.Count Then colObjects.Remove(Index)
        End Sub

        ''' <summary>
        ''' Moves the record ID to the place of the record TargetID (just after it when moving down
        ''' the list, just before it when moving up) and numbers every SortOrder 1, 2, 3 ... in
        ''' the new order. Nothing happens when either ID is not in the list.
        ''' </summary>
        Public Sub ChangeSortOrder(ByVal ID As Integer, ByVal TargetID As Integer)
            Dim From As Integer = IndexFromID(ID), Target As Integer = IndexFromID(TargetID)
            If From < 1 Or Target < 1 Or From = Target Then Exit Sub
            Dim L As List(Of T) = colObjects.ToList()
            Dim Item As T = L(From - 1)
            L.RemoveAt(From - 1)
            L.Insert(Target - 1, Item)
            For i As Integer = 0 To L.Count - 1
                L(i).SortOrder = i + 1
            Next
            Rebuild(L)
        End Sub

        Private Sub Rebuild(ByVal Items As List(Of T))
            colObjects.Clear()
            For Each Item As T In Items
                colObjects.Add(Item, Item.ID.ToString)
            Next
        End Sub

        ''' <summary>Puts the records in order of SortOrder (records with equal SortOrder keep their order).</summary>
        Public Sub ResortUsingSortOrder()
            Rebuild(colObjects.OrderBy(Function(x) x.SortOrder).ToList())
        End Sub

        ''' <summary>Puts the records in order of title (ignoring case) and numbers their SortOrder 1, 2, 3 ...</summary>
        Public Sub AlphaSort()
            Dim L As List(Of T) = colObjects.OrderBy(Function(x) x.Title, StringComparer.CurrentCultureIgnoreCase).ToList()
            For i As Integer = 0 To L.Count - 1
                L(i).SortOrder = i + 1
            Next
            Rebuild(L)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return colObjects.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    ''' <summary>Date helpers for keys and file names.</summary>
    Public Module modDateTime

        ''' <summary>The date alone as yyyy-MM-dd.</summary>
        Public Function DateToStringNoTime(ByVal Value As Date) As String
            Return Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace

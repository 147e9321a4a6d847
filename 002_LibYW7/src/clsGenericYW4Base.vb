Option Explicit On
Option Strict On
Imports LibSpacejock
Imports LibSpacejock.Globals

''' <summary>
''' Base functionality for Data object collections
''' </summary>
''' <typeparam name="t">Any Data object which implements the clsGenericYW4Iface interface</typeparam>
''' <remarks>Generic YW3 and YW4 Data objects derive from clsGenericYW3Base and clsGenericYW4Base 
''' respectively. These base objects implement to a large extent the same interface.
''' Other data collections are then also derived from these two classes</remarks>
Public Class clsGenericYW4Base(Of t As {New, clsGenericYW4Iface})
    Implements IEnumerable

    ''' <summary>
    ''' Keyed by ID as text. Positions are 1-based.
    ''' </summary>
    Friend colData As New clsCollection(Of t)

    ''' <summary>
    ''' A missing ID returns a new object titled N/A rather than Nothing.
    ''' </summary>
    Default ReadOnly Property ByID(ByVal ID As Integer) As t
        Get
            If IDUsed(ID) Then
                Return colData.Item(ID.ToString)
            Else
                'object not found? return an empty object
                Return cBlank
            End If
        End Get
    End Property

    ReadOnly Property ByIndex(ByVal Index As Integer) As t
        Get
            ' Only the upper bound is checked here, so an index below 1 reaches the collection.
            If Index > Count Then
                'sorry, bail out
                Return cBlank
            Else
                Return colData.Item(Index)
            End If
        End Get
    End Property
    ReadOnly Property Count() As Integer
        Get
            If colData Is Nothing Then
                Return 0
            End If
            Return colData.Count
        End Get
    End Property

    Public Function IDUsed(ByVal ID As Integer) As Boolean
        If colData.Contains(ID.ToString) Then Return True 'found
        Return False
    End Function

    Public Function IDFromIndex(ByVal Index As Integer) As Integer
        If Index > 0 And Index <= colData.Count Then
            IDFromIndex = colData.Item(Index).ID
        Else
            Return -1
        End If
    End Function

    Public Function IndexFromID(ByVal ID As Integer) As Integer
        Dim i As Integer, j As Integer
        j = colData.Count()
        ' Stays -1 when no item has the ID.
        IndexFromID = -1
        For i = 1 To j
            If colData.Item(i).ID = ID Then 'project tag found - exit loop
                IndexFromID = i
                Exit For
            End If
        Next
    End Function

    Public Sub Clear()
        Try
            Dim ch As t
            ' Errors from the items are ignored so that the collection is always emptied.
            For Each ch In colData
                ch.Clear()
            Next
        Catch ex As Exception
        End Try
        colData.Clear()
    End Sub
    Public Sub RemoveByID(ByVal ID As Integer)
        Try
            If IDUsed(ID) Then
                colData.Remove(ID.ToString)
            End If
        Catch ex As Exception
            'must be missing; ignore
        End Try
    End Sub
    Public Sub RemoveByIndex(ByVal Index As Integer)
        If Index <= colData.Count() Then
            colData.Remove(Index)
        End If
    End Sub
    Public Function Added(ByVal cObject As t) As Boolean
        Try
            ' An ID of 0 or less gets the next free one. For example, items 3 and 7 give 8.
            If cObject.ID <= 0 Then cObject.ID = GenerateID()
        Catch ex As Exception

        End Try

        Try
            ' An item with the same ID is removed first, so the new object replaces it.
            If IDUsed(cObject.ID) Then colData.Remove(cObject.ID.ToString)
        Catch ex As Exception

        End Try

        Try
            colData.Add(cObject, cObject.ID.ToString, Nothing, Nothing)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Inserted(ByVal cObject As t, ByVal BeforeIndex As Integer) As Boolean
        If cObject.ID <= 0 Then
            cObject.ID = GenerateID()
        End If

        Dim index As Integer
        index = colData.Count()
        Try
            ' An index past the end appends.
            If BeforeIndex > index Then
                colData.Add(cObject, cObject.ID.ToString, Nothing, Nothing)
            ElseIf BeforeIndex <= index Then
                colData.Add(cObject, cObject.ID.ToString, BeforeIndex, Nothing)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private ReadOnly Property cBlank() As t
        Get
            Dim item As New t()
            item.Title = "N/A"
            Return item
        End Get
    End Property

    ''' <summary>
    ''' Returns one more than the highest ID, or 1 when empty. Gaps are never reused.
    ''' </summary>
    Private Function GenerateID() As Integer
        'Look at all items in collection and returns an ID that isn't used yet
        Dim TempID As Integer, cObject As t

        For Each cObject In colData
            If cObject.ID > TempID Then TempID = cObject.ID
        Next
        GenerateID = TempID + 1
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = colData.GetEnumerator
    End Function
End Class

' Keeps a keyed collection of project records of type t, each stored under the string form of its
' integer ID. It offers lookup by ID or by position, removal, insertion and enumeration. Derived
' collections call Added or Inserted to store records. Added assigns an ID from GenerateID when
' the record has none, and it replaces any record already held under that ID. Lookups that miss
' return a fresh placeholder from cBlank rather than Nothing, so callers can read Title without a
' null check. Positions are treated as 1-based throughout.
Imports LibSpacejock

Public Class clsGenericYW3Base(Of t As {clsGenericYW3Iface, New})
    Implements IEnumerable

#Region "Members"

    ''' <summary>
    ''' Keyed by CStr(ID); every lookup, removal and add goes through that key or through a
    ''' position.
    ''' </summary>
    Friend colData As New clsCollection(Of t)

#End Region

#Region "Accessors"
    ''' <summary>
    ''' An unknown ID gives a new placeholder on each call; it is never stored, so changes made to
    ''' it are lost.
    ''' </summary>
    Default ReadOnly Property ByID(ID As Integer) As t
        Get
            If IDUsed(ID) Then
                Return colData.Item(CStr(ID))
            Else
                Return cBlank
            End If
        End Get
    End Property

    Public ReadOnly Property ByIndex(Index As Integer) As t
        Get
            ' Only the upper bound is checked here; an Index above Count gets the placeholder.
            If Index > Count Then
                Return cBlank
            End If
            Return colData.Item(Index)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            If colData Is Nothing Then
                Return 0
            End If
            Return colData.Count
        End Get
    End Property


    Public Function IDUsed(ID As Integer) As Boolean
        If colData.Contains(CStr(ID)) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns -1 unless 1 &lt;= Index &lt;= Count.
    ''' </summary>
    Public Function IDFromIndex(Index As Integer) As Integer
        If (Index > 0) And (Index <= colData.Count) Then
            Return colData.Item(Index).ID
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Scans by position and returns the first match, or -1 when no record has this ID.
    ''' </summary>
    Public Function IndexFromID(ID As Integer) As Integer
        Dim cCount As Integer = -1
        For n = 1 To colData.Count()
            If colData.Item(n).ID = ID Then
                cCount = n
                Exit For
            End If
        Next
        Return cCount
    End Function
#End Region

#Region "Public Methods"

    Public Sub Clear()

        Try

            ' Each record's own Clear runs before the collection is emptied; an exception stops
            ' the loop, but the collection is still cleared.
            For Each cObject As t In colData

                cObject.Clear()

            Next

        Catch ex As Exception

        End Try

        colData.Clear()

    End Sub

    Public Sub RemoveByID(ID As Integer)
        Try
            If IDUsed(ID) Then
                colData.Remove(CStr(ID))
            End If
        Catch ex As Exception

        End Try
    End Sub


    Public Sub RemoveByIndex(Index As Integer)
        If Index <= colData.Count Then
            colData.Remove(Index)
        End If
    End Sub

    Public Function Added(cObject As t) As Boolean

        Try
            ' IDs of 0 or below count as unset; for example, with held IDs 3 and 7 the record gets
            ' 8.
            If cObject.ID <= 0 Then
                cObject.ID = GenerateID()
            End If
        Catch ex As Exception

        End Try


        Try
            ' Drops any record already under this key, so the Add below does not meet a duplicate
            ' key.
            If IDUsed(cObject.ID) Then
                colData.Remove(CStr(cObject.ID))
            End If
        Catch ex As Exception

        End Try

        Try
            colData.Add(cObject, CStr(cObject.ID))
            Added = True

        Catch ex As Exception
            Added = False
        End Try

    End Function

    Public Function Inserted(cObject As t, BeforeIndex As Integer) As Boolean

        If cObject.ID <= 0 Then
            cObject.ID = GenerateID()
        End If

        Dim ii As Integer = colData.Count

        Try

            ' A BeforeIndex past the end adds with no position. No record already under this ID is
            ' removed first, and any exception from Add yields False.
            If BeforeIndex > ii Then
                colData.Add(cObject, CStr(cObject.ID))
            ElseIf BeforeIndex <= ii Then
                colData.Add(cObject, CStr(cObject.ID), BeforeIndex)
            End If

            Inserted = True

        Catch ex As Exception
            Inserted = False

        End Try

    End Function

#End Region

#Region "Private Methods"

    Private ReadOnly Property cBlank As t
        Get
            Dim cObject As New t
            cObject.Title = "N/A"
            Return cObject
        End Get
    End Property

    ''' <summary>
    ''' Returns the highest held ID plus one; an empty collection gives 1, since maxVal starts at 0.
    ''' </summary>
    Private Function GenerateID() As Integer
        Dim maxVal As Integer
        For Each cObject As t In colData
            If cObject.ID > maxVal Then maxVal = cObject.ID
        Next
        GenerateID = maxVal + 1
    End Function

#End Region

#Region "Enumerators"

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = colData.GetEnumerator
    End Function
#End Region

End Class

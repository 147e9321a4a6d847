' Keeps scene cards in a VB Collection keyed by each card's scene ID as text. Its index and key
' lookups return Nothing instead of throwing. Enumeration yields cards in insertion order.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Strings

Public Class clsSceneCard

    Public ScID As Integer
    Public Row As Integer
    Public Col As Integer
    Public VPID As Integer
    Public picScene As PictureBox
End Class

Public Class clsSceneCards
    Implements IEnumerable

    Private mvarCards As Collection

    Public Sub New()
        mvarCards = New Collection
    End Sub

    Public Sub Clear()
        mvarCards.Clear()
    End Sub

    Public Function Count() As Integer
        Return mvarCards.Count
    End Function

    Public Function Contains(ByVal ID As String) As Boolean
        Return mvarCards.Contains(ID)
    End Function

    Public Sub Add(ByVal SceneCard As clsSceneCard)

        ' ScID converts to its decimal text, so 42 becomes the key "42". An existing card with
        ' that key is removed first, so adding it again replaces the card and moves it to the end.
        Dim ID As String = SceneCard.ScID

        If mvarCards.Contains(ID) Then
            mvarCards.Remove(ID)
        End If

        mvarCards.Add(SceneCard, ID)
    End Sub

    ''' <summary>
    ''' The index is 1-based, as in a VB Collection, and an out-of-range index gives Nothing.
    ''' </summary>
    Public Function ItemByIndex(ByVal Index As Integer) As clsSceneCard
        Try
            ItemByIndex = mvarCards.Item(Index)
        Catch ex As Exception
            ItemByIndex = Nothing
        End Try
    End Function

    Public Function ItembyID(ByVal ID As String) As clsSceneCard
        Try
            ItembyID = mvarCards.Item(ID)
        Catch ex As Exception
            ItembyID = Nothing
        End Try
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mvarCards.GetEnumerator()
    End Function
End Class

' Replacement for the maker's support library (stubs/LibSpacejock): clsCollectionSubs (global cCol), collection helpers.
Namespace LibSpacejockWin

    Public Class clsCollectionSubs

        ''' <summary>A new collection holding the array's elements in order.</summary>
        Public Function ArrayToCollection(Of T)(ByVal Items As T()) As LibSpacejock.clsCollection(Of T)
            Dim Result As New LibSpacejock.clsCollection(Of T)
            If Items IsNot Nothing Then
                For Each Item As T In Items
                    Result.Add(Item)
                Next
            End If
            Return Result
        End Function

    End Class

End Namespace

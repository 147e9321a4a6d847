' Replacement for the maker's support library (stubs/LibSpacejock): clsColumns, the columns of an SJList (one per header cell).
Namespace LibSpacejockControls.CustomControls

    Public Class clsColumns

        Private ReadOnly mOwner As SJList

        Friend Sub New(ByVal Owner As SJList)
            mOwner = Owner
        End Sub

        ''' <summary>Number of columns: the cells of the list's header.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return mOwner.Header.Cells.Count
            End Get
        End Property

    End Class

End Namespace

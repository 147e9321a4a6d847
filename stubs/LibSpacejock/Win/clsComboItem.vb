' Replacement for the maker's support library (stubs/LibSpacejock): clsComboItem, a combo box entry carrying a record ID.
Namespace LibSpacejockWin

    ''' <summary>An entry of a combo box: the record's ID and the title the box shows.</summary>
    Public Class clsComboItem
        Public Property ID As Integer
        Public Property Title As String

        Public Sub New(ByVal ID As Integer, ByVal Title As String)
            Me.ID = ID
            Me.Title = Title
        End Sub

        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): RTB.Font, the font (name and size) the markup is
' written in when it is turned into RTF (clsRTF.MarkupToRTF).
Namespace LibSpacejock.RTB

    ''' <summary>
    ''' A font for RTF output that needs no display: only a name and a size in points.
    ''' </summary>
    Public Class Font
        Public Property Name As String
        Public Property Size As Single

        Public Sub New(ByVal Name As String, ByVal Size As Single)
            Me.Name = Name
            Me.Size = Size
        End Sub
    End Class

End Namespace

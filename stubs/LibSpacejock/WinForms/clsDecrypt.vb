' Replacement for the maker's support library (stubs/LibSpacejock): clsDecrypt – the reader of the stored
' registration name and serial (global cDecrypt).
' Stand-in for an outside service (registration): it decodes nothing and always returns an empty string.
Namespace LibSpacejockWin

    Public Class clsDecrypt

        ''' <summary>Decodes nothing: always returns "".</summary>
        Public Function DecryptWithUnwrapW(ByVal Stored As String) As String
            Return ""
        End Function

    End Class

End Namespace

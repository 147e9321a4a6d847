' Replacement for the maker's support library (stubs/LibSpacejock): clsProgress (the caller only creates it).
Namespace LibSpacejockWin

    Public Class clsProgress
    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): ConstPublic, the quote and dash characters.
Namespace LibSpacejock

    ''' <summary>
    ''' The "ascii_" characters are those of the Windows ANSI code page (Chr 34, 145-148, 150, 151),
    ''' given here by the Unicode characters that code page maps them to; the "unicode_" dashes are
    ''' the same dashes by their Unicode code points.
    ''' </summary>
    Public Module ConstPublic
        Public Const ascii_DblQuote As String = ChrW(34)
        Public Const ascii_FancyLeftQuote As String = ChrW(&H2018)
        Public Const ascii_FancyRightQuote As String = ChrW(&H2019)
        Public Const ascii_FancyLeftQuoteDbl As String = ChrW(&H201C)
        Public Const ascii_FancyRightQuoteDbl As String = ChrW(&H201D)
        Public Const ascii_NDash As String = ChrW(&H2013)
        Public Const ascii_MDash As String = ChrW(&H2014)
        Public Const unicode_NDash As String = ChrW(8211)
        Public Const unicode_MDash As String = ChrW(8212)
    End Module

End Namespace

' Turns third-person pronouns into first-person ones by applying a fixed list of literal,
' case-sensitive replacements, in order, to the whole text. Most patterns need a space before the
' word and a space, period or comma after it, so they match whole words only. At the start of the
' text or of a line, only the capitalised patterns without a leading space can match. Each step
' works on the output of the previous one, so the order of the list decides the outcome when
' patterns overlap.
Imports LibSpacejock.Compat
Public Class clsThirdToFirst

    Public Function ThirdToFirst(ByVal strMarkup As String) As String
        Try

            ' Example: "took his coat" becomes "took my coat", while "this" is left alone because
            ' the pattern needs a space before his.
            strMarkup = SearchReplace(strMarkup, " his ", " my ", True)
            strMarkup = SearchReplace(strMarkup, " he ", " I ", True)
            strMarkup = SearchReplace(strMarkup, " he'd ", " I'd ", True)
            ' The He'd form is listed separately because "He " needs a space right after He and so
            ' never matches He'd.
            strMarkup = SearchReplace(strMarkup, "He'd ", "I'd ", True)
            strMarkup = SearchReplace(strMarkup, "He ", "I ", True)
            strMarkup = SearchReplace(strMarkup, "His ", "My ", True)
            strMarkup = SearchReplace(strMarkup, " his ", " mine ", True)
            strMarkup = SearchReplace(strMarkup, " his.", " mine.", True)
            strMarkup = SearchReplace(strMarkup, " his,", " mine,", True)
            strMarkup = SearchReplace(strMarkup, " himself ", " myself ", True)
            strMarkup = SearchReplace(strMarkup, " himself.", " myself.", True)
            strMarkup = SearchReplace(strMarkup, " himself,", " myself,", True)

            ' Example: "saw him." becomes "saw me.", and "saw him, then" becomes "saw me, then".
            strMarkup = SearchReplace(strMarkup, " him ", " me ", True)
            strMarkup = SearchReplace(strMarkup, " him.", " me.", True)
            strMarkup = SearchReplace(strMarkup, " him,", " me,", True)

            strMarkup = SearchReplace(strMarkup, " themselves ", " ourselves ", True)
            strMarkup = SearchReplace(strMarkup, " themselves.", " ourselves.", True)
            strMarkup = SearchReplace(strMarkup, " themselves,", " ourselves,", True)

            ' Capitalised forms have no leading space, so they match at sentence starts; for
            ' example, "Their car" becomes "Our car".
            strMarkup = SearchReplace(strMarkup, "Their ", "Our ", True)
            strMarkup = SearchReplace(strMarkup, " their ", " our ", True)
            strMarkup = SearchReplace(strMarkup, " they ", " we ", True)
            strMarkup = SearchReplace(strMarkup, "They ", "We ", True)
            strMarkup = SearchReplace(strMarkup, "They'd ", "We'd ", True)
            strMarkup = SearchReplace(strMarkup, " them ", " us ", True)
            strMarkup = SearchReplace(strMarkup, " them,", " us,", True)
            strMarkup = SearchReplace(strMarkup, " them.", " us.", True)
            strMarkup = SearchReplace(strMarkup, ". He ", ". I ", True)
            Return strMarkup

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' When MatchCase is True the comparison is binary and case-sensitive; when False it is
    ''' case-insensitive text comparison. In both cases the search starts at position 1, and -1
    ''' replaces every occurrence. Every call above passes True.
    ''' </summary>
    Private Function SearchReplace(ByVal strMarkup As String, ByVal strFind As String, ByVal strReplaceWith As String, ByVal MatchCase As Boolean) As String
        If MatchCase = True Then
            strMarkup = CompatStd.Replace(strMarkup, strFind, strReplaceWith, 1, -1, CompatStd.CompareMethod.Binary)
        Else
            strMarkup = CompatStd.Replace(strMarkup, strFind, strReplaceWith, 1, -1, CompatStd.CompareMethod.Text)
        End If

        Return strMarkup
    End Function

End Class

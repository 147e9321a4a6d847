' Replacement for the maker's support library (stubs/LibSpacejock): LibSpacejock.SJSpell, the word list record and checking a text for spelling mistakes.
Namespace LibSpacejock.SJSpell

    ''' <summary>A word list file and whether it is switched on.</summary>
    Public Class clsDict
        Public Property Filename As String
        Public Property Active As Boolean

        Public Sub New(ByVal Filename As String, ByVal Active As Boolean)
            Me.Filename = Filename
            Me.Active = Active
        End Sub
    End Class

    Public Module modSpellCheckRTF

        ''' <summary>
        ''' The misspelt words of Text (by the global spell checker cSpell): 0-based place and length of each, in order.
        ''' Empty while no word list is loaded.
        ''' </summary>
        Public Function SpellCheckPlainText(ByVal Text As String) As LibSpacejock.clsCollection(Of LibSpacejock.clsTextMatch)
            Dim Result As New LibSpacejock.clsCollection(Of LibSpacejock.clsTextMatch)
            Dim Spell As LibSpacejockWin.clsSpell = LibSpacejockWin.Globals.modGlobalsWin.cSpell
            If Not Spell.DictAvailable Then Return Result
            For Each m As LibSpacejock.clsTextMatch In Spell.Mistakes(Text)
                Result.Add(m)
            Next
            Return Result
        End Function

    End Module

End Namespace

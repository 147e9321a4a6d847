' Replacement for the maker's support library (stubs/LibSpacejock): SJFile.modInputBox, an InputBox whose default answer
' is passed as Default (the name the callers use).
Namespace LibSpacejock.SJFile

    Public Module modInputBox
        ''' <summary>
        ''' Asks for one line of text; returns what was typed, or "" when the box is cancelled.
        ''' </summary>
        Public Function InputBox(ByVal Prompt As String, Optional ByVal Title As String = "", Optional ByVal [Default] As String = "", Optional ByVal XPos As Integer = -1, Optional ByVal YPos As Integer = -1) As String
            Return Microsoft.VisualBasic.Interaction.InputBox(Prompt, Title, [Default], XPos, YPos)
        End Function
    End Module

End Namespace

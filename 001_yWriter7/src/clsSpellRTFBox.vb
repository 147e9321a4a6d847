' Colours misspelt words in a RichTextBox. The whole text is first reset to the foreground colour,
' then each space-separated word of a punctuation-cleaned copy is checked with cSpell and, if
' rejected, selected and recoloured. StorePos and RestorePos share CurrentPos, so the caret is
' saved before any selection moves and is put back, with focus, at the end.
Imports System.Windows.Forms

Public Class clsSpellRTFBox

    Private CurrentPos As Integer = 0

    Public Sub SpellCheckRichText(ByVal txtMain As RichTextBox, ByVal FGColour As Color, ByVal Spellingcolour As Color)

        ' Without a dictionary the method only logs a message and returns, leaving the colours
        ' unchanged.
        If Not LibSpacejockWin.Globals.modGlobals.cSpell.DictAvailable Then
            LibSpacejockWin.Globals.modGlobals.cLog.Add("No dictionaries found. Can't spell check")
            Exit Sub
        End If

        ' Format the complete text with FGColour
        ' Then go through the  whole text. We format words not in the spell library with Spellingcolour 

        Try
            txtMain.SuspendLayout()

            StorePos(txtMain)

            txtMain.Select(0, txtMain.Text.Length)
            txtMain.SelectionColor = FGColour
            txtMain.Select(0, 0)

            Dim strWholeText As String = txtMain.Text
            ' Word offsets are taken from this cleaned copy, so they line up with the box only
            ' where cleaning keeps character positions unchanged.
            strWholeText = LibSpacejockWin.Globals.modGlobals.cSpell.CleanPunctuationF(strWholeText)

            ' Go through text

            Dim WordPos As Long
            Dim NextPos As Long = 1

            Do Until NextPos = 0
                WordPos = NextPos
                ' InStr is 1-based, and the 1-based position of a space equals the 0-based box
                ' index of the next word's first character. For "Hello wrold", NextPos becomes 6,
                ' so the next pass takes Mid from 6, trims " wrold" and selects index 6 for 5
                ' characters. When no space is left, the last word is handled and the loop test
                ' then ends the walk.
                NextPos = InStr(CInt(NextPos + 1), strWholeText, " ", CompareMethod.Text)

                Dim sWord As String
                If NextPos = 0 Then
                    ' Last word
                    sWord = Mid(strWholeText, CInt(WordPos))
                Else
                    ' Intermediate word
                    sWord = Mid(strWholeText, CInt(WordPos), CInt(NextPos - WordPos))
                End If

                sWord = sWord.Trim()

                Dim WordLength As Integer = sWord.Length

                If sWord <> "" Then
                    ' The first word starts at index 0, so its start is moved there before any
                    ' leading quotes are counted.
                    If WordPos = 1 Then WordPos = 0
                    ' Leading apostrophes move the start right and shorten the length, and
                    ' trailing ones shorten it too. For example, 'word' ends as start+1 with
                    ' length 4.
                    Do Until Not sWord.StartsWith("'")
                        sWord = sWord.Substring(1)
                        WordPos += 1
                        WordLength -= 1
                    Loop

                    Do Until Not sWord.EndsWith("'")
                        sWord = sWord.Substring(0, sWord.Length - 1)
                        WordLength -= 1
                    Loop

                    If sWord <> "" Then
                        If Not LibSpacejockWin.Globals.modGlobals.cSpell.WordOK(sWord) Then
                            If WordPos = 0 Then
                                ' First word
                                txtMain.Select(0, WordLength)
                            Else
                                ' Intermediate word
                                txtMain.Select(CInt(WordPos), WordLength)
                            End If
                            txtMain.SelectionColor = Spellingcolour
                        End If
                    End If
                End If
            Loop

            txtMain.Select(0, 0)

            RestorePos(txtMain)

            txtMain.ResumeLayout()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub StorePos(ByVal txtMain As RichTextBox)
        ' Errors are ignored, so a failed read leaves the earlier CurrentPos in place.
        On Error Resume Next
        CurrentPos = txtMain.SelectionStart
    End Sub

    Private Sub RestorePos(ByVal txtMain As RichTextBox)
        On Error Resume Next
        txtMain.Select(0, 0)
        txtMain.SelectionStart = CurrentPos
        txtMain.Focus()
    End Sub
End Class

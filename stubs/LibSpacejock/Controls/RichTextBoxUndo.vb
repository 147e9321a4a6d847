' Replacement for the maker's support library (stubs/LibSpacejock): RichTextBoxUndo, the scene editor's text box.
Namespace LibSpacejockControls

    ''' <summary>The editor's RichTextBox; Undo, Redo, CanUndo, CanRedo and ClearUndo are the RichTextBox's own.</summary>
    Public Class RichTextBoxUndo
        Inherits RichTextBox

        ''' <summary>Writes the state of the undo list to the debug output.</summary>
        Public Sub DebugList()
            Debug.WriteLine("RichTextBoxUndo " & Name & ": CanUndo=" & CanUndo & " (" & UndoActionName & "), CanRedo=" & CanRedo & " (" & RedoActionName & ")")
        End Sub

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): RichTextBoxUndo, the scene editor's text box.
Namespace LibSpacejockControls

    ''' <summary>The editor's RichTextBox; Undo, Redo, CanUndo, CanRedo and ClearUndo are the RichTextBox's own.</summary>
    Public Class RichTextBoxUndo
        Inherits RichTextBox

        ''' <summary>
        ''' The RTF as Mono's writer should give it (escapes repaired, paragraph alignment kept); the RTF set has the
        ''' extra \par that Mono's writer puts at the end taken off, so reading and writing back adds no line.
        ''' </summary>
        Public Shadows Property Rtf As String
            Get
                Return LibSpacejock.modMonoRtfRepair.MonoRtfWithAlignment(Me)
            End Get
            Set(ByVal value As String)
                MyBase.Rtf = LibSpacejock.modMonoRtfRepair.RepairMonoRtf(value, True)
            End Set
        End Property

        ''' <summary>The selection's RTF repaired, without the extra \par that Mono's writer puts at its end.</summary>
        Public Shadows Property SelectedRtf As String
            Get
                Return LibSpacejock.modMonoRtfRepair.RepairMonoRtf(MyBase.SelectedRtf, True)
            End Get
            Set(ByVal value As String)
                MyBase.SelectedRtf = value
            End Set
        End Property

        ''' <summary>Writes the state of the undo list to the debug output.</summary>
        Public Sub DebugList()
            Debug.WriteLine("RichTextBoxUndo " & Name & ": CanUndo=" & CanUndo & " (" & UndoActionName & "), CanRedo=" & CanRedo & " (" & RedoActionName & ")")
        End Sub

    End Class

End Namespace

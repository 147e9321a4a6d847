' Replacement for the maker's support library (stubs/LibSpacejock): RichTextBoxUndo, the scene editor's text box.
Namespace LibSpacejockControls

    ''' <summary>
    ''' The editor's RichTextBox, with an undo list of its own: a step is an edit of the user's (a run of typing, or
    ''' the selection's text replaced: paste, cut, a command), kept as the text and selection before it. Text the
    ''' program sets through Rtf (loading, spelling and name marks) is no step; when it changes the text itself the
    ''' list is cleared, so undo never brings back text from before it.
    ''' </summary>
    Public Class RichTextBoxUndo
        Inherits RichTextBox

        ''' <summary>The RTF and the selection before a step.</summary>
        Private Class State
            Public Rtf As String
            Public Start As Integer
            Public Length As Integer
        End Class

        Private ReadOnly UndoSteps As New Stack(Of State)
        Private ReadOnly RedoSteps As New Stack(Of State)
        ' Typing: the last step is typing that ended at TypedTo, and more typing there goes on the same step.
        Private Typing As Boolean
        Private TypedTo As Integer
        ' InStep: a step is running; Edited: the text changed during it.
        Private InStep As Boolean
        Private Edited As Boolean
        ' A font set at the caret for the text typed next (Bold with nothing selected); a move of the caret drops it.
        Private CaretFont As Font

        ''' <summary>
        ''' The RTF as Mono's writer should give it (escapes repaired, paragraph alignment kept); the RTF set has the
        ''' extra \par that Mono's writer puts at the end taken off, so reading and writing back adds no line.
        ''' </summary>
        Public Shadows Property Rtf As String
            Get
                ' Reading moves the caret, which drops the font set at it: it is set again.
                Dim Caret As Font = CaretFont
                Rtf = LibSpacejock.modMonoRtfRepair.MonoRtfWithAlignment(Me)
                If Caret IsNot Nothing Then SelectionFont = Caret
            End Get
            Set(ByVal value As String)
                Dim Before As String = Text
                MyBase.Rtf = LibSpacejock.modMonoRtfRepair.RepairMonoRtf(value, True)
                If Text <> Before Then ClearUndo()
            End Set
        End Property

        ''' <summary>The selection's RTF repaired, without the extra \par that Mono's writer puts at its end.</summary>
        Public Shadows Property SelectedRtf As String
            Get
                Return LibSpacejock.modMonoRtfRepair.RepairMonoRtf(MyBase.SelectedRtf, True)
            End Get
            Set(ByVal value As String)
                AsStep(Sub() MyBase.SelectedRtf = value, False)
            End Set
        End Property

        Public Overrides Property SelectedText As String
            Get
                Return MyBase.SelectedText
            End Get
            Set(ByVal value As String)
                AsStep(Sub() MyBase.SelectedText = value, False)
            End Set
        End Property

        ''' <summary>A font set on a selection is a step; one set at the caret is kept for the text typed next.</summary>
        Public Shadows Property SelectionFont As Font
            Get
                Return If(CaretFont, MyBase.SelectionFont)
            End Get
            Set(ByVal value As Font)
                If SelectionLength > 0 Then
                    AsStep(Sub() MyBase.SelectionFont = value, False, True)
                Else
                    MyBase.SelectionFont = value
                    CaretFont = value
                End If
            End Set
        End Property

        Public Shadows Property SelectionAlignment As HorizontalAlignment
            Get
                Return MyBase.SelectionAlignment
            End Get
            Set(ByVal value As HorizontalAlignment)
                AsStep(Sub() MyBase.SelectionAlignment = value, False, True)
            End Set
        End Property

        Public Shadows ReadOnly Property CanUndo As Boolean
            Get
                Return UndoSteps.Count > 0
            End Get
        End Property

        Public Shadows ReadOnly Property CanRedo As Boolean
            Get
                Return RedoSteps.Count > 0
            End Get
        End Property

        ''' <summary>Takes back the last step: the text and selection before it come back.</summary>
        Public Shadows Sub Undo()
            If UndoSteps.Count = 0 Then Exit Sub
            RedoSteps.Push(Current())
            Restore(UndoSteps.Pop())
        End Sub

        ''' <summary>Puts back the step last taken back.</summary>
        Public Shadows Sub Redo()
            If RedoSteps.Count = 0 Then Exit Sub
            UndoSteps.Push(Current())
            Restore(RedoSteps.Pop())
        End Sub

        Public Shadows Sub ClearUndo()
            UndoSteps.Clear()
            RedoSteps.Clear()
            Typing = False
        End Sub

        ''' <summary>Writes the state of the undo list to the debug output.</summary>
        Public Sub DebugList()
            Debug.WriteLine("RichTextBoxUndo " & Name & ": CanUndo=" & CanUndo & " (" & UndoSteps.Count & "), CanRedo=" & CanRedo & " (" & RedoSteps.Count & ")")
        End Sub

        ''' <summary>
        ''' Keys are steps: a character (WM_CHAR), and Delete, Back, Tab and the paste and cut keys (WM_KEYDOWN). Without
        ''' Ctrl or Alt they are typing.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Dim Key As Keys = If(m.Msg = &H100, CType(m.WParam.ToInt32(), Keys), Keys.None)
            If m.Msg <> &H102 AndAlso Array.IndexOf({Keys.Delete, Keys.Back, Keys.Tab, Keys.Insert, Keys.X, Keys.V}, Key) < 0 Then
                MyBase.WndProc(m)
                Exit Sub
            End If
            Dim Msg As Message = m
            AsStep(Sub() MyBase.WndProc(Msg), (ModifierKeys And (Keys.Control Or Keys.Alt)) = Keys.None)
            m = Msg
        End Sub

        Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
            CaretFont = Nothing
            MyBase.OnSelectionChanged(e)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Edited = True
            MyBase.OnTextChanged(e)
        End Sub

        ''' <summary>
        ''' Runs Edit, an edit of the user's, as a step of the undo list when it changes the text or is a format
        ''' (Formats); typing (Typed) at the caret where the last typing ended goes on that step.
        ''' </summary>
        Private Sub AsStep(ByVal Edit As Action, ByVal Typed As Boolean, Optional ByVal Formats As Boolean = False)
            If InStep Then
                Edit()
                Exit Sub
            End If
            Dim GoesOn As Boolean = Typed AndAlso Typing AndAlso SelectionStart = TypedTo AndAlso SelectionLength = 0
            Dim Before As State = If(GoesOn, Nothing, Current())
            InStep = True
            Edited = False
            Try
                Edit()
            Finally
                InStep = False
            End Try
            If Not Edited AndAlso Not Formats Then Exit Sub
            If Not GoesOn Then
                UndoSteps.Push(Before)
                RedoSteps.Clear()
            End If
            Typing = Typed
            TypedTo = SelectionStart
        End Sub

        Private Function Current() As State
            Return New State With {.Rtf = Rtf, .Start = SelectionStart, .Length = SelectionLength}
        End Function

        Private Sub Restore(ByVal Saved As State)
            MyBase.Rtf = LibSpacejock.modMonoRtfRepair.RepairMonoRtf(Saved.Rtf, True)
            [Select](Saved.Start, Saved.Length)
            Typing = False
            OnTextChanged(EventArgs.Empty)
        End Sub

    End Class

End Namespace

' Replacement for the maker's support library (stubs/LibSpacejock): clsGetDate (global cGetDate), asking the user for a date.
Namespace LibSpacejockWin

    Public Class clsGetDate

        ''' <summary>
        ''' Shows a date picker titled Prompt, starting at DefaultDate (today when that is out of the picker's range);
        ''' returns the picked date, or DateTime.FromOADate(0) when the user cancels.
        ''' </summary>
        Public Function GetDate(ByVal Prompt As String, ByVal DefaultDate As Date) As Date
            Using Picker As New DateTimePicker
                Picker.Format = DateTimePickerFormat.Long
                Picker.Width = 240
                If DefaultDate >= DateTimePicker.MinimumDateTime AndAlso DefaultDate <= DateTimePicker.MaximumDateTime Then
                    Picker.Value = DefaultDate
                Else
                    Picker.Value = Date.Today
                End If
                If ShowPickerDialog(Prompt, Picker) Then Return Picker.Value.Date
                Return DateTime.FromOADate(0)
            End Using
        End Function

        ''' <summary>
        ''' Shows Picker in a small dialog titled Title with OK and Cancel under it (the time dialog's too); True on OK.
        ''' </summary>
        Friend Shared Function ShowPickerDialog(ByVal Title As String, ByVal Picker As DateTimePicker) As Boolean
            Using f As New Form, OK As New Button, Cancel As New Button
                f.Text = Title
                f.FormBorderStyle = FormBorderStyle.FixedDialog
                f.MaximizeBox = False
                f.MinimizeBox = False
                f.ShowInTaskbar = False
                f.StartPosition = FormStartPosition.CenterParent
                Picker.Location = New Point(8, 8)
                OK.Text = "OK"
                OK.DialogResult = DialogResult.OK
                Cancel.Text = "Cancel"
                Cancel.DialogResult = DialogResult.Cancel
                OK.Location = New Point(8, Picker.Bottom + 12)
                Cancel.Location = New Point(OK.Right + 8, OK.Top)
                f.Controls.Add(Picker)
                f.Controls.Add(OK)
                f.Controls.Add(Cancel)
                f.AcceptButton = OK
                f.CancelButton = Cancel
                f.ClientSize = New Size(Math.Max(Picker.Right, Cancel.Right) + 8, OK.Bottom + 8)
                Dim Answer As Boolean = f.ShowDialog() = DialogResult.OK
                f.Controls.Remove(Picker)
                Return Answer
            End Using
        End Function

    End Class

End Namespace

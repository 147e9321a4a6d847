' Replacement for the maker's support library (stubs/LibSpacejock): clsGetTime (global cGetTime), asking the user for a time of day.
Namespace LibSpacejockWin

    Public Class clsGetTime

        ''' <summary>
        ''' Shows a time picker starting at DefaultTime (with seconds when ShowSeconds) titled Prompt; returns the picked
        ''' time on DefaultTime's day, or DateTime.FromOADate(0) when the user cancels.
        ''' </summary>
        Public Function GetTime(ByVal DefaultTime As Date, ByVal ShowSeconds As Boolean, ByVal Prompt As String) As Date
            Using f As New Form, Picker As New DateTimePicker, OK As New Button, Cancel As New Button
                f.Text = If(Prompt = "", "Time", Prompt)
                f.FormBorderStyle = FormBorderStyle.FixedDialog
                f.MaximizeBox = False
                f.MinimizeBox = False
                f.ShowInTaskbar = False
                f.StartPosition = FormStartPosition.CenterParent
                Picker.Format = DateTimePickerFormat.Custom
                Picker.CustomFormat = If(ShowSeconds, "HH:mm:ss", "HH:mm")
                Picker.ShowUpDown = True
                Picker.Location = New Point(8, 8)
                Picker.Width = 120
                Dim Day As Date = DefaultTime.Date
                If Day < DateTimePicker.MinimumDateTime Then Day = Date.Today
                Picker.Value = Day.Add(DefaultTime.TimeOfDay)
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
                f.ClientSize = New Size(Cancel.Right + 8, OK.Bottom + 8)
                If f.ShowDialog() = DialogResult.OK Then
                    Dim t As TimeSpan = Picker.Value.TimeOfDay
                    If Not ShowSeconds Then t = New TimeSpan(t.Hours, t.Minutes, 0)
                    Return DefaultTime.Date.Add(t)
                End If
                Return DateTime.FromOADate(0)
            End Using
        End Function

    End Class

End Namespace

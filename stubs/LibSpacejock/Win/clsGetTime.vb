' Replacement for the maker's support library (stubs/LibSpacejock): clsGetTime (global cGetTime), asking the user for a time of day.
Namespace LibSpacejockWin

    Public Class clsGetTime

        ''' <summary>
        ''' Shows a time picker starting at DefaultTime (with seconds when ShowSeconds) titled Prompt; returns the picked
        ''' time on DefaultTime's day, or DateTime.FromOADate(0) when the user cancels.
        ''' </summary>
        Public Function GetTime(ByVal DefaultTime As Date, ByVal ShowSeconds As Boolean, ByVal Prompt As String) As Date
            Using Picker As New DateTimePicker
                Picker.Format = DateTimePickerFormat.Custom
                Picker.CustomFormat = If(ShowSeconds, "HH:mm:ss", "HH:mm")
                Picker.ShowUpDown = True
                Picker.Width = 120
                Dim Day As Date = DefaultTime.Date
                If Day < DateTimePicker.MinimumDateTime Then Day = Date.Today
                Picker.Value = Day.Add(DefaultTime.TimeOfDay)
                If clsGetDate.ShowPickerDialog(If(Prompt = "", "Time", Prompt), Picker) Then
                    Dim t As TimeSpan = Picker.Value.TimeOfDay
                    If Not ShowSeconds Then t = New TimeSpan(t.Hours, t.Minutes, 0)
                    Return DefaultTime.Date.Add(t)
                End If
                Return DateTime.FromOADate(0)
            End Using
        End Function

    End Class

End Namespace

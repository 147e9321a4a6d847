' Replacement for the maker's support library (stubs/LibSpacejock): clsGetDate (global cGetDate), asking the user for a date.
Namespace LibSpacejockWin

    Public Class clsGetDate

        ''' <summary>
        ''' Shows a calendar with Prompt as the title, starting at DefaultDate; returns the picked date, or
        ''' DateTime.FromOADate(0) when the user cancels.
        ''' </summary>
        Public Function GetDate(ByVal Prompt As String, ByVal DefaultDate As Date) As Date
            Using f As New Form, Cal As New MonthCalendar, OK As New Button, Cancel As New Button
                f.Text = Prompt
                f.FormBorderStyle = FormBorderStyle.FixedDialog
                f.MaximizeBox = False
                f.MinimizeBox = False
                f.ShowInTaskbar = False
                f.StartPosition = FormStartPosition.CenterParent
                Cal.MaxSelectionCount = 1
                Cal.Location = New Point(8, 8)
                If DefaultDate >= Cal.MinDate AndAlso DefaultDate <= Cal.MaxDate Then Cal.SetDate(DefaultDate)
                AddHandler Cal.DateSelected, Sub() f.DialogResult = DialogResult.OK
                OK.Text = "OK"
                OK.DialogResult = DialogResult.OK
                Cancel.Text = "Cancel"
                Cancel.DialogResult = DialogResult.Cancel
                f.Controls.Add(Cal)
                Dim Size As Size = Cal.GetPreferredSize(Size.Empty)
                OK.Location = New Point(8, Size.Height + 16)
                Cancel.Location = New Point(OK.Right + 8, OK.Top)
                f.Controls.Add(OK)
                f.Controls.Add(Cancel)
                f.AcceptButton = OK
                f.CancelButton = Cancel
                f.ClientSize = New Size(Math.Max(Size.Width, Cancel.Right) + 16, OK.Bottom + 8)
                If f.ShowDialog() = DialogResult.OK Then Return Cal.SelectionStart.Date
                Return DateTime.FromOADate(0)
            End Using
        End Function

    End Class

End Namespace

''' <summary>
''' Form with empty handlers for its load and list-view selection events.
''' </summary>
Public Class frmDictionaries

    Private Sub frmDictionaries_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
    End Sub

End Class

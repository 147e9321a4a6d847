''' <summary>
''' Form whose OK and Cancel buttons are wired to click handlers that contain no statements.
''' </summary>
Public Class frmChapterPrintSetup

	Private Sub cmdCancel_Click( sender As Object,  e As System.EventArgs) Handles cmdCancel.Click

	End Sub

	Private Sub cmdOk_Click( sender As Object,  e As System.EventArgs) Handles cmdOk.Click

	End Sub
End Class

' Replacement for the maker's support library (stubs/LibSpacejock): frmSetFontSize – sets the size of the user
' interface font (setting "UIFontSize", whole points, which the UI font, global cUIFont, is built from).
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin

    Public Class frmSetFontSize
        Inherits Form

        Private Const UIFontSizeSetting As String = "UIFontSize"

        Private ReadOnly numSize As New NumericUpDown
        Private ReadOnly lblSample As New Label
        Private WithEvents cmdOK As New Button
        Private WithEvents cmdCancel As New Button

        Public Sub New()
            Text = "User Interface Font Size"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(300, 130)

            Dim lblSize As New Label With {.Text = "Font size", .Location = New Point(10, 14), .AutoSize = True}
            numSize.SetBounds(90, 10, 70, 22)
            numSize.Minimum = 6
            numSize.Maximum = 24
            Dim current As Decimal = CDec(Math.Round(Globals.modGlobalsWin.cUIFont.UIFont.SizeInPoints))
            numSize.Value = Math.Max(numSize.Minimum, Math.Min(numSize.Maximum, current))
            AddHandler numSize.ValueChanged, AddressOf ShowSample

            lblSample.Text = "Sample text"
            lblSample.SetBounds(10, 42, 280, 40)
            lblSample.TextAlign = ContentAlignment.MiddleLeft

            cmdOK.Text = "OK"
            cmdOK.SetBounds(134, 98, 75, 24)
            cmdCancel.Text = "Cancel"
            cmdCancel.SetBounds(215, 98, 75, 24)
            Controls.AddRange(New Control() {lblSize, numSize, lblSample, cmdOK, cmdCancel})
            AcceptButton = cmdOK
            CancelButton = cmdCancel
            ShowSample(Nothing, EventArgs.Empty)
        End Sub

        Private Sub ShowSample(ByVal sender As Object, ByVal e As EventArgs)
            lblSample.Font = New Font(Control.DefaultFont.FontFamily, CSng(numSize.Value))
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            CoreGlobals.cSettings.sSet(UIFontSizeSetting, CInt(numSize.Value))
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class

End Namespace

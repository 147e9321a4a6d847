' Replacement for the maker's support library (stubs/LibSpacejock): frmReg – the registration dialog.
' Stand-in for an outside service (registration): it only stores what is typed (settings RegName and RegSer);
' nothing is checked here, and the check (clsReg) always refuses.
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin

    Public Class frmReg
        Inherits Form

        Private ReadOnly txtName As New TextBox
        Private ReadOnly txtSerial As New TextBox
        Private WithEvents cmdOK As New Button
        Private WithEvents cmdCancel As New Button

        Public Sub New(ByVal ProductCode As String, ByVal ProductName As String)
            Text = "Register " & ProductName
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(400, 130)

            Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 3, .Padding = New Padding(8)}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 90))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            grid.Controls.Add(New Label With {.Text = "Name", .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, 0)
            txtName.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            grid.Controls.Add(txtName, 1, 0)
            grid.Controls.Add(New Label With {.Text = "Serial", .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, 1)
            txtSerial.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            grid.Controls.Add(txtSerial, 1, 1)
            Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill}
            cmdCancel.Text = "Cancel"
            cmdOK.Text = "OK"
            buttons.Controls.Add(cmdCancel)
            buttons.Controls.Add(cmdOK)
            grid.Controls.Add(buttons, 0, 2)
            grid.SetColumnSpan(buttons, 2)
            Controls.Add(grid)
            AcceptButton = cmdOK
            CancelButton = cmdCancel

            txtName.Text = CStr(CoreGlobals.cSettings.sGet("RegName", ""))
            txtSerial.Text = CStr(CoreGlobals.cSettings.sGet("RegSer", ""))
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            ' Stored exactly as typed.
            CoreGlobals.cSettings.sSet("RegName", txtName.Text)
            CoreGlobals.cSettings.sSet("RegSer", txtSerial.Text)
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class

End Namespace

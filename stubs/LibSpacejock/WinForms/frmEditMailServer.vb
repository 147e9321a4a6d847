' Replacement for the maker's support library (stubs/LibSpacejock): frmEditMailServer – dialog that edits one SMTP
' server record (address, port, SSL, login).
' Stand-in for an outside service (e-mail): part of the SMTP configuration; nothing is sent from here.
Imports LibSpacejock.SJMail

Namespace LibSpacejockWin

    Public Class frmEditMailServer
        Inherits Form

        Private mServer As clsServer
        Private mCancelled As Boolean = True

        Private ReadOnly txtAddress As New TextBox
        Private ReadOnly numPort As New NumericUpDown
        Private ReadOnly chkSSL As New CheckBox
        Private ReadOnly txtUsername As New TextBox
        Private ReadOnly txtPassword As New TextBox
        Private WithEvents cmdOK As New Button
        Private WithEvents cmdCancel As New Button

        Public Sub New()
            Text = "SMTP Mail Server"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(380, 210)

            Dim grid As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 6, .Padding = New Padding(8)}
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            grid.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            AddRow(grid, 0, "Server address", txtAddress)
            numPort.Minimum = 1
            numPort.Maximum = 65535
            numPort.Value = 25
            AddRow(grid, 1, "Port", numPort)
            chkSSL.Text = "Server requires SSL"
            chkSSL.AutoSize = True
            AddRow(grid, 2, "", chkSSL)
            AddRow(grid, 3, "User name", txtUsername)
            txtPassword.UseSystemPasswordChar = True
            AddRow(grid, 4, "Password", txtPassword)

            Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Fill, .AutoSize = True}
            cmdCancel.Text = "Cancel"
            cmdOK.Text = "OK"
            buttons.Controls.Add(cmdCancel)
            buttons.Controls.Add(cmdOK)
            grid.Controls.Add(buttons, 0, 5)
            grid.SetColumnSpan(buttons, 2)
            Controls.Add(grid)

            AcceptButton = cmdOK
            CancelButton = cmdCancel
        End Sub

        Private Shared Sub AddRow(ByVal grid As TableLayoutPanel, ByVal row As Integer, ByVal caption As String, ByVal ctl As Control)
            Dim lbl As New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left}
            ctl.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            grid.Controls.Add(lbl, 0, row)
            grid.Controls.Add(ctl, 1, row)
        End Sub

        ''' <summary>True unless the dialog was closed with OK.</summary>
        Public ReadOnly Property Cancelled As Boolean
            Get
                Return mCancelled
            End Get
        End Property

        ''' <summary>Shows the server in the dialog; OK writes the fields back into the same record.
        ''' ShowPassword shows the password as plain text.</summary>
        Public Sub DataToForm(ByVal Server As clsServer, ByVal ShowPassword As Boolean)
            mServer = Server
            txtAddress.Text = Server.Address
            numPort.Value = Math.Max(numPort.Minimum, Math.Min(numPort.Maximum, Server.Port))
            chkSSL.Checked = Server.SSLRqd
            txtUsername.Text = Server.Username
            txtPassword.Text = Server.Password
            txtPassword.UseSystemPasswordChar = Not ShowPassword
        End Sub

        Private Sub FormToData()
            If mServer Is Nothing Then mServer = New clsServer
            mServer.Address = txtAddress.Text.Trim
            mServer.Port = CInt(numPort.Value)
            mServer.SSLRqd = chkSSL.Checked
            mServer.Username = txtUsername.Text.Trim
            mServer.Password = txtPassword.Text
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            FormToData()
            mCancelled = False
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            mCancelled = True
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class

End Namespace

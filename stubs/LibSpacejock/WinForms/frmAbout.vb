' Replacement for the maker's support library (stubs/LibSpacejock): frmAbout – the About box (program title and
' version, and a link that the program turns into its Register link).
Namespace LibSpacejockWin

    Public Class frmAbout
        Inherits Form

        Private ReadOnly lblTitle As New Label
        Private ReadOnly lblVersion As New Label
        Private WithEvents lnkDonate As New LinkLabel
        Private WithEvents cmdOK As New Button
        Private mLinkURL As String = "http://www.author.example/Donate.html"

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(360, 170)

            Dim title As String = Global.LibSpacejockWin.App.App.Title()
            Text = "About " & title

            Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .Padding = New Padding(12), .WrapContents = False}
            lblTitle.Text = title
            lblTitle.AutoSize = True
            lblTitle.Font = New Font(lblTitle.Font.FontFamily, 14, FontStyle.Bold)
            lblVersion.Text = "Version " & Global.LibSpacejockWin.App.App.Version()
            lblVersion.AutoSize = True
            lnkDonate.Text = "Donate"
            lnkDonate.AutoSize = True
            lnkDonate.Margin = New Padding(3, 12, 3, 12)
            cmdOK.Text = "OK"
            panel.Controls.Add(lblTitle)
            panel.Controls.Add(lblVersion)
            panel.Controls.Add(lnkDonate)
            panel.Controls.Add(cmdOK)
            Controls.Add(panel)
            AcceptButton = cmdOK
            CancelButton = cmdOK
        End Sub

        ''' <summary>Turns the Donate link into "Register ProgName", opening URL.</summary>
        Public Sub ChangeDonateToRegister(ByVal URL As String, ByVal ProgName As String)
            mLinkURL = URL
            lnkDonate.Text = "Register " & ProgName
        End Sub

        Private Sub lnkDonate_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkDonate.LinkClicked
            Call New clsWWW().WebSiteVisit(mLinkURL)
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            Close()
        End Sub

    End Class

End Namespace

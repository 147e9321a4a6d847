' Replacement for the maker's support library (stubs/LibSpacejock): frmSplash – the startup splash screen (the
' program's image with a one-line progress message under it).
Namespace LibSpacejockWin

    Public Class frmSplash
        Inherits Form

        Private ReadOnly picSplash As New PictureBox
        Private ReadOnly lblStatus As New Label

        Public Sub New(ByVal SplashImage As Image)
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            BackColor = Color.White

            Dim imgSize As Size = If(SplashImage Is Nothing, New Size(400, 250), SplashImage.Size)
            picSplash.Image = SplashImage
            picSplash.SizeMode = PictureBoxSizeMode.Zoom
            picSplash.Dock = DockStyle.Fill
            lblStatus.Dock = DockStyle.Bottom
            lblStatus.Height = 24
            lblStatus.TextAlign = ContentAlignment.MiddleCenter
            Controls.Add(picSplash)
            Controls.Add(lblStatus)
            ClientSize = New Size(imgSize.Width, imgSize.Height + lblStatus.Height)
        End Sub

        ''' <summary>Shows the message and repaints at once (the caller is busy on the UI thread).</summary>
        Public Sub UpdateSplash(ByVal Message As String)
            lblStatus.Text = Message
            lblStatus.Refresh()
        End Sub

        Public Sub DoHide()
            Hide()
        End Sub

    End Class

End Namespace

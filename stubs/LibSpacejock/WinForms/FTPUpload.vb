' Replacement for the maker's support library (stubs/LibSpacejock): FTPUpload – the FTP sites kept in the data
' folder (FTPSites.xml), the dialog that edits them, and the upload of a backup file.
' Stand-in for an outside service (FTP backup): files go to the configured site with FtpWebRequest (tried against
' Debian's python3-pyftpdlib on 127.0.0.1).
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Xml.Linq
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin.FTPUpload

    ''' <summary>One FTP site: a name for the menu, the server, the login and the folder to upload into.</summary>
    Public Class clsSite
        Public Property Name As String = ""
        Public Property Host As String = ""
        Public Property Port As Integer = 21
        Public Property Username As String = ""
        Public Property Password As String = ""
        Public Property RemoteFolder As String = ""
        Public Property Passive As Boolean = True

        Friend Function ToXML() As XElement
            Return New XElement("Site",
                                New XElement("Name", Name), New XElement("Host", Host), New XElement("Port", Port),
                                New XElement("Username", Username), New XElement("Password", Password),
                                New XElement("RemoteFolder", RemoteFolder), New XElement("Passive", Passive))
        End Function

        Friend Shared Function FromXML(ByVal x As XElement) As clsSite
            Dim s As New clsSite
            s.Name = Value(x, "Name", "")
            s.Host = Value(x, "Host", "")
            s.Port = CInt(Val(Value(x, "Port", "21")))
            s.Username = Value(x, "Username", "")
            s.Password = Value(x, "Password", "")
            s.RemoteFolder = Value(x, "RemoteFolder", "")
            s.Passive = (Value(x, "Passive", "true").Trim.ToLowerInvariant = "true")
            Return s
        End Function

        Private Shared Function Value(ByVal x As XElement, ByVal name As String, ByVal def As String) As String
            Dim e As XElement = x.Element(name)
            Return If(e Is Nothing, def, e.Value)
        End Function

        ''' <summary>ftp://host:port/folder/ (always ending in "/").</summary>
        Friend Function FolderURI() As String
            Dim folder As String = RemoteFolder.Replace("\"c, "/"c).Trim("/"c)
            Dim u As String = "ftp://" & Host.Trim & ":" & Port.ToString & "/"
            If folder <> "" Then u &= folder & "/"
            Return u
        End Function
    End Class

    Public Class clsMain

        Friend Const SitesFileName As String = "FTPSites.xml"

        Private ReadOnly mDataPath As String
        Private ReadOnly mSites As New List(Of clsSite)

        Public Sub New(ByVal DataPath As String)
            mDataPath = DataPath
            LoadSites()
        End Sub

        Private ReadOnly Property SitesFile As String
            Get
                Return Path.Combine(mDataPath, SitesFileName)
            End Get
        End Property

        Friend ReadOnly Property Sites As List(Of clsSite)
            Get
                Return mSites
            End Get
        End Property

        Private Sub LoadSites()
            mSites.Clear()
            If Not File.Exists(SitesFile) Then Exit Sub
            For Each x As XElement In XDocument.Load(SitesFile).Root.Elements("Site")
                mSites.Add(clsSite.FromXML(x))
            Next
        End Sub

        Friend Sub SaveSites()
            Directory.CreateDirectory(mDataPath)
            Call New XDocument(New XElement("FTPSites", From s In mSites Select s.ToXML())).Save(SitesFile)
        End Sub

        ''' <summary>The sites (clsSite), keyed by name.</summary>
        Public ReadOnly Property FTPSites As Collection
            Get
                Dim col As New Collection
                For Each s As clsSite In mSites
                    If col.Contains(s.Name) Then col.Add(s) Else col.Add(s, s.Name)
                Next
                Return col
            End Get
        End Property

        ''' <summary>Shows the site list for editing; OK when the list was saved.</summary>
        Public Function ShowMainForm() As DialogResult
            Using f As New frmFTPSites(Me)
                Return f.ShowDialog()
            End Using
        End Function

        ''' <summary>
        ''' Uploads the file into the named site's folder. True when the server confirmed the transfer; failures are
        ''' logged and, with ShowErrors, shown.
        ''' </summary>
        Public Function UploadFile(ByVal SiteName As String, ByVal Filename As String, ByVal ShowErrors As Boolean) As Boolean
            Try
                Dim site As clsSite = mSites.Find(Function(s) s.Name = SiteName)
                If site Is Nothing Then Throw New ArgumentException("No FTP site named " & SiteName)
                Dim req As FtpWebRequest = CType(WebRequest.Create(site.FolderURI() & Uri.EscapeDataString(Path.GetFileName(Filename))), FtpWebRequest)
                req.Method = WebRequestMethods.Ftp.UploadFile
                req.Credentials = New NetworkCredential(If(site.Username = "", "anonymous", site.Username), site.Password)
                req.UsePassive = site.Passive
                req.UseBinary = True
                req.KeepAlive = False
                Dim data As Byte() = File.ReadAllBytes(Filename)
                req.ContentLength = data.Length
                Using rs As Stream = req.GetRequestStream()
                    rs.Write(data, 0, data.Length)
                End Using
                Using resp As FtpWebResponse = CType(req.GetResponse(), FtpWebResponse)
                    CoreGlobals.cLog.AddAction("FTP upload of " & Filename & " to " & site.Name & ": " & resp.StatusDescription)
                    Return resp.StatusCode = FtpStatusCode.ClosingData OrElse resp.StatusCode = FtpStatusCode.FileActionOK
                End Using
            Catch ex As Exception
                CoreGlobals.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
                If ShowErrors Then MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Return False
            End Try
        End Function

    End Class

    ''' <summary>The FTP site list: pick a site on the left, edit it on the right.</summary>
    Friend Class frmFTPSites
        Inherits Form

        Private ReadOnly mMain As clsMain
        Private ReadOnly mEdit As New List(Of clsSite)
        Private WithEvents lstSites As New ListBox
        Private ReadOnly txtName As New TextBox
        Private ReadOnly txtHost As New TextBox
        Private ReadOnly numPort As New NumericUpDown
        Private ReadOnly txtUser As New TextBox
        Private ReadOnly txtPassword As New TextBox
        Private ReadOnly txtFolder As New TextBox
        Private ReadOnly chkPassive As New CheckBox
        Private WithEvents cmdAdd As New Button
        Private WithEvents cmdDelete As New Button
        Private WithEvents cmdOK As New Button
        Private WithEvents cmdCancel As New Button
        Private mShown As clsSite
        Private mBusy As Boolean

        Friend Sub New(ByVal Main As clsMain)
            mMain = Main
            Text = "FTP Sites"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(520, 260)

            lstSites.SetBounds(8, 8, 160, 210)
            lstSites.IntegralHeight = False
            cmdAdd.Text = "Add"
            cmdAdd.SetBounds(8, 226, 76, 24)
            cmdDelete.Text = "Delete"
            cmdDelete.SetBounds(92, 226, 76, 24)

            Dim y As Integer = 8
            For Each pair As Tuple(Of String, Control) In {Tuple.Create("Name", CType(txtName, Control)), Tuple.Create("Host", CType(txtHost, Control)),
                                                           Tuple.Create("Port", CType(numPort, Control)), Tuple.Create("User name", CType(txtUser, Control)),
                                                           Tuple.Create("Password", CType(txtPassword, Control)), Tuple.Create("Folder", CType(txtFolder, Control))}
                Controls.Add(New Label With {.Text = pair.Item1, .Location = New Point(180, y + 3), .AutoSize = True})
                pair.Item2.SetBounds(260, y, 250, 22)
                Controls.Add(pair.Item2)
                y += 28
            Next
            numPort.Minimum = 1
            numPort.Maximum = 65535
            numPort.Value = 21
            txtPassword.UseSystemPasswordChar = True
            chkPassive.Text = "Passive mode"
            chkPassive.SetBounds(260, y, 200, 22)
            chkPassive.Checked = True
            cmdOK.Text = "OK"
            cmdOK.SetBounds(354, 226, 75, 24)
            cmdCancel.Text = "Cancel"
            cmdCancel.SetBounds(435, 226, 75, 24)
            Controls.AddRange(New Control() {lstSites, cmdAdd, cmdDelete, chkPassive, cmdOK, cmdCancel})
            CancelButton = cmdCancel

            ' Edits are made on copies; OK puts them in the list and saves it.
            For Each s As clsSite In mMain.Sites
                mEdit.Add(clsSite.FromXML(s.ToXML()))
            Next
            FillList()
            If lstSites.Items.Count > 0 Then lstSites.SelectedIndex = 0 Else ShowSite(Nothing)
        End Sub

        Private Sub FillList()
            lstSites.Items.Clear()
            For Each s As clsSite In mEdit
                lstSites.Items.Add(s.Name)
            Next
        End Sub

        Private Sub ShowSite(ByVal s As clsSite)
            mShown = s
            Dim on_ As Boolean = s IsNot Nothing
            For Each c As Control In New Control() {txtName, txtHost, numPort, txtUser, txtPassword, txtFolder, chkPassive}
                c.Enabled = on_
            Next
            If s Is Nothing Then Exit Sub
            txtName.Text = s.Name
            txtHost.Text = s.Host
            numPort.Value = Math.Max(1, Math.Min(65535, s.Port))
            txtUser.Text = s.Username
            txtPassword.Text = s.Password
            txtFolder.Text = s.RemoteFolder
            chkPassive.Checked = s.Passive
        End Sub

        Private Sub KeepShown()
            If mShown Is Nothing Then Exit Sub
            mShown.Name = txtName.Text.Trim
            mShown.Host = txtHost.Text.Trim
            mShown.Port = CInt(numPort.Value)
            mShown.Username = txtUser.Text.Trim
            mShown.Password = txtPassword.Text
            mShown.RemoteFolder = txtFolder.Text.Trim
            mShown.Passive = chkPassive.Checked
        End Sub

        Private Sub lstSites_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstSites.SelectedIndexChanged
            If mBusy OrElse lstSites.SelectedIndex < 0 Then Exit Sub
            Dim s As clsSite = mEdit(lstSites.SelectedIndex)
            If s Is mShown Then Exit Sub
            mBusy = True
            KeepShown()
            If mShown IsNot Nothing Then lstSites.Items(mEdit.IndexOf(mShown)) = mShown.Name
            mBusy = False
            ShowSite(s)
        End Sub

        Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAdd.Click
            KeepShown()
            Dim s As New clsSite With {.Name = "New site " & (mEdit.Count + 1).ToString}
            mEdit.Add(s)
            mShown = Nothing
            FillList()
            lstSites.SelectedIndex = mEdit.Count - 1
        End Sub

        Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
            If mShown Is Nothing Then Exit Sub
            mEdit.Remove(mShown)
            mShown = Nothing
            FillList()
            If lstSites.Items.Count > 0 Then lstSites.SelectedIndex = 0 Else ShowSite(Nothing)
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            KeepShown()
            mMain.Sites.Clear()
            mMain.Sites.AddRange(mEdit)
            Try
                mMain.SaveSites()
            Catch ex As Exception
                CoreGlobals.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class

End Namespace

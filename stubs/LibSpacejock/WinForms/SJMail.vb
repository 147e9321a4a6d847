' Replacement for the maker's support library (stubs/LibSpacejock): SJMail – the SMTP server record, the list of
' configured servers kept in the data folder, and the sender.
' Stand-in for an outside service (e-mail): mail is handed to System.Net.Mail and sent to the SMTP server the user
' configured (tried against Debian's python3-aiosmtpd on 127.0.0.1).
Imports System.IO
Imports System.Net
Imports System.Net.Mail
Imports System.Reflection
Imports System.Xml.Linq
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejock.SJMail

    ''' <summary>One SMTP server: address, port, whether SSL is required, and the login.</summary>
    Public Class clsServer
        Public Property Address As String = ""
        Public Property Port As Integer = 25
        Public Property SSLRqd As Boolean = False
        Public Property Username As String = ""
        Public Property Password As String = ""

        Friend Function ToXML() As XElement
            Return New XElement("Server",
                                New XElement("Address", Address),
                                New XElement("Port", Port),
                                New XElement("SSLRqd", SSLRqd),
                                New XElement("Username", Username),
                                New XElement("Password", Password))
        End Function

        Friend Shared Function FromXML(ByVal x As XElement) As clsServer
            Dim s As New clsServer
            s.Address = CStr(If(x.Element("Address"), New XElement("Address", ""))).Trim
            Dim p As Integer
            If Integer.TryParse(CStr(If(x.Element("Port"), New XElement("Port", "25"))), p) Then s.Port = p
            s.SSLRqd = (CStr(If(x.Element("SSLRqd"), New XElement("SSLRqd", "false"))).Trim.ToLowerInvariant = "true")
            s.Username = CStr(If(x.Element("Username"), New XElement("Username", "")))
            s.Password = CStr(If(x.Element("Password"), New XElement("Password", "")))
            Return s
        End Function
    End Class

    ''' <summary>
    ''' The mail servers kept in the data folder (MailServers.xml). The program creates one at startup with its data
    ''' folder; the server list that LibSpacejockWin.clsSMTPServers edits is the one loaded last.
    ''' </summary>
    Public Class clsAccounts
        Friend Const ServersFileName As String = "MailServers.xml"

        Private ReadOnly mDataPath As String
        Private ReadOnly mServers As New List(Of clsServer)

        Friend Shared Current As clsAccounts

        Public Sub New(ByVal DataPath As String)
            mDataPath = DataPath
        End Sub

        Friend ReadOnly Property ServersFile As String
            Get
                Return Path.Combine(mDataPath, ServersFileName)
            End Get
        End Property

        Friend ReadOnly Property Servers As List(Of clsServer)
            Get
                Return mServers
            End Get
        End Property

        ''' <summary>Reads the server list from the data folder; a missing file gives an empty list.</summary>
        Public Sub LoadAccounts()
            mServers.Clear()
            Current = Me
            If Not File.Exists(ServersFile) Then Exit Sub
            Dim doc As XDocument = XDocument.Load(ServersFile)
            For Each x As XElement In doc.Root.Elements("Server")
                mServers.Add(clsServer.FromXML(x))
            Next
        End Sub

        Friend Sub SaveAccounts()
            Directory.CreateDirectory(mDataPath)
            Dim doc As New XDocument(New XElement("MailServers", From s In mServers Select s.ToXML()))
            doc.Save(ServersFile)
        End Sub
    End Class

    ''' <summary>Sends one message, with attachments, through an SMTP server (System.Net.Mail).</summary>
    Public Class clsSendMailDotNet

        ''' <summary>
        ''' Returns True when the server accepted the message. Failures are logged and give False. A blank user name
        ''' sends without logging in.
        ''' </summary>
        Public Function SendMail(ByVal ServerAddress As String, ByVal Port As String, ByVal SSLRqd As Boolean,
                                 ByVal Username As String, ByVal Password As String,
                                 ByVal FromName As String, ByVal FromAddress As String,
                                 ByVal ToName As String, ByVal ToAddress As String,
                                 ByVal Subject As String, ByVal Body As String,
                                 ByVal Attachments As clsCollection(Of String)) As Boolean
            Try
                Using msg As New MailMessage()
                    msg.From = New MailAddress(FromAddress, FromName)
                    msg.To.Add(New MailAddress(ToAddress, ToName))
                    msg.Subject = Subject
                    msg.Body = Body
                    If Attachments IsNot Nothing Then
                        For Each f As String In Attachments
                            If f <> "" Then msg.Attachments.Add(New Attachment(f))
                        Next
                    End If
                    Using client As New SmtpClient(ServerAddress, CInt(Val(Port)))
                        client.EnableSsl = SSLRqd
                        client.DeliveryMethod = SmtpDeliveryMethod.Network
                        If Username <> "" Then
                            client.Credentials = New NetworkCredential(Username, Password)
                        End If
                        client.Send(msg)
                    End Using
                End Using
                Return True
            Catch ex As Exception
                CoreGlobals.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
                Return False
            End Try
        End Function
    End Class

End Namespace

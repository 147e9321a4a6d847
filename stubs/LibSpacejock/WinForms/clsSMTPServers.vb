' Replacement for the maker's support library (stubs/LibSpacejock): clsSMTPServers – the configured SMTP servers
' (global cSMTPServers), kept in MailServers.xml in the data folder.
' Stand-in for an outside service (e-mail): the servers listed here are used by SJMail.clsSendMailDotNet.
Imports LibSpacejock
Imports LibSpacejock.SJMail

Namespace LibSpacejockWin

    Public Class clsSMTPServers

        Private ReadOnly mUnsaved As New List(Of clsServer)

        ''' <summary>The list of the data folder that SJMail.clsAccounts loaded at startup.</summary>
        Private ReadOnly Property List As List(Of clsServer)
            Get
                If clsAccounts.Current Is Nothing Then Return mUnsaved
                Return clsAccounts.Current.Servers
            End Get
        End Property

        ''' <summary>The servers, 1-based; the items are the stored records, so edits to them are kept.</summary>
        Public ReadOnly Property Servers As clsCollection(Of clsServer)
            Get
                Dim col As New clsCollection(Of clsServer)
                For Each s As clsServer In List
                    col.Add(s)
                Next
                Return col
            End Get
        End Property

        ''' <summary>Adds the server unless it is already in the list (an edited record stays where it is).</summary>
        Public Sub AddReplace(ByVal Server As clsServer)
            If Not List.Contains(Server) Then List.Add(Server)
        End Sub

        ''' <summary>Writes the list to MailServers.xml in the data folder.</summary>
        Public Sub SaveServers()
            If clsAccounts.Current Is Nothing Then
                Throw New InvalidOperationException("The mail server list has no data folder (SJMail.clsAccounts was not loaded).")
            End If
            clsAccounts.Current.SaveAccounts()
        End Sub

    End Class

End Namespace

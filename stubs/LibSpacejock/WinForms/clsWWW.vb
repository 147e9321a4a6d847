' Replacement for the maker's support library (stubs/LibSpacejock): clsWWW – web links (global cWWW).
' Stand-in for an outside service (browser / web site / update server): pages open through Process.Start of the
' URL; the update links point at the update server whose address is the setting "UpdateServer" (default
' http://127.0.0.1:8000/, the folder stubs/update-server served by `python3 -m http.server --bind 127.0.0.1`).
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin

    Public Class clsWWW

        Friend Const UpdateServerSetting As String = "UpdateServer"
        Friend Const DefaultUpdateServer As String = "http://127.0.0.1:8000/"

        ' The author's web sites (placeholder addresses).
        Private Const AuthorSiteComAu As String = "http://www.author.example/"
        Private Const AuthorSiteCom As String = "http://www.author-com.example/"
        Private Const PenNameSiteComAu As String = "http://www.penname.example/"

        ''' <summary>Opens the address in the default browser (cFile.RunFile of the URL); a failure is logged and shown.</summary>
        Public Sub WebSiteVisit(ByVal URL As String)
            Try
                CoreGlobals.cFile.RunFile(URL)
            Catch ex As Exception
                CoreGlobals.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
                MsgBox("Unable to open " & URL & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End Sub

        Public Sub VisitSpacejockComAu(ByVal Page As String)
            WebSiteVisit(AuthorSiteComAu & Page)
        End Sub

        Public Sub VisitSpacejockCom(ByVal Page As String)
            WebSiteVisit(AuthorSiteCom & Page)
        End Sub

        Public Sub VisitLorbetoComAu(ByVal Page As String)
            WebSiteVisit(PenNameSiteComAu & Page)
        End Sub

        ''' <summary>The update server's base address, ending in "/".</summary>
        Friend Function UpdateServer() As String
            Dim s As String = ""
            Try
                s = CoreGlobals.cSettings.sGet(UpdateServerSetting, DefaultUpdateServer)
            Catch
            End Try
            If s Is Nothing OrElse s.Trim = "" Then s = DefaultUpdateServer
            s = s.Trim
            If Not s.EndsWith("/") Then s &= "/"
            Return s
        End Function

        ''' <summary>The file on the update server holding the latest version number of the program (release or beta
        ''' channel). The program name travels as the query.</summary>
        Public Function GenVersionLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return UpdateServer() & Channel(Beta) & "/version.txt?prog=" & Uri.EscapeDataString(ProgName)
        End Function

        ''' <summary>The file on the update server with the notes on the latest version.</summary>
        Public Function GenDetailsLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return UpdateServer() & Channel(Beta) & "/details.txt?prog=" & Uri.EscapeDataString(ProgName)
        End Function

        Private Shared Function Channel(ByVal Beta As Boolean) As String
            Return If(Beta, "beta", "release")
        End Function

    End Class

End Namespace

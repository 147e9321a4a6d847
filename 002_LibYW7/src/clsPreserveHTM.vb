Imports LibSpacejock.Compat.CompatStd
Imports LibSpacejock.Globals.modGlobals

''' <summary>
''' Swaps raw blocks such as &lt;HTM ... /HTM&gt; for numbered placeholders so that later markup
''' processing leaves them alone, then puts their inner content back. The numbering and the stored
''' content live on the instance, so restoring must happen on the same instance after the matching
''' Preserve calls.
''' </summary>
Public Class clsPreserveHTM


    ''' <summary>
    ''' Inner content of each preserved block, where item n (1-based) belongs to placeholder n.
    ''' </summary>
    Public colHtml As New LibSpacejock.clsCollection(Of String)
    Private Counter As Integer = 0

    Private PreserveTagOpen As String = "[[PSV!"
    Private PreserveTagClose As String = "!PSV]]"

    ''' <summary>
    ''' Resets the numbering. Calling the Preserve functions with ClearFirst False continues
    ''' numbering from earlier calls.
    ''' </summary>
    Private Sub Clear()
        colHtml.Clear()
        Counter = 0
    End Sub

    ''' <summary>
    ''' Clears once, then protects each block kind in a fixed order. Any bare "&lt;TEX&gt;" or
    ''' "&lt;html&gt;" markers left over are turned into "*lt;...*gt;" text, which RestoreAll turns
    ''' back.
    ''' </summary>
    Public Function PreserveAll(ByVal strMarkup As String) As String
        Clear()

        strMarkup = PreserveHtml(strMarkup, False)
        strMarkup = PreserveTex(strMarkup, False)
        strMarkup = PreserveRTF(strMarkup, False)
        strMarkup = PreserveEPUB(strMarkup, False)
        strMarkup = PreserveMOBI(strMarkup, False)

        strMarkup = Replace(strMarkup, "<TEX>", "*lt;TEX*gt;", 1, -1, CompareMethod.Text)
        strMarkup = Replace(strMarkup, "<html>", "*lt;HTML*gt;", 1, -1, CompareMethod.Text)
        Return strMarkup
    End Function


    Public Function PreserveHtml(ByVal strMarkup As String, ByVal ClearFirst As Boolean) As String
        If ClearFirst Then Clear()
        Const HTMopen As String = "<HTM"
        Const HTMclose As String = "/HTM>"

        If strMarkup.IndexOf(HTMopen, IgnoreCase) >= 0 Then
            Return Preserve(strMarkup, HTMopen, HTMclose)
        Else
            Return strMarkup
        End If

    End Function

    Public Function PreserveTex(ByVal strMarkup As String, ByVal ClearFirst As Boolean) As String
        If ClearFirst Then Clear()
        Const TEXopen As String = "<TEX"
        Const TEXclose As String = "/TEX>"

        If strMarkup.IndexOf(TEXopen, IgnoreCase) >= 0 Then
            Return Preserve(strMarkup, TEXopen, TEXclose)
        Else
            Return strMarkup
        End If
    End Function

    Public Function PreserveRTF(ByVal strMarkup As String, ByVal ClearFirst As Boolean) As String
        If ClearFirst Then Clear()

        ' Image blocks are taken first because "<RTF" would also match the start of "<RTFIMG".
        Const IMGopen As String = "<RTFIMG"
        Const IMGclose As String = "/RTFIMG>"

        Dim tmpMarkup As String = strMarkup
        If strMarkup.IndexOf(IMGopen, IgnoreCase) >= 0 Then
            tmpMarkup = Preserve(strMarkup, IMGopen, IMGclose)
        End If

        Const RTFopen As String = "<RTF"
        Const RTFclose As String = "/RTF>"
        If tmpMarkup.IndexOf(RTFopen, IgnoreCase) >= 0 Then
            Return Preserve(tmpMarkup, RTFopen, RTFclose)
        Else
            Return tmpMarkup
        End If


    End Function

    Public Function PreserveEPUB(ByVal strMarkup As String, ByVal ClearFirst As Boolean) As String
        If ClearFirst Then Clear()

        Const EPUBopen As String = "<EPUB"
        Const EPUBclose As String = "/EPUB>"
        If strMarkup.IndexOf(EPUBopen, IgnoreCase) >= 0 Then
            Return Preserve(strMarkup, EPUBopen, EPUBclose)
        Else
            Return strMarkup
        End If

    End Function

    Public Function PreserveMOBI(ByVal strMarkup As String, ByVal ClearFirst As Boolean) As String
        If ClearFirst Then Clear()

        Const MOBIopen As String = "<MOBI"
        Const MOBIclose As String = "/MOBI>"
        If strMarkup.IndexOf(MOBIopen, IgnoreCase) >= 0 Then
            Return Preserve(strMarkup, MOBIopen, MOBIclose)
        Else
            Return strMarkup
        End If

    End Function


    Public Function Preserve(ByVal strMarkup As String, ByVal OpenTag As String, ByVal CloseTag As String) As String
        ' Bare "<html>" and "<TEX>" markers are hidden during the search, since "<HTM" and "<TEX"
        ' would otherwise match them as block openings. They are put back after the loop.
        strMarkup = Replace(strMarkup, "<html>", "<@html>", 1, -1, CompareMethod.Text)

        strMarkup = Replace(strMarkup, "<TEX>", "<@TEX>", 1, -1, CompareMethod.Text)


        Dim ix As Integer = Instr(strMarkup, OpenTag, CompareMethod.Text)

        Try


            While (ix > 0)

                ' The close tag is searched from the start of the text, so a close tag that comes
                ' before the next opening ends the loop, and later blocks stay as they are.
                Dim ix2 As Integer = Instr(strMarkup, CloseTag, CompareMethod.Text)

                If ix2 > ix Then

                    ' Substring is 0-based while Instr is 1-based, hence ix - 1. The length runs
                    ' from the open tag through the end of the close tag.
                    Dim s As String = strMarkup.Substring(ix - 1, ix2 - ix + Len(CloseTag))

                    If s = "" Then
                        'do nothing. never reached
                    Else
                        Dim s2 As String = s
                        s2 = Mid(s2, Len(OpenTag) + 1)
                        s2 = Left(s2, Len(s2) - Len(CloseTag))
                        s2 = s2.Trim

                        ' Only the trimmed inner content is stored, so restoring drops the tag
                        ' pair. Replace swaps every identical copy of the block, so duplicates
                        ' share one number. Example: "<HTM <b>x</b> /HTM>" becomes "[[PSV!1!PSV]]"
                        ' and stores "<b>x</b>".
                        colHtml.Add(s2, "", Nothing, Nothing)
                        Counter += 1
                        strMarkup = Replace(strMarkup, s, PreserveTagOpen & Counter & PreserveTagClose, 1, -1, CompareMethod.Text)
                    End If

                Else
                    Exit While
                End If

                ix = Instr(strMarkup, OpenTag, CompareMethod.Text)
            End While

            strMarkup = Replace(strMarkup, "<@html>", "<html>", 1, -1, CompareMethod.Text)
            strMarkup = Replace(strMarkup, "<@TEX>", "<TEX>", 1, -1, CompareMethod.Text)

            Return strMarkup

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function RestoreAll(ByVal Markup As String) As String

        Markup = RestoreHTML(Markup)

        Markup = Replace(Markup, "*lt;TEX*gt;", "<TEX>", 1, -1, CompareMethod.Binary)

        ' The marker is always restored as lower-case "<html>", whatever its case was before.
        Markup = Replace(Markup, "*lt;HTML*gt;", "<html>", 1, -1, CompareMethod.Text)

        Return Markup
    End Function


    ''' <summary>
    ''' Placeholder i maps to item i, matching the Counter sequence used when storing. The closing
    ''' "!PSV]]" keeps placeholder 1 from matching inside placeholder 10.
    ''' </summary>
    Public Function RestoreHTML(ByVal Markup As String) As String
        Dim strHTM As String

        Dim cnt As Integer = colHtml.Count
        For i As Integer = 1 To cnt
            strHTM = colHtml.Item(i)
            Markup = Replace(Markup, PreserveTagOpen & i & PreserveTagClose, strHTM)
        Next

        Return Markup
    End Function
End Class

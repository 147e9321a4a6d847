' Builds an HTML table with one column per character in the given list and writes it to the
' project folder, then opens it. Each scene becomes a row whose only filled cell sits under its
' viewpoint character.
Imports System.Text
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Module modExportTimeline
    Public Sub ExportTimeline(ByVal cProject As clsProject, ByVal colCharIDs As clsCollection(Of Integer))

        Try
            Dim idx As Integer
            Dim cChapter As clsChapter
            Dim CharIndex As Integer
            Dim cScene As clsScene
            Dim idy As Integer
            Dim jdx As Integer
            Dim sText As New StringBuilder
            ' The path is joined by plain concatenation, so ProjectPath must already end with a
            ' folder separator.
            Dim sTextFile As String = cProject.ProjectPath + "Timeline.html"
            sText.AppendLine("<HTML><HEAD>")
            sText.AppendLine("<Title>" + cProject.Title + " by " + cProject.AuthorName + " (Exported " + Date.Now + ")</title>")
            sText.AppendLine("</HEAD><BODY>")
            sText.AppendLine("<font size=+2><br /><center>")
            sText.AppendLine(cProject.Title + " by " + cProject.AuthorName)
            sText.AppendLine("</font></center>")
            sText.AppendLine("<br /><br />")
            sText.AppendLine("<table width=100% border=1 cellspacing=2 cellpadding=5>")
            sText.AppendLine("<TR>")
            For Each CharID As Integer In colCharIDs
                sText.AppendLine("<TD align=center><B>" + cProject.CharByID(CharID).Title + "</b></TD>")
            Next
            sText.AppendLine("</TR>")

            For Each cChapter In AllChaptersUsedNoInfoType(cProject)
                ' Chapter rows span every character column.
                sText.AppendLine("<TR><TD align=center colspan = " + colCharIDs.Count.ToString + "> " + cChapter.Title + "</TD></TR>")
                For idx = 1 To cChapter.SceneCount

                    cScene = cProject.SceneByChIDAndIndex(cChapter.ID, idx)
                    CharIndex = 0
                    ' Finds the 1-based column of the scene's viewpoint character; a scene whose
                    ' viewpoint is not in the list keeps 0 and gets no row.
                    For idy = 1 To colCharIDs.Count
                        If colCharIDs.ByIndex(idy) = cScene.ViewPointID Then
                            CharIndex = idy
                            Exit For
                        End If
                    Next
                    If CharIndex > 0 Then
                        sText.AppendLine("<TR>")
                        ' With three characters and a viewpoint in column 2, this writes one empty
                        ' cell, the scene cell, then one empty cell.
                        For jdx = 1 To CharIndex - 1
                            sText.AppendLine("<td>&nbsp;</td>")
                        Next
                        ' The cell shows the scene description, or the title when the description
                        ' is empty.
                        If cProject.SceneByChIDAndIndex(cChapter.ID, idx).DescText = "" Then sText.AppendLine("<td>" + cScene.Title + "</td>") Else sText.AppendLine("<td>" + cScene.DescText + "</td>")
                        For jdx = CharIndex + 1 To colCharIDs.Count
                            sText.AppendLine("<td>&nbsp;</td>")
                        Next
                        sText.AppendLine("</TR>")

                    End If

                Next
            Next
            sText.AppendLine("</BODY></HTML>")
            If cFile.WriteAsciiForced(sTextFile, sText.ToString) = False Then Throw New Exception("Could not create output file. Already open in another program?")
            cFile.RunFile(sTextFile)

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
            Throw ex
        End Try
    End Sub


End Module

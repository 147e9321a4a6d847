' Prints a two-column table of every item in the project. The left cell holds the item's title,
' AKA, description, notes and tags, and the right cell holds its image. Print walks the project's
' Items collection once, writes the report to the chosen file and shows it. Of the options, only
' the report file name affects the output.
Imports LibSpacejock
Imports LibSpacejock.Globals

Public Class clsPrintItemList : Implements IReport

    Private cProject As clsProject

    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName


    Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Item List for " & cProject.Title
    End Sub


    Public Event PrintProgress(txt As String) Implements IReport.PrintProgress

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print

        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod().Name)
        End If

        Dim strFile As String = cOpts.ReportFile
        Dim colPickedChIDs As clsCollection(Of Integer) = cOpts.colPickedChIDs

        Try
            Compat.cSubs.BusyMouse()

            Dim cReport As New clsReport(ReportName)
            cReport.AddTitle()
            cReport.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            cReport.AddBR(2)
            cReport.SetTableBorder(1)
            cReport.OpenTable("cellpadding=5")
            cReport.OpenRow("")
            ' The header cells take the report's Class_Header value where other cells pass an
            ' attribute string.
            cReport.AddCell("<b>Details</b>", cReport.Class_Header)
            cReport.AddCell("<b>Image</b>", cReport.Class_Header)
            cReport.CloseRow()

            Dim oItem As clsItem
            For Each oItem In cProject.Items
                cReport.OpenRow("")
                ' The cell is opened and filled in pieces so that the title, AKA and labelled
                ' fields share one cell, separated by breaks.
                cReport.OpenCell("")
                cReport.AddText(cReport.Bold(oItem.Title), True)
                ' With no AKA, AddBR(1) supplies the break that the AKA text would otherwise end
                ' with, so "Desc:" always starts a new line.
                If oItem.AKA <> "" Then
                    cReport.AddText(" (AKA: " & oItem.AKA & ")<br />", True)
                Else
                    cReport.AddBR(1)
                End If
                cReport.AddText("Desc: " & oItem.DescText & "<br />", True)
                cReport.AddText("Notes: " & oItem.Notes & "<br />", True)
                cReport.AddText("Tags: " & oItem.Tags & "<br />", True)

                cReport.CloseCell()
                cReport.OpenCell("")
                cReport.AddText("", True)
                ' The image is taken from the project's images folder by the item's ImageFile
                ' name.
                cReport.AddImage(cProject.ImagesFolder, oItem.ImageFile, False)
                cReport.CloseCell()

                cReport.CloseRow()
            Next

            cReport.CloseTable()

            cReport.AddFooter(Compat.App.Title)

            cReport.CreateAndShow(strFile)

            RaiseEvent PrintProgress("Printing Complete")

            Compat.cSubs.NormalMouse()

        Catch ex As Exception
            ' The busy cursor is reset before the exception is passed back to the caller.
            Compat.cSubs.NormalMouse()
            Throw ex
        End Try

    End Sub
End Class

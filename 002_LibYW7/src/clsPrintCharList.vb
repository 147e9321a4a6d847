' Writes a sheet for every character in the project, using only ReportFile from clsPickOpts and
' none of its chapter picks or filters. Each character becomes one row of an outer borderless
' table. That row holds a nested two-column table of text fields and a second nested table with
' the character's image, followed by a full-width rule row.
Imports LibSpacejock
Imports LibSpacejock.Globals.modGlobals

Public Class clsPrintCharList
    Implements IReport
    Private cProject As clsProject
    Public Property ReportName As String = "yWriter Report" Implements IReport.ReportName
    Public Event PrintProgress(msg As String) Implements IReport.PrintProgress

    Public Sub New(ProjectClass As clsProject)
        cProject = ProjectClass
        ReportName = "Character List"
    End Sub

    Public Sub Print(cOpts As clsPickOpts) Implements IReport.Print
        If cOpts.ReportFile.Length = 0 Then
            cLog.Add("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
            Throw New Exception("Report filename not specified in " & System.Reflection.MethodBase.GetCurrentMethod.Name)
        End If

        Dim Filename As String = cOpts.ReportFile

        Try : Compat.cSubs.BusyMouse()
            Dim R As New clsReport(ReportName)

            R.AddTitle()
            R.AddCentered(cProject.Title & " by " & cProject.AuthorName)
            R.AddBR(2)
            R.SetTableBorder(0)
            R.OpenTable("")
            ' Halves the report's table width; for example, 800 becomes 400. CInt rounds exact
            ' halves to the even number, so 801 also gives 400.
            R.SetTableWidth(CInt(R.TableWidth / 2))

            ' Inside this loop every OpenTable, OpenRow and OpenCell is closed in reverse order
            ' before the next character, so the nested tables stay well formed.
            For Each c As clsCharacter In cProject.Chars
                R.OpenRow()
                R.OpenCell("maxwidth=70%")
                R.OpenTable("cellpadding=5")
                R.OpenRow()
                ' Each text cell takes half the nested table's width. Field values are added as
                ' they stand, around the fixed labels.
                R.AddCell("Name: <b>" & c.Title & "</b> (AKA: " & c.AKA & ")", R.Class_Header & " width=50%")
                R.AddCell("Full Name: <b>" & c.FullName & "</b>", R.Class_Header & " width=50%")
                R.CloseRow()
                R.OpenRow()
                R.AddCell("Bio: " & c.Bio, R.Class_Header & " width=50%")
                R.AddCell("Goals: " & c.Goals, R.Class_Header & " width=50%")
                R.CloseRow()
                R.OpenRow()
                R.AddCell("Notes: " & c.Notes, R.Class_Header & " width=50%")
                R.AddCell("Desc: " & c.DescText, R.Class_Header & " width=50%")
                R.CloseRow()
                R.CloseTable()
                R.CloseCell()
                R.OpenCell("maxwidth=30%")

                R.OpenTable("cellpadding=5")
                R.OpenRow()
                R.OpenCell()
                ' The image comes from the project's ImagesFolder combined with the character's
                ' ImageFile.
                R.AddImage(cProject.ImagesFolder, c.ImageFile, False)
                R.CloseCell()
                R.CloseRow()
                R.CloseTable()
                R.CloseCell()
                R.CloseRow()
                R.OpenRow()
                R.OpenCell("colspan=2")
                R.AddText("<hr>", True)
                R.CloseCell()
                R.CloseRow()
            Next
            R.CloseTable()
            R.AddFooter(Compat.App.Title)
            R.CreateAndShow(Filename)
            RaiseEvent PrintProgress("Printing Complete")
            Compat.cSubs.NormalMouse()
        Catch ex As Exception
            Compat.cSubs.NormalMouse()
            Throw ex
        End Try
    End Sub
End Class

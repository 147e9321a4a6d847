' Prints character, location or item lists by creating the matching report object for the chosen
' record type and handing it to DoReport with a fresh clsPickOpts. Any other record type prints
' nothing. Every catch block rethrows, so errors reach the caller.
Imports LibSpacejock.Globals.modGlobals

Public Module modPrint
	Public Sub PrintList(ByVal cProject As clsProject, ByVal PrintWhat As eRecord)
		Select Case PrintWhat
			Case eRecord.eCharacter
				PrintCharList(cProject)
			Case eRecord.eLocation
				PrintLocationList(cProject)
			Case eRecord.eItem
				PrintItemList(cProject)
		End Select
	End Sub

	Public Sub PrintCharList(ByVal cProject As clsProject)
		Dim cReport As IReport
		Dim cDummyPick As clsPickOpts

		Try
			cReport = New clsPrintCharList(cProject)
			cDummyPick = New clsPickOpts
			DoReport(cProject, cReport, cDummyPick)
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Sub PrintItemList(ByVal cProject As clsProject)
		Dim cReport As IReport

		Try
			cReport = New clsPrintItemList(cProject)
			DoReport(cProject, cReport, New clsPickOpts)
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Sub PrintLocationList(ByVal cProject As clsProject)
		Dim cReport As IReport

		Try
			cReport = New clsPrintLocationList(cProject)
			DoReport(cProject, cReport, New clsPickOpts)
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Sub DoReport(ByVal cProject As clsProject, ByVal cReport As IReport, ByVal cOpt As clsPickOpts)
		Dim sRptFilename As String
		Try
			' The report file goes into the project's export folder, named from the report name
			' through cFile.CleanStringF plus .html. The options are filled in before Print
			' receives them.
			sRptFilename = System.IO.Path.Combine(cProject.ExportFolder, cFile.CleanStringF(cReport.ReportName) & ".html")
			cOpt.ReportFile = sRptFilename
			cOpt.ShowSecondTabFirst = True

			'No need to show intro screen here
			cReport.Print(cOpt)

		Catch ex As Exception
			Throw
		End Try
	End Sub

End Module

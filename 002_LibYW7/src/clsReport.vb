' Builds one HTML report as text in a StringBuilder, then writes it to a file and opens it. The
' constructor stores the title and calls Clear, which restarts the buffer with a head, an embedded
' stylesheet and an opening body tag. Callers then append content through the Open/Close pairs and
' the Add methods, while counters track how many table, row, cell, paragraph and div tags are
' still open. ReportContent adds the closing body and html tags without touching the buffer.
' CreateAndShow logs unclosed tags, writes that text, opens the file and records its path.
Imports System.Text
Imports LibSpacejock.Compat
Imports LibSpacejock.Globals.modGlobals


Public Class clsReport
	Private SB As New StringBuilder

	Private Const DefaultTableWidth As Integer = 790
	''' <summary>
	''' Holds either a pixel count such as "790" or, after SetTablePercentWidth, a quoted percentage
	''' such as "'50%'". It is a String despite the Integer constant because OpenTable pastes it
	''' unchanged after width=.
	''' </summary>
	Private mvarTableWidth As String = DefaultTableWidth
	Private mvarTableBorder As Integer = 0

	''' <summary>
	''' Gets the path of each report file that CreateAndShow wrote, found to be non-empty, and
	''' opened.
	''' </summary>
	Private colFilesCreated As New clsCollection(Of String)

	' What HTML tags are currently open?
	Private mvarTableOpenCount As Integer = 0
	Private mvarRowOpenCount As Integer = 0
	Private mvarCellOpenCount As Integer = 0
	Private mvarParaOpenCount As Integer = 0
	Private mvarDivOpenCount As Integer = 0

	Private Title As String = ""

	Const ForegroundColour As String = "0c0c0c"

	''' <summary>
	''' Builds a meta tag whose charset is the BodyName of the UTF-8 encoding, which is "utf-8".
	''' CreateNewDoc writes it right after the head resource.
	''' </summary>
	Public ReadOnly Property HTMLContentTypeHdr() As String
		Get
			Dim strEncoding As String = System.Text.Encoding.UTF8.BodyName
			Return "<META HTTP-EQUIV=""Content-Type"" CONTENT=""text/html; charset=" & strEncoding & """>"
		End Get
	End Property

	''' <summary>
	''' Attribute text for callers to pass in an options argument, so the element picks up the
	''' .header rule defined in CreateNewDoc.
	''' </summary>
	Public ReadOnly Property Class_Header As String
		Get
			Return "class='header'"
		End Get
	End Property

	''' <summary>
	''' Title must be set before Clear because CreateNewDoc copies it into the title element. A
	''' later OverrideTitle changes AddTitle and the generated file name, but not that element until
	''' Clear runs again.
	''' </summary>
	Public Sub New(ByVal ReportTitle As String)
		Title = ReportTitle
		Call Clear()
	End Sub

	Public Sub Clear()
		Try

			CreateNewDoc()

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
		' Runs after the buffer is rebuilt, with 790 passed as the default. Each Clear therefore
		' brings back the ReportWidth setting and border 0, undoing earlier SetTableWidth,
		' SetTablePercentWidth or SetTableBorder calls.
		mvarTableWidth = cSettings.sGet("ReportWidth", DefaultTableWidth)
		mvarTableBorder = 0

		mvarTableOpenCount = 0
		mvarRowOpenCount = 0
		mvarCellOpenCount = 0
		mvarParaOpenCount = 0
	End Sub

	Public Function ReportContent() As String
		Dim strContent As String = ""

		Try

			' The closing tags go into the returned string only, not into SB. This can run any
			' number of times, and more content can still be appended between calls.
			strContent = SB.ToString() & vbCrLf & "</body>" & vbCrLf & "</html>"


		Catch ex As Exception

		End Try

		Return strContent

	End Function


	Public Sub GenFilenameCreateAndShow(ByVal ExportFolder As String)
		Dim OutputFilename As String
		' The file name is the report title passed through cFile.CleanStringF plus .html, placed
		' inside ExportFolder.
		OutputFilename = System.IO.Path.Combine(ExportFolder, cFile.CleanStringF(Title) & ".html")
		CreateAndShow(OutputFilename)
	End Sub

	Public Sub CreateAndShow(ByVal OutputFilename As String)
		' This only logs unclosed tags; the report is still written however many are reported.
		LogAnyHtmlErrors()

		Try

			cFile.WriteAsciiForced(OutputFilename, ReportContent)
			If cFile.FileExists(OutputFilename) Then
				If cFile.Filesize(OutputFilename) > 0 Then
					cFile.RunFile(OutputFilename)
				Else
					Throw New Exception("Report is empty, nothing to show.")
				End If
				colFilesCreated.Add(OutputFilename, "", Nothing, Nothing)
			Else
				Throw New Exception("Error in report generator - temp file " & OutputFilename & " was not created.")
			End If
		Catch ex As Exception
			' Unable to save to temp file
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
			' Every failure in the block, including the empty-report exception above, is logged
			' and then replaced by this one message. Callers get the same text whether the report
			' was empty or the write failed.
			Throw New Exception("Error in report generator - temp file " & OutputFilename & " was not created.")
		End Try
	End Sub

	Public Sub SetTableWidth(ByVal NewWidth As Integer)
		mvarTableWidth = NewWidth
	End Sub

	Public Sub SetTablePercentWidth(ByVal WidthPercent As Integer)
		If WidthPercent > 100 Then
			cLog.AddAction("Capping table width at 100% (was " & WidthPercent & ")", System.Reflection.MethodBase.GetCurrentMethod)
			WidthPercent = 100
		End If
		' For example, 150 is capped to 100 and stored as '100%' with single quotes, so OpenTable
		' emits width='100%', and TableWidth trims the quotes to read 100.
		mvarTableWidth = "'" & WidthPercent & "%'"
	End Sub

	Public Sub SetTableBorder(ByVal NewBorder As Integer)
		mvarTableBorder = NewBorder
	End Sub

	Public Sub OpenDiv(Optional ByVal ID As String = "Default")
		SB.AppendLine("<div class='" & ID & "'>")
		mvarDivOpenCount += 1
	End Sub

	Public Sub CloseDiv()
		SB.AppendLine("</div>")
		mvarDivOpenCount -= 1
	End Sub

	Public Sub OpenTable(Optional ByVal TableOptions As String = "")
		' Border and width are read when the table is opened, so they must be set before this
		' call. TableOptions is appended raw inside the tag after align=center.
		SB.AppendLine("<table border=" & mvarTableBorder & " width=" & mvarTableWidth & " align=center " & TableOptions & ">")
		mvarTableOpenCount += 1
	End Sub

	Public Sub CloseTable()
		SB.AppendLine("</table>")
		mvarTableOpenCount -= 1
	End Sub

	Public Sub AddBR(Optional ByVal Count As Integer = 1)
		Dim i As Integer
		For i = 1 To Count
			SB.Append("<br />")
		Next
	End Sub

	Public Sub OpenRow(Optional ByVal TROptions As String = "")
		' Options are inserted as raw attribute text; an empty string gives a bare tr.
		If TROptions = "" Then
			SB.Append("<tr>")
		Else
			SB.Append("<tr " & TROptions & ">")
		End If
		mvarRowOpenCount += 1
	End Sub

	Public Sub CloseRow()
		SB.AppendLine("</tr>")
		mvarRowOpenCount -= 1
	End Sub

	Public Sub OpenCell(Optional ByVal TDOptions As String = "")
		If TDOptions = "" Then
			SB.Append("<td>")
		Else
			SB.Append("<td " & TDOptions & ">")
		End If
		mvarCellOpenCount += 1
	End Sub

	Public Sub CloseCell()
		SB.AppendLine("</td>")
		mvarCellOpenCount -= 1
	End Sub

	Public Sub OpenPara(Optional ByVal Formatting As String = "")
		Static strParaFormat As String = ""

		' An empty Formatting falls back to the Static strParaFormat, which starts empty. If both
		' are empty, a bare p is written.
		If Formatting = "" Then Formatting = strParaFormat
		If Formatting = "" Then
			SB.Append("<p>")
		Else
			SB.Append("<p " & Formatting & ">")
		End If
		mvarParaOpenCount += 1
	End Sub

	Public Sub ClosePara()
		SB.AppendLine("</p>")
		mvarParaOpenCount -= 1
	End Sub

	' TEXT FUNCTIONS ************************************************************************

	Public Sub AddRawHTML(ByVal strHTMLCode As String)
		SB.AppendLine(strHTMLCode)
	End Sub

	Public Sub AddCell(Optional ByVal CellText As String = "", Optional ByVal TDOptions As String = "")
		' Cell text goes through AddText, so blank text becomes a non-breaking space and line
		' breaks become br tags.
		Call OpenCell(TDOptions)
		Call AddText(CellText)
		Call CloseCell()
	End Sub

	Public Sub AddGreyCell(ByVal CellText As String, Optional ByVal TDOptions As String = "")
		Call OpenCell(TDOptions)
		' The gray font tag wraps the AddText output inside the cell.
		SB.Append("<font color=gray>")
		Call AddText(CellText)
		SB.Append("</font>")
		Call CloseCell()
	End Sub

	Public ReadOnly Property PageBreakCode() As String
		Get
			' WORKS!!!!
			Return "<p class='pb'></p>"
		End Get
	End Property

	Public Sub PageBreak()
		' Seems to work best? Though doesn't allow top/bottom margins
		SB.Append("<h2 class='pagebreak'> &nbsp; </h2>")
	End Sub

	Public Sub AddImage(ByVal ImagesFolder As String, ByVal ImageFile As String, ByVal SuppressMissingText As Boolean)
		Dim strImage As String

		' An empty file name writes "-", and a file that is not found writes its name followed by
		' " missing". When SuppressMissingText is set, neither case writes anything.
		If ImageFile = "" Then
			If Not SuppressMissingText Then
				SB.Append("-")
			End If
		Else
			strImage = System.IO.Path.Combine(ImagesFolder, ImageFile)
			If cFile.FileExists(strImage) Then
				SB.Append("<img src='file:///" & Replace(strImage, "\", "/") & "'>")
			Else
				If Not SuppressMissingText Then SB.Append(ImageFile & " missing")
			End If
		End If
	End Sub

	Public Sub AddText(ByVal TextString As String, Optional ByVal WithCRLFConversion As Boolean = True)
		' Empty or whitespace-only text is replaced by a non-breaking space, so the surrounding
		' element still has content. Other text is converted with cHTML.TextToHtmlConst first.
		' Line breaks become br tags only when WithCRLFConversion is set and no "<br" is already
		' present, compared case-insensitively.
		If TextString.Trim() = "" Then
			TextString = " &nbsp;"
		Else
			TextString = cHTML.TextToHtmlConst(TextString)
			If WithCRLFConversion Then
				' Only do CRLF conversion if not already done via e.g. italic code
				If Instr(TextString, "<br", CompareMethod.Text) = 0 Then
					TextString = cHTML.ReplaceCRLFWithBR(TextString)
				End If
			End If
		End If
		SB.AppendLine(TextString)
	End Sub

	Public Sub AddLineWithBR(ByVal TextString As String)
		AddText(TextString)
		SB.AppendLine("<br />")
	End Sub

	''' <summary>
	''' Returns markup instead of appending it, with the text converted by cHTML.TextToHtmlConst
	''' inside the tags; the result has to be appended by another method.
	''' </summary>
	Public Function Bold(ByVal Textstring As String) As String
		Return "<B>" & cHTML.TextToHtmlConst(Textstring) & "</B>"
	End Function

	Public Function Center(ByVal Textstring As String) As String
		Return "<center>" & cHTML.TextToHtmlConst(Textstring) & "</center>"
	End Function

	Public Function Italic(ByVal Textstring As String) As String
		Return "<I>" & cHTML.TextToHtmlConst(Textstring) & "</I>"
	End Function

	Public Function H1(ByVal Textstring As String) As String
		Return "<H1>" & cHTML.TextToHtmlConst(Textstring) & "</H1>"
	End Function

	Public Function H2(ByVal Textstring As String) As String
		Return "<H2>" & cHTML.TextToHtmlConst(Textstring) & "</H2>"
	End Function

	Public Sub AddCentered(ByVal TextString As String)
		' May contain CRLF
		TextString = cHTML.ReplaceCRLFWithBR(TextString)
		SB.AppendLine(Center(TextString))
	End Sub

	Public Sub OverrideTitle(ByVal NewTitle As String)
		Title = NewTitle
	End Sub

	Public Sub AddTitle()
		' Uses the current Title, so it reflects OverrideTitle even when the title element in the
		' head does not.
		SB.AppendLine(Center(H1(cHTML.TextToHtmlConst(Title))))
	End Sub

	Public Sub AddFooter(ByVal AppName As String)
		AddBR(2)
		' Starts with two br tags, then adds two centered lines; AddCentered turns the timestamp's
		' trailing vbCrLf into a br.
		AddCentered("Printed: " & Format(Date.Now, "dd-MMM-yyyy, HH:mm") & vbCrLf)
		AddCentered("Report generated with " & AppName & " &copy; " & Format(Date.Now, "yyyy") & " <a href='http://www.lorbeto.com'>Lorbeto Software</a>")
	End Sub

	Private Sub CreateNewDoc()
		Try
			' Setting Length to 0 empties the buffer, so Clear restarts the report instead of
			' appending a second head.
			SB.Length = 0 ' Restart building report contents

			SB.AppendLine(My.Resources.Resources.HtmlHEAD)
			SB.AppendLine(HTMLContentTypeHdr)
			SB.AppendLine("<title>" & cHTML.TextToHtmlConst(Title) & "</title>")
			SB.AppendLine("<style TYPE='text/css'>")
			SB.AppendLine("<!--")

			SB.AppendLine("body {")
			SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
			SB.AppendLine("}")

			SB.AppendLine("td {")
			SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
			SB.AppendLine("}")

			SB.AppendLine(".header {")
			SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
			SB.AppendLine("color: #" & ForegroundColour & ";")
			SB.AppendLine("}")

			SB.AppendLine("h1 {")
			SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
			SB.AppendLine("font-weight: bold;")
			SB.AppendLine("font-size: 15pt;")
			SB.AppendLine("padding: 5px;")
			SB.AppendLine("margin: 4px;")
			SB.AppendLine("}")

			SB.AppendLine("h2 {")
			SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
			SB.AppendLine("font-weight: bold;")
			SB.AppendLine("font-size: 10pt;")
			SB.AppendLine("padding: 2px;")
			SB.AppendLine("margin: 1px;")
			SB.AppendLine("}")

			' The pagebreak and pb classes back PageBreak and PageBreakCode: the first breaks the
			' page before its h2, the second after its empty p.
			SB.AppendLine(".pagebreak {")
			SB.AppendLine("page-break-before: always;")
			SB.AppendLine("}")

			SB.AppendLine("h3 {")
			SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
			SB.AppendLine("font-weight: bold;")
			SB.AppendLine("font-size: 8pt;")
			SB.AppendLine("padding: 2px;")
			SB.AppendLine("margin: 1px;")
			SB.AppendLine("}")

			SB.AppendLine("p {")
			SB.AppendLine("font-family: Arial, Helvetica, sans-serif;")
			SB.AppendLine("line-height: 125%;")
			SB.AppendLine("text-indent:15px;")
			SB.AppendLine("text-align: justify;")
			SB.AppendLine("padding: 0px;")
			SB.AppendLine("margin: 0px;")
			SB.AppendLine("}")

			SB.AppendLine(".pb {")
			SB.AppendLine("page-break-after: always;")
			SB.AppendLine("}")

			SB.AppendLine("-->")
			SB.AppendLine("</style>")

			SB.AppendLine("<style TYPE='text/css' media='print'>")
			SB.AppendLine("<!--")
			SB.AppendLine("-->")
			SB.AppendLine("</style>")

			SB.AppendLine("</head>")
			SB.AppendLine("<body>")

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
		End Try
	End Sub

	Private Sub LogAnyHtmlErrors()
		Dim strLogPrefix As String

		strLogPrefix = "Error in HTML report " & Title & " - "
		' Only the cell, row, table and paragraph counters are checked. Each one above zero logs
		' one line, with the report title in the prefix.
		If mvarCellOpenCount > 0 Then cLog.AddAction(strLogPrefix & mvarCellOpenCount & " <td> cells not closed properly.")
		If mvarRowOpenCount > 0 Then cLog.AddAction(strLogPrefix & mvarRowOpenCount & " <tr> rows not closed properly.")
		If mvarTableOpenCount > 0 Then cLog.AddAction(strLogPrefix & mvarTableOpenCount & " tables not closed properly.")
		If mvarParaOpenCount > 0 Then cLog.AddAction(strLogPrefix & mvarParaOpenCount & " paragraphs not closed properly.")

	End Sub

	''' <summary>
	''' The quotes added by SetTablePercentWidth are trimmed so Val can read the leading digits;
	''' pixel and percent widths come back as the same plain number.
	''' </summary>
	Public ReadOnly Property TableWidth() As Integer
		Get
			' A percent width ('50%') gives its number.
			Return CInt(Val(mvarTableWidth.Trim("'"c)))
		End Get
	End Property

	''' <summary>
	''' Returns the whole document with its closing tags, exactly as ReportContent does.
	''' </summary>
	Public Overrides Function ToString() As String
		Return ReportContent()
	End Function
End Class

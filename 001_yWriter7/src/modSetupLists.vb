' Sets up the SJList grids used across the program by giving each one a header row of columns and
' its behaviour flags. Every setup goes through BasicListSetup for the icons, fill docking and UI
' font. The scene "contains" and "All" lists share SetupContainsAndAllList, and items and
' locations share SetupLocAndItemsList. When DrawGrid is True, the grid is drawn once the header
' is complete.
Imports LibSpacejockControls.CustomControls
Imports LibSpacejockWin.Globals
Imports LibSpacejock

Public Module modSetupLists

	
	''' <summary>
	''' Common to every list: icons come from the program resources, the list fills its parent, and
	''' it uses the shared UI font.
	''' </summary>
	Private Sub BasicListSetup(ByVal List As SJList)
		List.IconResource = My.Resources.ResourceManager
		List.Dock = DockStyle.Fill
		List.Font = cUIFont.UIFont

	End Sub
	''' <summary>
	''' Chapter grid with automatic column widths and no user sorting. The header names are used as
	''' written.
	''' </summary>
	Public Sub SetupChapterList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		BasicListSetup(list)

		list.AllowUserSorting = False
		list.AllowMultiSelect = True
		list.AutoColumnWidths = True
		list.Title = "Chapters"

		Dim cHeader As New clsRow
		cHeader.AddCell("Title", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("W", modGridGlobals.CellAlignment.CenterAdjust)
		cHeader.AddCell("S", modGridGlobals.CellAlignment.CenterAdjust)
		cHeader.AddCell("P", modGridGlobals.CellAlignment.CenterAdjust)
		cHeader.AddCell("Desc", modGridGlobals.CellAlignment.LeftAdjust)

		list.SetHeader(cHeader)

		If DrawGrid Then list.DrawGrid()
	End Sub

	''' <summary>
	''' Scene grid with twelve columns, the last being the scene ID. Column widths are automatic.
	''' </summary>
	Public Sub SetupSceneList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		BasicListSetup(list)

		list.AllowUserSorting = False
		list.AllowMultiSelect = True
		list.AutoColumnWidths = True
		list.Title = "Scenes"

		Dim cHeader As New clsRow
		cHeader.AddCell("Viewpoint", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Words", modGridGlobals.CellAlignment.CenterAdjust)
		cHeader.AddCell("Title", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Status", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("AR", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Tags", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Letters", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Characters", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Locations", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Items", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("Date/Time", modGridGlobals.CellAlignment.LeftAdjust)
		cHeader.AddCell("ID", modGridGlobals.CellAlignment.CenterAdjust)

		list.SetHeader(cHeader)
		If DrawGrid Then list.DrawGrid()
	End Sub

	''' <summary>
	''' The title is set before the shared setup, which leaves Title alone, so the title is kept.
	''' The shared setup creates the first column, and the AKA column is then appended to
	''' List.Header.
	''' </summary>
	Public Sub SetupSceneContainsItemsList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		
		list.Title = "Selected Items"

		SetupContainsAndAllList(list, "In this scene", DrawGrid)

		list.Header.AddCell("AKA")

		If DrawGrid Then list.DrawGrid()
	End Sub
	Public Sub SetupSceneContainsLocList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		
		list.Title = "Selected Locations"
		SetupContainsAndAllList(list, "In this scene", DrawGrid)
		list.Header.AddCell("AKA")

		If DrawGrid Then list.DrawGrid()
	End Sub
	''' <summary>
	''' Character lists get two extra columns, Full Name and AKA, after the shared first column.
	''' </summary>
	Public Sub SetupSceneContainsCharList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		
		list.Title = "Selected Characters"
		SetupContainsAndAllList(list, "In this scene", DrawGrid)
		list.Header.AddCell("Full Name")
		list.Header.AddCell("AKA")

		If DrawGrid Then list.DrawGrid()
	End Sub
	Public Sub SetupAllItemsList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		
		list.Title = "All Items"

		SetupContainsAndAllList(list, "All Items", DrawGrid)

		list.Header.AddCell("AKA")

		If DrawGrid Then list.DrawGrid()
	End Sub
	Public Sub SetupAllLocList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		
		list.Title = "All Locations"

		SetupContainsAndAllList(list, "All Locations", DrawGrid)

		list.Header.AddCell("AKA")

		If DrawGrid Then list.DrawGrid()
	End Sub
	Public Sub SetupAllCharList(ByVal list As SJList, ByVal DrawGrid As Boolean)
		
		list.Title = "All Characters"

		SetupContainsAndAllList(list, "All Characters", DrawGrid)
		list.Header.AddCell("Full Name")
		list.Header.AddCell("AKA")

		If DrawGrid Then list.DrawGrid()
	End Sub
	''' <summary>
	''' Builds a header with a single left-aligned column titled HeaderTitle. Callers append more
	''' cells to List.Header after this returns, so a grid drawn here shows only that first column.
	''' </summary>
	Private Sub SetupContainsAndAllList(ByVal List As SJList, ByVal HeaderTitle As String, ByVal DrawGrid As Boolean)
		Dim cHeader As clsRow

		BasicListSetup(List)

		List.AllowUserSorting = False
		List.AllowMultiSelect = True
		cHeader = New clsRow
		List.AutoColumnWidths = True
		cHeader.AddCell(HeaderTitle, modGridGlobals.CellAlignment.LeftAdjust)
		List.SetHeader(cHeader)

		If DrawGrid Then List.DrawGrid()
	End Sub
	''' <summary>
	''' Unlike the scene lists, this one lets the user sort and accepts drops. Automatic widths are
	''' off, so the single Notes column stays 450 wide.
	''' </summary>
	Public Sub SetupProjectNotes(ByVal List As SJList, ByVal DrawGrid As Boolean)
		Dim cHeader As clsRow

		BasicListSetup(List)

		List.AllowUserSorting = True
		List.AllowDrop = True
		List.Title = "Project Notes"
		cHeader = New clsRow
		List.AutoColumnWidths = False
		cHeader.AddCell("Notes", modGridGlobals.CellAlignment.LeftAdjust, 450)
		List.SetHeader(cHeader)

		If DrawGrid Then List.DrawGrid()
	End Sub
	''' <summary>
	''' Fixed column widths, since AutoColumnWidths is off. Drops are refused, and the user may
	''' sort.
	''' </summary>
	Public Sub SetupProjectChars(ByVal List As SJList, ByVal DrawGrid As Boolean)
		Dim cHeader As clsRow

		BasicListSetup(List)

		List.Title = "Project Characters"
		List.AllowUserSorting = True
		List.AllowDrop = False
		cHeader = New clsRow
		List.AutoColumnWidths = False
		cHeader.AddCell("Short Name", modGridGlobals.CellAlignment.LeftAdjust, 120)
		cHeader.AddCell("Name", modGridGlobals.CellAlignment.LeftAdjust, 200)
		cHeader.AddCell("Alternate", modGridGlobals.CellAlignment.LeftAdjust, 300)
		cHeader.AddCell("VP Scenes", modGridGlobals.CellAlignment.CenterAdjust, 100)
		cHeader.AddCell("Scenes", modGridGlobals.CellAlignment.CenterAdjust, 100)
		cHeader.AddCell("Words", modGridGlobals.CellAlignment.CenterAdjust, 100)
		cHeader.AddCell("VP (Unused)", modGridGlobals.CellAlignment.CenterAdjust, 70)
		cHeader.AddCell("Tags", modGridGlobals.CellAlignment.CenterAdjust, 100)
		List.SetHeader(cHeader)

		If DrawGrid Then List.DrawGrid()
	End Sub
	''' <summary>
	''' Items and locations share one layout and neither sets a title.
	''' </summary>
	Public Sub SetupItemList(ByVal List As SJList, ByVal DrawGrid As Boolean)
		SetupLocAndItemsList(List, DrawGrid)
	End Sub
	Public Sub SetupLocList(ByVal List As SJList, ByVal DrawGrid As Boolean)
		SetupLocAndItemsList(List, DrawGrid)
	End Sub
	''' <summary>
	''' Four fixed-width columns: Title 150, Scenes 100, Description 300 and Tags 100. User sorting
	''' is on and drops are refused.
	''' </summary>
	Private Sub SetupLocAndItemsList(ByVal List As SJList, ByVal DrawGrid As Boolean)
		Dim cHeader As clsRow

		BasicListSetup(List)

		List.AllowUserSorting = True
		List.AllowDrop = False
		cHeader = New clsRow
		List.AutoColumnWidths = False
		cHeader.AddCell("Title", modGridGlobals.CellAlignment.LeftAdjust, 150)
		cHeader.AddCell("Scenes", modGridGlobals.CellAlignment.CenterAdjust, 100)
		cHeader.AddCell("Description", modGridGlobals.CellAlignment.LeftAdjust, 300)
		cHeader.AddCell("Tags", modGridGlobals.CellAlignment.CenterAdjust, 100)
		List.SetHeader(cHeader)

		If DrawGrid Then List.DrawGrid()
	End Sub
End Module

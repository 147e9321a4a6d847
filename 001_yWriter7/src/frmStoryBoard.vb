' Draws a project's scenes as a grid of cards: one column per scene in chapter order, and one row
' per viewpoint character below a first row for scenes with no viewpoint. Setup rebuilds the row,
' scene and colour collections from the project and sizes the view, then DrawStoryboard renders
' the visible window into a bitmap, either for the picture box or for each printed page.
' cProject_DidSomething only queues project changes, so nothing is redrawn until the owner calls
' ProcessQueue. The SuppressChange counter, shared by the refresh, drawing and drag code, makes
' RefreshStoryboard return at once while a refresh or save is under way. With editing enabled,
' dropping a card on another row sets its viewpoint, and dropping it on another column moves the
' scene before that column's scene.
Imports LibYW7
Imports LibSpacejock
Imports LibSpacejock.cColours.modColours
Imports LibSpacejockWin
Imports LibSpacejockWin.cSubs
Imports LibSpacejockWin.Globals.modGlobals
Friend Class frmStoryBoard
    Public Event ClosedForm()
    ''' <summary>
    ''' Carries a scene ID and is raised by a double-click or by the edit menu item; the form leaves
    ''' opening the editor to whoever handles it.
    ''' </summary>
    Public Event EditScene(ByVal ScID As Int32)
    Enum eShowWhat
        ShowAllChar
        ShowVPOnly
    End Enum
    ''' <summary>
    ''' Tiny is -1, so Small, Medium and Large take 0, 1 and 2; these integers are what
    ''' SaveFormSettings stores under "CardSize" and what frmNewSB_Load casts back.
    ''' </summary>
    Enum eSizes
        Tiny = -1
        Small
        Medium
        Large
    End Enum
#Region "Constants and declarations"
    ''' <summary>
    ''' LeftCol and TopRow are the 1-based positions of the first scene column and viewpoint row on
    ''' screen, matching the 1-based Collections and the scrollbars' Minimum of 1.
    ''' </summary>
    Private LeftCol As Int32 = 1
    Private TopRow As Int32 = 1
    Private ColsVisible As Int32
    Private RowsVisible As Int32
    ''' <summary>
    ''' Re-entry counter: RefreshStoryboard does nothing while it is above zero. Drawing code raises
    ''' and lowers it in pairs, but ScrollToTop and several menu-opening handlers force it back to
    ''' 0.
    ''' </summary>
    Private SuppressChange As Int32
    Private CardFont As Font
    Private CardWidth As Int32 = 150
    Private CardHeight As Int32 = 120
    Private Const ColGap As Int32 = 14
    ''' <summary>
    ''' Negative, so RowHeight is less than CardHeight: Medium cards are 120 px tall but rows step
    ''' 105 px, so cards in neighbouring rows overlap by 15 px.
    ''' </summary>
    Private Const RowGap As Int32 = -15
    Private Const LeftMargin As Int32 = 80
    Private Const TopMargin As Int32 = 30
    Private Const VPRowHeight As Int32 = 5
    ''' <summary>
    ''' These two are derived from the initial card size here and recomputed by ReadCardSize
    ''' whenever CardSize changes.
    ''' </summary>
    Private RowHeight As Int32 = CardHeight + RowGap
    Private ColWidth As Int32 = CardWidth + ColGap
    ''' <summary>
    ''' Maps CStr(character ID) to that character's row number. Item 1 is an unkeyed 0 for the
    ''' no-viewpoint row, so the position of each item equals its row and Count is the number of
    ''' rows.
    ''' </summary>
    Private colRows As New Collection
    ''' <summary>
    ''' Reverse of colRows: position is the row, value is the character ID (0 in row 1), keyed by
    ''' CStr(row).
    ''' </summary>
    Private colVPIDs As New Collection
    ''' <summary>
    ''' Position is the screen column, value is the scene ID, keyed by CStr(scene ID).
    ''' </summary>
    Private colSceneIDs As New Collection
    ''' <summary>
    ''' Ink colours indexed by row number and used for each row's strip and name.
    ''' </summary>
    Private colColours As New Collection
    ''' <summary>
    ''' Window of the grid drawn on the current printed page; PrintPage advances these between pages
    ''' and BeginPrint resets them.
    ''' </summary>
    Private PrinterTopRow As Int32
    Private PrinterLeftCol As Int32
    Private PrinterColsVisible As Int32
    Private PrinterRowsVisible As Int32
    Private PrinterHeight As Int32
    Private PrinterWidth As Int32
    ''' <summary>
    ''' Project updates held here by cProject_DidSomething until ProcessQueue runs them.
    ''' </summary>
    Private colUpdateQ As New clsCollection(Of ProjectUpdate)
    Private ShadowBrush As New SolidBrush(Color.FromArgb(128, 200, 200, 200))
    Private cProject As clsProject
    Private RectCard As New Rectangle(0, 0, CardWidth, CardHeight)
    Private RectFrame As New Rectangle(0, 0, CardWidth, CardHeight)
    Private CardSize As eSizes = eSizes.Medium
    Private ShowWhat As eShowWhat
    ''' <summary>
    ''' Last pointer cell relative to the visible grid, set by MouseMove and MouseDown; the click,
    ''' context-menu and drop handlers read these instead of their own coordinates.
    ''' </summary>
    Private MouseCol As Int32
    Private MouseRow As Int32
    Private DraggingCard As Boolean
    Private DraggingID As Int32
    Private DragCursor As Cursor
    ''' <summary>
    ''' Native icon handle behind DragCursor; MouseUp releases it after the drag.
    ''' </summary>
    Private DragIcon As IntPtr
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
#End Region
#Region "Form creation and display"
    ''' <summary>
    ''' Attaches the project handler before the designer controls exist, then ticks the editing menu
    ''' item from the project's EnableStoryboardEdits flag.
    ''' </summary>
    Public Sub New(ByVal ProjectClass As clsProject)
        MyBase.New()
        cProject = ProjectClass
        ' Event-Handler hinzufügen, sobald das Projekt Daten ändert.
        AddHandler cProject.DidSomething, AddressOf cProject_DidSomething
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        With cProject
            Try
                EnableEditingToolStripMenuItem.Checked = .EnableStoryboardEdits
            Catch ex As Exception
                cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End With
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Order matters: ReadCardSize sets RowHeight and ColWidth, which the visible counts below
    ''' divide by, and the row and scene collections must be filled before SetupScrollbars reads
    ''' their counts.
    ''' </summary>
    Private Sub Setup()
        ReadCardSize()
        SetupFont()
        SetupColours()
        FillVPIDs()
        FillSceneIDs()
        Try
            ' CInt rounds: with Medium cards, a 900 px wide box gives (900-80)/164 = 5 columns,
            ' and a 500 px tall box gives 470/105 = 4.48, which rounds to 4 rows.
            ColsVisible = CInt((Me.picStoryBoard.Width - LeftMargin) / ColWidth)
            RowsVisible = CInt((Me.picStoryBoard.Height - TopMargin) / RowHeight)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
        SetupScrollbars()
    End Sub
    ''' <summary>
    ''' Renders the current window into a fresh bitmap the size of the picture box and hands it to
    ''' the box.
    ''' </summary>
    Private Sub DrawStoryboardOnScreen()
        ' A minimized form has a zero client size, and a zero-sized Bitmap cannot be created.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        SuppressChange += 1
        Try
            Dim B As New Bitmap(picStoryBoard.ClientSize.Width, picStoryBoard.ClientSize.Height)
            Dim G As Graphics = Graphics.FromImage(B)
            G.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            G.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            ' After the rows or scenes shrink, a saved TopRow or LeftCol may point past the end;
            ' it is reset to 1 rather than clamped to the last row or column.
            If Me.TopRow > colRows.Count() Then
                Me.TopRow = 1
            End If
            If Me.LeftCol > Me.colSceneIDs.Count() Then
                Me.LeftCol = 1
            End If
            DrawStoryboard(B, G, Me.RowsVisible, Me.ColsVisible, Me.TopRow, Me.LeftCol, CardSize)
            ' The old image is disposed only after the new one is assigned, so the picture box
            ' never paints from a disposed bitmap.
            Dim OldImage As Image = picStoryBoard.Image
            picStoryBoard.Image = B
            If OldImage IsNot Nothing Then OldImage.Dispose()
            G.Dispose()
            cDelay.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressChange -= 1
    End Sub

    ''' <summary>
    ''' Shared by the screen and the printer: draws viewpoint strips and names for the visible rows,
    ''' then one card per visible column in that scene's viewpoint row, with a chapter header and a
    ''' dashed divider wherever the chapter changes.
    ''' </summary>
    Private Sub DrawStoryboard(ByVal B As Bitmap, ByVal G As Graphics, ByVal RowsVisible As Int32, ByVal ColsVisible As Int32, ByVal TopRow As Int32, ByVal LeftCol As Int32, ByVal CardSize As eSizes)
        SuppressChange += 1
        Try
            G.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Catch
        End Try
        Dim RowCount As Int32
        Dim ColCount As Int32
        Dim SID As Int32
        Dim VPid As Int32
        Dim ChID As Int32
        Dim VPRect As Rectangle
        Dim B1 As SolidBrush
        Dim VPCol, VPRow As Int32
        Dim VPname As String
        Dim X, Y As Single
        Dim W, H As Int32
        Try
            VPRect = New Rectangle(0, 0, B.Width, VPRowHeight)
            ' RowCount is the on-screen row and VPRow is the absolute row; the loop stops early
            ' when the grid has fewer rows than fit.
            For RowCount = 1 To RowsVisible
                VPRow = RowCount + TopRow - 1
                If VPRow > colRows.Count() Then
                    Exit For
                End If
                ' A new brush is created for each row and is used for both the strip and the name.
                B1 = New SolidBrush(DirectCast(colColours(VPRow), Color))
                VPRect.X = LeftMargin
                ' The strip runs through the middle of the row's cards. For Medium and RowCount 1:
                ' CInt(105 - 52.5 + 30) = CInt(82.5) = 82 (banker's rounding), minus 10 gives y =
                ' 72, inside the card spanning y 15 to 135.
                VPRect.Y = CInt(RowCount * Me.RowHeight - Me.RowHeight / 2 + 30) - 10
                G.FillRectangle(B1, VPRect)
                VPid = CInt(Me.colVPIDs(VPRow))
                ' Row 1 holds the scenes with viewpoint 0, which has no character record to read a
                ' title from.
                If VPid = 0 Then
                    VPname = "NONE"
                Else
                    VPname = cProject.CharByID(VPid).Title
                End If
                X = 2
                ' Vertically centres the name in the left margin on the same line as the strip.
                Y = CInt(RowCount * Me.RowHeight - Me.RowHeight / 2 + 30 - Me.CardFont.Height / 2) - 9
                G.DrawString(VPname, CardFont, B1, X, Y)
            Next
            Dim VBPen As New Pen(SystemColors.WindowText)
            VBPen.DashStyle = Drawing2D.DashStyle.Dash
            Dim Scene As clsScene
            Dim Chapter As clsChapter
            Dim CardRow As Int32
            Dim SceneCol As Int32
            Dim LastChID As Int32 = 0
            Dim LastChapterStartCol As Int32 = 0
            Dim ChTitle As String
            Dim ChTitleWidth As Int32
            Dim ChTitleHeight As Int32
            ' Every scene gets exactly one card, in its own column, so ColCount also indexes the
            ' scene list through SceneCol.
            For ColCount = 1 To ColsVisible
                SceneCol = LeftCol + ColCount - 1
                If Me.colSceneIDs.Count() < SceneCol Then Exit For
                SID = CInt(Me.colSceneIDs(SceneCol))
                Scene = cProject.SceneByID(SID)
                ' LastChID starts at 0, so the first visible column gets a header and divider
                ' unless its chapter ID is 0.
                If Scene.BelongsToChID <> LastChID Then
                    LastChapterStartCol += 1
                    LastChID = Scene.BelongsToChID
                    Chapter = cProject.ChapterByID(LastChID)
                    ChTitle = Chapter.Title
                    ' Titles are cut to 20 characters so a header stays about as wide as a column.
                    If ChTitle.Length > 20 Then
                        ChTitle = ChTitle.Substring(0, 20)
                    End If
                    ' Headers sit above row 1, so they are drawn only when the view starts at the
                    ' top; otherwise the divider runs the full height.
                    If TopRow = 1 Then ' at least part of chapter header is visible
                        ChTitleWidth = CInt(G.MeasureString(ChTitle, CardFont).Width + 4)
                        ChTitleHeight = CInt(G.MeasureString(ChTitle, CardFont).Height + 4)
                        ' Centres the header on the left edge of the column's slot, which puts it
                        ' over the gap between chapters.
                        X = (ColCount - 1) * Me.ColWidth + Me.LeftMargin - ChTitleWidth / 2
                        Me.RectFrame.X = CInt(X)
                        Me.RectFrame.Y = 2
                        Me.RectFrame.Width = ChTitleWidth + 2
                        Me.RectFrame.Height = ChTitleHeight
                        ' Header frames follow the same colour rules as card frames, except unused
                        ' chapters get light grey instead of the theme's Unused colour.
                        If Chapter.Type = ChapterOrSceneType.Notes Then
                            G.DrawRectangle(New Pen(cTheme.Colour(ColourNames.Notes), Pens.Black.Width), Me.RectFrame)
                        ElseIf Chapter.Type = ChapterOrSceneType.Todo Then
                            G.DrawRectangle(New Pen(cTheme.Colour(ColourNames.Todo), Pens.Black.Width), Me.RectFrame)
                        ElseIf Chapter.Unused Then
                            G.DrawRectangle(Pens.LightGray, Me.RectFrame)
                        Else
                            G.DrawRectangle(Pens.Black, Me.RectFrame)
                        End If
                        G.DrawString(ChTitle, CardFont, SystemBrushes.WindowText, X + 4, 4)
                    End If
                    ' The divider sits 7 px left of the card, in the middle of the 14 px ColGap.
                    X = (ColCount - 1) * Me.ColWidth + Me.ColGap + Me.LeftMargin - 7
                    If TopRow = 1 Then
                        G.DrawLine(VBPen, X, ChTitleHeight + 2, X, B.Height)
                    Else
                        G.DrawLine(VBPen, X, 0, X, B.Height)
                    End If
                End If
                ' A viewpoint ID with no key in colRows makes the lookup throw, and the outer
                ' Catch then ends the column loop. Scenes without a viewpoint go in row 1, which
                ' is off screen once TopRow is above 1.
                If Scene.ViewPointID() > 0 Then
                    CardRow = CInt(Me.colRows(CStr(Scene.ViewPointID()))) - TopRow + 1
                Else
                    CardRow = 1 - TopRow + 1
                End If
                ' For Medium, column 2 and absolute row 3 with TopRow 1: X = 164 + 14 + 80 = 258
                ' and Y = 2*105 - 15 + 30 = 225.
                X = (ColCount - 1) * Me.ColWidth + Me.ColGap + Me.LeftMargin
                Y = (CardRow - 1) * Me.RowHeight + Me.RowGap + Me.TopMargin
                DrawCard(G, CInt(X), CInt(Y), Scene)
            Next
            VBPen.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
        SuppressChange -= 1
    End Sub

    ''' <summary>
    ''' Draws one card with its top-left at (X, Y): a translucent shadow, a light yellow face, a
    ''' frame coloured by scene type, and the scene title wrapped inside.
    ''' </summary>
    Private Sub DrawCard(ByVal G As Graphics, ByVal X As Int32, ByVal Y As Int32, ByVal Scene As clsScene)
        Try
            With RectCard
                ' The shadow is filled first, offset by 4 px right and down, so the face drawn
                ' next covers all of it except an L-shaped edge.
                .X = X + 4
                .Y = Y + 4
                .Width = Me.CardWidth
                .Height = Me.CardHeight
                G.FillRectangle(Me.ShadowBrush, .X, .Y, .Width, .Height)
                .X = X
                .Y = Y
                .Width = Me.CardWidth
                .Height = Me.CardHeight
                G.FillRectangle(Brushes.LightYellow, .X, .Y, .Width, .Height)
            End With
            With RectFrame
                .X = X
                .Y = Y
                .Width = CardWidth
                .Height = CardHeight
            End With
            Dim CardPen As Pen
            If Scene.Type = ChapterOrSceneType.Notes Then
                CardPen = New Pen(cTheme.Colour(ColourNames.Notes), Pens.Black.Width + 1)
            ElseIf Scene.Type = ChapterOrSceneType.Todo Then
                CardPen = New Pen(cTheme.Colour(ColourNames.Todo), Pens.Black.Width + 1)
            ElseIf Scene.Unused Then
                CardPen = New Pen(cTheme.Colour(ColourNames.Unused), Pens.Black.Width + 1)
            Else
                CardPen = Pens.Black
            End If
            G.DrawRectangle(CardPen, RectFrame)
            Const x1 As Int32 = 2
            Const y1 As Int32 = 2
            Dim vp As Int32 = Scene.ViewPointID()
            Dim Text As String = Scene.Title()
            Dim Height, Width As Int32
            Height = CardHeight - 2
            Width = CardWidth - 2
            ' Text goes onto a separate bitmap 2 px smaller than the card, so anything too long is
            ' clipped at the card's inner edge instead of spilling over neighbouring cards.
            Dim bmp As Bitmap = New Bitmap(Width, Height)
            Dim g2 As Graphics = Graphics.FromImage(bmp)
            g2.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g2.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Dim textSize As Size = g2.MeasureString(Text, CardFont).ToSize
            Dim maxRows As Int32 = CInt(Height / (CardFont.Height))
            Dim rc As RectangleF = New RectangleF(x1, y1, Width, Height)
            ' LineLimit shows only whole lines, so a title too long for the card loses its last
            ' lines rather than showing a half-cut one.
            Dim CardFormat As StringFormat = New StringFormat(StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.LineLimit)
            Dim Rows As Int32
            Dim Pos As Int32
            g2.MeasureString(Text, CardFont, New SizeF(Width, Height), CardFormat, Rows, Pos)
            If Scene.Unused Then
                g2.DrawString(Text, CardFont, Brushes.LightGray, rc, CardFormat)
            Else
                g2.DrawString(Text, CardFont, Brushes.Black, rc, CardFormat)
            End If
            ' The +1 offset places the text bitmap inside the 1 px frame.
            G.DrawImage(bmp, X + 1, Y + 1)
            g2.Dispose()
            bmp.Dispose()
            CardFormat.Dispose()
            ' Pens.Black is a shared stock pen and must not be disposed; only the pens created
            ' above are released.
            If CardPen IsNot Pens.Black Then CardPen.Dispose()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Private Sub frmNewSB_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ClientSizeChanged
        ' SuppressChange is an integer, so any nonzero count skips the refresh while drawing or
        ' dragging changes the layout.
        If Me.SuppressChange Then Exit Sub
        Me.RefreshStoryboard()
    End Sub
    Private Sub frmNewSB_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The owner is told only when the user closes the window; closes by code or by the system
        ' raise nothing.
        If e.CloseReason = CloseReason.UserClosing Then
            RaiseEvent ClosedForm()
        End If
    End Sub
    ''' <summary>
    ''' A ToWhat of -1 refers to the project itself: only Closed is acted on, by unhooking, saving
    ''' settings and hiding. Other project-level updates are dropped, and everything else is queued
    ''' for ProcessQueue.
    ''' </summary>
    Private Sub cProject_DidSomething(ByVal Update As IProjectUpdate)
        If Update.ToWhat = -1 Then
            If Update.DidWhat = eDidWhat.Closed Then
                'Ressourcen freigeben, Werte speichern
                DeleteHandlers()
                Me.SaveFormSettings()
                Me.Hide()
                Exit Sub
            End If
        Else
            colUpdateQ.Add(Update, "", Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Dispatches every queued update by record type; each one ends in a full RefreshStoryboard, so
    ''' a queue of three updates redraws three times. Updates of other record types are skipped, and
    ''' the queue is emptied afterwards either way.
    ''' </summary>
    Public Sub ProcessQueue()
        Dim Update As ProjectUpdate
        For Each Update In colUpdateQ
            Select Case Update.ToWhat
                Case eRecord.Chapter : ChapterEvent(Update)
                Case eRecord.Character : CharacterEvent(Update)
                Case eRecord.Scene : SceneEvent(Update)
            End Select
        Next
        colUpdateQ.Clear()
    End Sub
    ''' <summary>
    ''' Saved/Deleted and AddedNew/DataChanged go to different handlers, but both paths currently
    ''' just refresh; other DidWhat values are ignored. SceneEvent and CharacterEvent follow the
    ''' same mapping.
    ''' </summary>
    Private Sub ChapterEvent(ByVal Update As IProjectUpdate)
        With Update
            Select Case .DidWhat
                Case eDidWhat.Saved, eDidWhat.Deleted
                    SavedChapter(Update.ID)
                Case eDidWhat.AddedNew, eDidWhat.DataChanged
                    AddedNewChapter(Update.ID)
            End Select
        End With
    End Sub
    Private Sub SceneEvent(ByVal Update As IProjectUpdate)
        With Update
            Select Case .DidWhat
                Case eDidWhat.Saved, eDidWhat.Deleted
                    SavedScene(Update.ID)
                Case eDidWhat.AddedNew, eDidWhat.DataChanged
                    AddedNewScene(Update.ID)
            End Select
        End With
    End Sub
    Private Sub CharacterEvent(ByVal Update As IProjectUpdate)
        With Update
            Select Case .DidWhat
                Case eDidWhat.Saved, eDidWhat.Deleted
                    SavedChar(Update.ID)
                Case eDidWhat.AddedNew, eDidWhat.DataChanged
                    UpdatedChar(Update.ID)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Can run twice, when the project closes and again when the form closes; any exception from
    ''' the removal is swallowed.
    ''' </summary>
    Private Sub DeleteHandlers()
        Try
            'Event-Handlers löschen
            RemoveHandler cProject.DidSomething, AddressOf cProject_DidSomething
        Catch ex As Exception
        End Try

    End Sub
    Private Sub frmNewSB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DeleteHandlers()
        Me.SaveFormSettings()
    End Sub
    ''' <summary>
    ''' "StoryBoard5" is the same key frmNewSB_Load reads, and CardSize is stored as its eSizes
    ''' integer.
    ''' </summary>
    Private Sub SaveFormSettings()
        cSettingsW.StoreWindowSettings("StoryBoard5", Me)
        cSettings.sSet("CardSize", CardSize)
    End Sub
    Private Sub frmNewSB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cSettingsW.ReadWindowSettings("StoryBoard5", Me, True)
        ' Medium is the default when no size was saved; the stored value is cast straight back to
        ' eSizes.
        CardSize = CType(cSettings.sGet("CardSize", eSizes.Medium), eSizes)
        ' Every load starts at the top-left of the grid, whatever was scrolled before.
        TopRow = 1
        LeftCol = 1
        RefreshStoryboard()
        cFormFont.SetFormFont(Me, cUIFont.UIFont)
    End Sub
#End Region
#Region "Preparation"
    ''' <summary>
    ''' Rebuilds colRows and colVPIDs together so row numbers agree in both. Row 1 is always the
    ''' no-viewpoint row, and characters get rows 2, 3 and so on in project order.
    ''' </summary>
    Private Sub FillVPIDs()
        Dim VPCount As Int32 = 0
        Try
            colRows.Clear()
            colVPIDs.Clear()
            VPCount += 1
            colRows.Add(0)
            colVPIDs.Add(0)
            Dim [Char] As clsCharacter
            For Each [Char] In cProject.Chars
                Dim toadd As Boolean = False
                Select Case ShowWhat
                    Case eShowWhat.ShowAllChar
                        toadd = True
                    Case eShowWhat.ShowVPOnly
                        ' In ShowVPOnly mode a character gets a row only if the project uses them
                        ' as a viewpoint somewhere, so each scene's viewpoint still has a row.
                        If modViewpoints.IsViewpointSomewhere(cProject, [Char].ID) Then toadd = True
                End Select
                If toadd Then
                    VPCount += 1
                    ' VPCount is incremented before adding, so the first character gets row 2,
                    ' after the no-viewpoint row.
                    colRows.Add(VPCount, CStr([Char].ID))
                    colVPIDs.Add([Char].ID, CStr(VPCount))
                End If

            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Lists scene IDs chapter by chapter in each chapter's own scene order, which gives the
    ''' left-to-right column order.
    ''' </summary>
    Private Sub FillSceneIDs()
        colSceneIDs.Clear()
        Try
            Dim SceneCount As Int32
            Dim SID As Int32
            Dim Chapter As clsChapter
            For Each Chapter In cProject.Chapters
                With Chapter
                    For SceneCount = 1 To .SceneCount()
                        SID = CInt(.SceneIDByIndex(SceneCount))
                        ' A scene ID appearing twice causes a duplicate-key error, which the Catch
                        ' logs and which stops filling at that point.
                        colSceneIDs.Add(SID, CStr(SID))
                    Next SceneCount
                End With
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Full rebuild and redraw. Calls made while SuppressChange is above zero, including those from
    ''' inside drawing or a save raised during a drop, return without doing anything.
    ''' </summary>
    Public Sub RefreshStoryboard()
        If SuppressChange > 0 Then Exit Sub
        Try
            SuppressChange += 1
            Setup()
            Me.DrawStoryboardOnScreen()
            SuppressChange -= 1
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Sets scrollbar ranges to the row and column counts and steps by one item, or by one less
    ''' than a screenful per page.
    ''' </summary>
    Private Sub SetupScrollbars()
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Try
            Me.VScrollBar1.Minimum = 1
            Me.HScrollBar1.Minimum = 1
            Dim value As Int32 = colRows.Count()
            If value < 0 Then value = 0
            Me.VScrollBar1.Maximum = value
            If value = 0 Then
                Me.VScrollBar1.SmallChange = 0
                Me.VScrollBar1.LargeChange = 0
            Else
                Me.VScrollBar1.SmallChange = 1
                Me.VScrollBar1.LargeChange = Me.RowsVisible - 1
            End If
            value = colSceneIDs.Count()
            If value < 0 Then value = 0
            Me.HScrollBar1.Maximum = value
            If value = 0 Then
                Me.HScrollBar1.SmallChange = 0
                Me.HScrollBar1.LargeChange = 0
            Else
                Me.HScrollBar1.SmallChange = 1
                Me.HScrollBar1.LargeChange = Me.ColsVisible - 1
            End If
            ' A bar is disabled only when there are fewer items than fit; an exact fit leaves it
            ' enabled.
            If colRows.Count() < RowsVisible Then
                Me.VScrollBar1.Enabled = False
            Else
                Me.VScrollBar1.Enabled = True
            End If
            If colSceneIDs.Count() < ColsVisible Then
                Me.HScrollBar1.Enabled = False
            Else
                Me.HScrollBar1.Enabled = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the 11-colour palette in passes until there are more colours than characters, so rows
    ''' beyond 11 reuse the palette in order. For example, 15 characters take two passes, giving 22
    ''' colours for up to 16 rows.
    ''' </summary>
    Private Sub SetupColours()
        colColours.Clear()
        Try
            Dim Count As Int32
            For Count = 1 To cProject.CharCount
                colColours.Add(BlueInk)
                colColours.Add(DarkRedInk)
                colColours.Add(PurpleInk)
                colColours.Add(DarkGreenInk)
                colColours.Add(OrangeInk)
                colColours.Add(PinkInk)
                colColours.Add(GreenInk)
                colColours.Add(BrownInk)
                colColours.Add(YellowInk)
                colColours.Add(LightBlueInk)
                colColours.Add(RedInk)
                ' The loop runs at most CharCount times, and each pass adds 11, so this exit
                ' always leaves at least CharCount + 1 colours when there is at least one
                ' character.
                If colColours.Count() > cProject.CharCount Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region
#Region "Control events"
    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll

        ' The scrollbar value is used directly as the first visible column, with no refresh of the
        ' collections.
        LeftCol = CInt(e.NewValue)
        DrawStoryboardOnScreen()
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        TopRow = CInt(e.NewValue)
        DrawStoryboardOnScreen()
    End Sub

    Private Sub picSB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStoryBoard.Click

    End Sub

    ''' <summary>
    ''' Uses only the column under the pointer, so a double-click anywhere in a scene's column opens
    ''' that scene, even away from its card.
    ''' </summary>
    Private Sub picSB_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStoryBoard.DoubleClick
        Try
            Dim SceneCol As Int32 = Me.LeftCol + Me.MouseCol - 1
            If SceneCol <= 0 Then Exit Sub
            If SceneCol > colSceneIDs.Count() Then Exit Sub
            RaiseEvent EditScene(CInt(colSceneIDs(SceneCol)))
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub picSB_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseClick

    End Sub

    ''' <summary>
    ''' Starts a drag only when editing is enabled, the left button is used, and the pointer is on a
    ''' card in its own row rather than just in its column.
    ''' </summary>
    Private Sub picSB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseDown
        Dim X, Y As Single
        If Not cProject.EnableStoryboardEdits Then Exit Sub
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If DraggingCard Then Exit Sub
        Try
            XYToColRow(e.X, e.Y, MouseCol, MouseRow)
            DraggingID = SceneIDInRowAndCol()
            If DraggingID > 0 Then
                DraggingCard = True
                ' The bitmap is 4 px larger than the card so the offset shadow drawn by DrawCard
                ' fits into the cursor image.
                Dim cBitmap As Bitmap = New Bitmap(CardWidth + 4, CardHeight + 4)
                Dim g As Graphics = Graphics.FromImage(cBitmap)
                DrawCard(g, 0, 0, cProject.SceneByID(DraggingID))
                DragIcon = cBitmap.GetHicon
                Dim Cr As New Cursor(DragIcon)
                DragCursor = Cr
                picStoryBoard.Cursor = Cr
                g.Dispose()
                cBitmap.Dispose()

                ' Greys the card's original spot on the displayed image, which stays that way
                ' until the next full redraw.
                Dim Image As Image = picStoryBoard.Image
                g = Graphics.FromImage(Image)
                X = (Me.MouseCol - 1) * Me.ColWidth + Me.ColGap + Me.LeftMargin
                Y = (Me.MouseRow - 1) * Me.RowHeight + Me.TopMargin + Me.RowGap
                Me.RectCard.X = CInt(X)
                Me.RectCard.Y = CInt(Y)
                g.FillRectangle(Me.ShadowBrush, RectCard)
                picStoryBoard.Image = Image
                g.Dispose()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub picSB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseMove
        XYToColRow(e.X, e.Y, MouseCol, MouseRow)
        ' Hover details are frozen during a drag; the cell is still tracked so MouseUp knows the
        ' drop target.
        If DraggingCard Then Exit Sub
        Dim ID As Int32 = SceneIDInRowAndCol()
        Try
            If ID > 0 Then
                With cProject.SceneByID(ID)
                    Me.tssChar.Text = cLang.GetTranslation("Characters", ": " & modLists.CharacterList(cProject, ID, ", "))
                    Me.tssLocations.Text = cLang.GetTranslation("Locations", ": " & modLists.LocationList(cProject, ID, ", "))
                    Me.tssItems.Text = cLang.GetTranslation("Items", ": " & modLists.ItemList(cProject, ID, ", "))
                    Me.tssWordCount.Text = cLang.GetTranslation("Words", ": " & CStr(.Wordcount))
                    ' When the pointer is not over a card, only the characters label is cleared
                    ' and the other labels keep the last scene's values.
                    Me.tssStatus.Text = cLang.GetTranslation(LibYW7.modConst.StatusNames(.Status))
                End With
            Else
                Me.tssChar.Text = ""
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Converts pixel coordinates into screen-relative cells by rounding. With Medium cards, a
    ''' point at (200, 100) gives Col = CInt(200/164) = 1 and Row = CInt((100 + 52.5 - 30)/105) =
    ''' CInt(1.17) = 1; the top 15 px of a row-1 card round to row 0.
    ''' </summary>
    Private Sub XYToColRow(ByVal X As Single, ByVal Y As Single, ByRef Col As Int32, ByRef Row As Int32)
        Try
            Col = CInt(X / ColWidth)
            Row = CInt((Y + RowHeight / 2 - 30) / RowHeight)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' These handlers take the changed record's ID but ignore it, because any change rebuilds the
    ''' whole board.
    ''' </summary>
    Private Sub SavedChapter(ByVal ID As Int32)
        RefreshStoryboard()
    End Sub
    Private Sub SavedChar(ByVal ID As Int32)
        RefreshStoryboard()
    End Sub
    Private Sub SavedScene(ByVal ID As Int32)
        RefreshStoryboard()
    End Sub
    Private Sub UpdatedChar(ByVal ID As Int32)
        RefreshStoryboard()
    End Sub

    Private Sub AddedNewScene(ByVal ID As Int32)
        RefreshStoryboard()
    End Sub
    Private Sub AddedNewChapter(ByVal ID As Int32)
        RefreshStoryboard()
    End Sub

    ''' <summary>
    ''' Returns the column's scene ID only if the pointer row is the row where that scene's card is
    ''' drawn (its viewpoint row, or row 1 with no viewpoint); otherwise it returns -1.
    ''' </summary>
    Private Function SceneIDInRowAndCol() As Int32
        Dim SceneCol As Int32 = Me.LeftCol + Me.MouseCol - 1
        Dim CardRow As Int32 = Me.TopRow + Me.MouseRow - 1
        Dim CardTrueRow As Int32
        If SceneCol > 0 AndAlso SceneCol <= colSceneIDs.Count() Then
            Dim Scene As clsScene
            Scene = cProject.SceneByID(CInt(colSceneIDs(SceneCol)))
            If Scene.ViewPointID() > 0 Then
                CardTrueRow = CInt(Me.colRows(CStr(Scene.ViewPointID())))
            Else
                CardTrueRow = 1
            End If
            If CardRow = CardTrueRow Then
                Return CInt(Me.colSceneIDs(SceneCol))
            Else
                Return -1
            End If
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Like SceneIDInRowAndCol but ignores the row, so it returns whichever scene owns the column
    ''' under the pointer.
    ''' </summary>
    Private Function SceneIDInThisCol() As Int32
        Dim SceneCol As Int32 = LeftCol + MouseCol - 1
        If SceneCol > 0 AndAlso SceneCol <= colSceneIDs.Count() Then
            Return CInt(Me.colSceneIDs(SceneCol))
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Ends a drag, first releasing the cursor and icon, then applies the drop: the row sets the
    ''' viewpoint and the column sets the position.
    ''' </summary>
    Private Sub picSB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStoryBoard.MouseUp
        Try
            If Not DraggingCard Then Exit Sub
            DraggingCard = False
            picStoryBoard.Cursor = Cursors.Default
            If DragCursor IsNot Nothing Then DragCursor.Dispose()
            DragCursor = Nothing
            ' Only Windows has user32; elsewhere the call cannot be found and would end the drop.
            If DragIcon <> IntPtr.Zero AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(DragIcon)
            DragIcon = IntPtr.Zero
            ' Converts the screen-relative cell to absolute grid positions before checking range.
            ' A drop outside the grid just redraws, which clears the grey placeholder.
            Dim NewRow As Int32 = MouseRow + TopRow - 1
            Dim NewCol As Int32 = MouseCol + LeftCol - 1
            If NewRow < 1 Or NewRow > colRows.Count Then
                RefreshStoryboard()
                Exit Sub
            End If
            If NewCol < 1 Or NewCol > colSceneIDs.Count Then
                RefreshStoryboard()
                Exit Sub
            End If
            Dim TargetPositionSceneID As Int32 = SceneIDInThisCol()
            Dim ChID, NewChID As Int32
            Dim cScene As clsScene
            cScene = cProject.SceneByID(DraggingID)
            ' Dropping on row 1 sets viewpoint 0, which clears the viewpoint.
            If cScene.ViewPointID <> CInt(colVPIDs(NewRow)) Then
                cScene.SetViewpointByID(CInt(colVPIDs(NewRow)))
            End If
            ' A drop in the scene's own column changes at most the viewpoint, so only the scene's
            ' save event is raised.
            If DraggingID = TargetPositionSceneID Then
                cScene.TriggerSaveEvent()
            Else
                ChID = cScene.BelongsToChID
                NewChID = cProject.SceneByID(TargetPositionSceneID).BelongsToChID
                ' The insert index is checked before the dragged scene is removed and read again
                ' after it. The dragged scene goes in before the scene it was dropped on.
                Dim Index As Int32 = cProject.ChapterByID(NewChID).SceneIndex(TargetPositionSceneID)
                ' Example in one chapter [A, B, C]: dropping A on C finds C at index 3; once A is
                ' removed, C is at index 2, and inserting before 2 gives [B, A, C].
                If Index > 0 Then
                    modChapterScenes.RemoveSceneFromChapterSKIPTRASH(cProject, ChID, DraggingID)
                    Index = cProject.ChapterByID(NewChID).SceneIndex(TargetPositionSceneID)
                    cScene.BelongsToChID = NewChID
                    modChapterScenes.InsertSceneIDBeforeIndex(cProject, NewChID, DraggingID, Index)
                    If ChID <> NewChID Then
                        ' The source chapter's save event is raised while the counter is up, so
                        ' any refresh reached from it returns at once; the target chapter's save
                        ' follows with the counter restored.
                        SuppressChange += 1
                        cProject.ChapterByID(ChID).TriggerSaveEvent()
                        SuppressChange -= 1
                    End If
                    cProject.ChapterByID(NewChID).TriggerSaveEvent()
                Else
                    cLog.AddAction("Tried to move scene in storyboard, but scene we dropped on wasn't present in chapter we dropped on. Odd.")
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
#End Region
#Region "Printing"

    ''' <summary>
    ''' Landscape is set before the dialog opens so it shows as the default; the document takes the
    ''' printer settings the user confirmed.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        Try
            Me.PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape = True
            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                PrintDocument1.DocumentName = "Storyboard for " & cProject.Title
                ' StandardPrintController prints without the framework's progress dialog.
                PrintDocument1.PrintController = New Printing.StandardPrintController
                PrintDocument1.Print()
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Sub

    ''' <summary>
    ''' Every print or preview starts at the grid's top-left, and the print menu items stay disabled
    ''' until EndPrint.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        PrintToolStripMenuItem.Enabled = False
        PageSetupToolStripMenuItem.Enabled = False
        Try
            Me.PrinterTopRow = 1
            Me.PrinterLeftCol = 1
            Me.PrintDocument1.OriginAtMargins = True
            BusyMouse()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
        Try
            PrintToolStripMenuItem.Enabled = True
            PageSetupToolStripMenuItem.Enabled = True
            NormalMouse()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the grid in page-sized tiles, across all columns of one band of rows and then down to
    ''' the next band.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try
            Me.PrinterHeight = e.PageBounds.Height
            Me.PrinterWidth = e.PageBounds.Width
            ' Integer division counts only whole cards: a page 1100 px wide with Medium cards
            ' holds (1100-80) \ 164 = 6 columns.
            Me.PrinterColsVisible = (Me.PrinterWidth - Me.LeftMargin) \ Me.ColWidth
            Me.PrinterRowsVisible = (Me.PrinterHeight - Me.TopMargin) \ Me.RowHeight
            Dim B As New Bitmap(PrinterWidth, PrinterHeight)
            Dim G As Graphics = Graphics.FromImage(B)
            G.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            G.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            DrawStoryboard(B, G, Me.PrinterRowsVisible, Me.PrinterColsVisible, Me.PrinterTopRow, Me.PrinterLeftCol, CardSize)
            G.Dispose()
            e.Graphics.DrawImage(B, 0, 0)
            ' With 14 scenes and 6 columns per page, pages start at columns 1, 7 and 13; then 19
            ' is past 14, so the next band of rows begins at column 1, and printing stops once the
            ' row start passes the last row.
            Me.PrinterLeftCol += Me.PrinterColsVisible
            e.HasMorePages = True
            If Me.PrinterLeftCol > Me.colSceneIDs.Count() Then
                Me.PrinterTopRow += Me.PrinterRowsVisible
                If Me.PrinterTopRow > Me.colRows.Count() Then
                    e.HasMorePages = False
                Else
                    Me.PrinterLeftCol = 1
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub PageSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageSetupToolStripMenuItem.Click
        Try
            If Me.PageSetupDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Choices made in Page Setup carry into the next Print dialog through
                ' PrintDialog1's settings.
                Me.PrintDialog1.PrinterSettings = PageSetupDialog1.PrinterSettings
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub AboutPrintingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutPrintingToolStripMenuItem.Click
        cLang.TransMsgBox("Printing will use a lot of paper, since you'll only get 4-6 scenes across each page. I suggest using 'Print Preview' first.")
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        Try
            ' Preview uses the same PrintPage code, so BeginPrint resets the page window for the
            ' preview too; a failure, such as having no printer, is reported to the user.
            PrintDocument1.PrintController = New Printing.StandardPrintController
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            cLang.TransMsgBox("Print Preview failed. Please ensure you have at least one printer accessible from your computer.@1@@2@", MsgBoxStyle.Exclamation, "", New String() {vbCrLf, ex.Message})
        End Try
    End Sub
#End Region
#Region "Selecting View options"
    Private Sub SelectFontToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectFontToolStripMenuItem.Click
        ' The font picker writes its result to the two settings keys SetupFont reads, within sizes
        ' 5 to 26, and the board is rebuilt only if the user confirms.
        modVariables.PickFont.ChangeVariableName("StoryBoardFontName", "StoryBoardFontSize")
        modVariables.PickFont.SetMinFont(5)
        modVariables.PickFont.SetMaxFont(26)
        If modVariables.PickFont.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.RefreshStoryboard()
        End If
    End Sub
    ''' <summary>
    ''' Arial at 7 points is used when nothing is stored.
    ''' </summary>
    Private Sub SetupFont()
        Try
            Dim Name As String = cSettings.sGet("StoryBoardFontName", "Arial")
            Dim Size As Int32 = CInt(cSettings.sGet("StoryBoardFontSize", 7))
            CardFont = New Font(Name, Size)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Sub AllCharactersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllCharactersToolStripMenuItem.Click
        ' Changing the row filter resets to the top so TopRow cannot point past the new, possibly
        ' shorter, row list.
        ShowWhat = eShowWhat.ShowAllChar
        ScrollToTop()
        RefreshStoryboard()
    End Sub

    Private Sub ViewpointOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewpointOnlyToolStripMenuItem.Click
        ShowWhat = eShowWhat.ShowVPOnly
        ScrollToTop()
        RefreshStoryboard()
    End Sub
    Private Sub UnTickAllShowWhat()
        AllCharactersToolStripMenuItem.Checked = False
        ViewpointOnlyToolStripMenuItem.Checked = False
    End Sub
    Private Sub ViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Ticks the current row filter and card size just before the menu shows.
    ''' </summary>
    Private Sub ViewToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewToolStripMenuItem.DropDownOpening
        Me.SuppressChange = 0
        UnTickAllShowWhat()
        Select Case ShowWhat
            Case eShowWhat.ShowAllChar : AllCharactersToolStripMenuItem.Checked = True
            Case eShowWhat.ShowVPOnly : ViewpointOnlyToolStripMenuItem.Checked = True
        End Select
        UpdateCheckboxes()
    End Sub
    ''' <summary>
    ''' Sets the scrollbar while the counter is up, then forces the counter to 0 rather than
    ''' decrementing, which also clears any count left from elsewhere.
    ''' </summary>
    Private Sub ScrollToTop()
        TopRow = 1
        SuppressChange += 1
        VScrollBar1.Value = 1
        SuppressChange = 0
    End Sub
    Private Sub EditSelectedSceneToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditSelectedSceneToolStripMenuItem.Click
        ' Acts on the card under the last tracked pointer cell, which is where the context menu
        ' was opened.
        Dim SID As Int32 = SceneIDInRowAndCol()
        If SID > 0 Then RaiseEvent EditScene(SID)
    End Sub

    ''' <summary>
    ''' The card context menu is cancelled unless the pointer is on a card in its own row.
    ''' </summary>
    Private Sub ctxCards_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxCards.Opening
        Me.SuppressChange = 0
        Dim SID As Int32 = SceneIDInRowAndCol()
        If SID <= 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub PrintPreviewDialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Load
    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    Private Sub SmallerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallerToolStripMenuItem.Click
        CardSize = eSizes.Small
        UpdateCheckboxes()
        RefreshStoryboard()
    End Sub
    Private Sub NormalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalToolStripMenuItem.Click
        CardSize = eSizes.Medium
        UpdateCheckboxes()
        RefreshStoryboard()
    End Sub

    Private Sub LargerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LargerToolStripMenuItem.Click
        CardSize = eSizes.Large
        UpdateCheckboxes()
        RefreshStoryboard()
    End Sub
    ''' <summary>
    ''' Clears all four size items and then ticks the one matching CardSize, so exactly one stays
    ''' checked.
    ''' </summary>
    Private Sub UpdateCheckboxes()
        TinyToolStripMenuItem.Checked = False
        NormalToolStripMenuItem.Checked = False
        SmallerToolStripMenuItem.Checked = False
        LargerToolStripMenuItem.Checked = False
        Select Case CardSize
            Case eSizes.Tiny : TinyToolStripMenuItem.Checked = True
            Case eSizes.Small : SmallerToolStripMenuItem.Checked = True
            Case eSizes.Medium : NormalToolStripMenuItem.Checked = True
            Case eSizes.Large : LargerToolStripMenuItem.Checked = True
        End Select
    End Sub
    ''' <summary>
    ''' Maps CardSize to card pixels and re-derives the row and column steps. For Large, RowHeight =
    ''' 160 - 15 = 145 and ColWidth = 220 + 14 = 234.
    ''' </summary>
    Private Sub ReadCardSize()
        Try
            Select Case CardSize
                Case eSizes.Tiny
                    CardWidth = 50
                    CardHeight = 45
                Case eSizes.Small
                    CardWidth = 100
                    CardHeight = 90
                Case eSizes.Medium
                    CardWidth = 150
                    CardHeight = 120
                Case eSizes.Large
                    CardWidth = 220
                    CardHeight = 160
            End Select
            RowHeight = CardHeight + RowGap
            ColWidth = CardWidth + ColGap
        Catch
        End Try
    End Sub

    Private Sub StatusStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Copies the menu item's checked state into the project flag that picSB_MouseDown tests before
    ''' allowing any drag.
    ''' </summary>
    Private Sub DisableDraggingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableEditingToolStripMenuItem.Click
        cProject.EnableStoryboardEdits = EnableEditingToolStripMenuItem.Checked
    End Sub
    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click

    End Sub

    Private Sub FileToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.DropDownOpening
        ' Opening a menu forces the re-entry counter to 0 so later refreshes are not skipped.
        Me.SuppressChange = 0
    End Sub

    Private Sub EditToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click

    End Sub

    Private Sub EditToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.DropDownOpening
        Me.SuppressChange = 0
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click

    End Sub

    Private Sub HelpToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.DropDownOpening
        Me.SuppressChange = 0
    End Sub

    Private Sub TinyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TinyToolStripMenuItem.Click
        CardSize = eSizes.Tiny
        UpdateCheckboxes()
        RefreshStoryboard()
    End Sub
#End Region


End Class

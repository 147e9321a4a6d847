' Replacement for the maker's support library (stubs/LibSpacejock): SJList, the owner-drawn list/grid control.
Imports System.ComponentModel
Imports System.Resources

Namespace LibSpacejockControls.CustomControls

    ''' <summary>
    ''' A list of rows (clsRow) in columns set by a header row, drawn by the control itself: icons looked up by name in
    ''' IconResource, single or multiple selection, a focused row, sorting by a header click, column widths set by the
    ''' header, by the contents or by dragging a header edge, and ItemDrag followed by a drag of the selected rows.
    ''' </summary>
    <DefaultEvent("SelectedIndexChanged")>
    Public Class SJList
        Inherits UserControl

        ''' <summary>Raised when the user starts dragging rows, before the drag itself begins.</summary>
        Public Event ItemDrag(ByVal sender As Object, ByVal e As DragEventArgs)

        ''' <summary>Raised when the user changes the selection or the focused row.</summary>
        Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Private Const CellPad As Integer = 4
        Private Const IconSize As Integer = 16
        Private Const MaxAutoWidth As Integer = 500

        Private ReadOnly mItems As clsRows
        Private ReadOnly mColumns As clsColumns
        Private mHeader As New clsRow
        Private mFocused As clsRow
        Private mAnchor As clsRow
        Private mTopIndex As Integer
        Private mUpdating As Integer
        Private mWidths As Integer() = New Integer() {}
        Private mSortColumn As Integer = -1
        Private mSortDescending As Boolean
        Private ReadOnly mIcons As New Dictionary(Of String, Image)(StringComparer.Ordinal)
        Private mIconResource As ResourceManager

        Private ReadOnly vsb As New VScrollBar
        Private ReadOnly hsb As New HScrollBar
        Private mVScroll As Boolean
        Private mHScroll As Boolean

        ' Mouse state: a pressed row that may start a drag, a header edge being dragged.
        Private mDownRow As clsRow
        Private mDownPoint As Point
        Private mDownCollapse As Boolean
        Private mResizeColumn As Integer = -1
        Private mResizeStartX As Integer
        Private mResizeStartWidth As Integer

        ' Drag state (see OnDragOver): this list's drag is running; the button was released during it
        ' without ending it; the drop has been made.
        Private mDragging As Boolean
        Private Shared sReleased As Boolean
        Private Shared sDropDone As Boolean

        Public Sub New()
            mItems = New clsRows(Me, False)
            mColumns = New clsColumns(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            ForeColor = SystemColors.WindowText
            vsb.TabStop = False
            hsb.TabStop = False
            vsb.Visible = False
            hsb.Visible = False
            vsb.Dock = DockStyle.Right
            hsb.Dock = DockStyle.Bottom
            Controls.Add(vsb)
            Controls.Add(hsb)
            AddHandler vsb.ValueChanged, AddressOf ScrollChanged
            AddHandler hsb.ValueChanged, AddressOf ScrollChanged
        End Sub

#Region "Properties"

        ''' <summary>All rows, in display order; indexed from 0 or by key.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Items As clsRows
            Get
                Return mItems
            End Get
        End Property

        ''' <summary>The selected rows, in display order (a new collection each time; clearing it deselects them).</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property SelectedItems As clsRows
            Get
                Dim Sel As New clsRows(Me, True)
                For Each Row As clsRow In mItems
                    If Row.Selected Then Sel.Add(Row)
                Next
                Return Sel
            End Get
        End Property

        ''' <summary>The header row; its cells are the columns.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Header As clsRow
            Get
                Return mHeader
            End Get
        End Property

        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Columns As clsColumns
            Get
                Return mColumns
            End Get
        End Property

        ''' <summary>The row with the focus frame (the current row); Nothing for none.</summary>
        Public Property FocusedItem As clsRow
            Get
                Return mFocused
            End Get
            Set(ByVal value As clsRow)
                mFocused = value
                mAnchor = value
                RedrawBody()
            End Set
        End Property

        ''' <summary>Same as FocusedItem.</summary>
        Public Property FocusedRow As clsRow
            Get
                Return FocusedItem
            End Get
            Set(ByVal value As clsRow)
                FocusedItem = value
            End Set
        End Property

        ''' <summary>The resources the icons of the cells are looked up in (by IconName).</summary>
        Public Property IconResource As ResourceManager
            Get
                Return mIconResource
            End Get
            Set(ByVal value As ResourceManager)
                mIconResource = value
                mIcons.Clear()
                RedrawBody()
            End Set
        End Property

        Public Property FocusFrameColor As Color = SystemColors.GrayText
        Public Property HighlightBG As Color = SystemColors.Highlight
        Public Property HighlightFG As Color = SystemColors.HighlightText

        ''' <summary>Pixels above and below the text of each row.</summary>
        Public Property RowPadding As Integer = 2

        ''' <summary>The list's name (kept with the list; not drawn).</summary>
        <DefaultValue("")>
        Public Property Title As String = ""

        ''' <summary>When True a click on a column header sorts the rows by that column (again: the other way).</summary>
        <DefaultValue(False)>
        Public Property AllowUserSorting As Boolean

        <DefaultValue(True)>
        Public Property AllowMultiSelect As Boolean = True

        ''' <summary>When False clicks and keys move the focus but select no row.</summary>
        <DefaultValue(True)>
        Public Property AllowSelectableRows As Boolean = True

        ''' <summary>When True DrawGrid sizes each column to its widest text.</summary>
        <DefaultValue(False)>
        Public Property AutoColumnWidths As Boolean

        ''' <summary>The width of each column in pixels (read and restored with the window settings).</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Property ColumnWidths As Integer()
            Get
                Return CType(mWidths.Clone(), Integer())
            End Get
            Set(ByVal value As Integer())
                For i As Integer = 0 To Math.Min(value.Length, mHeader.Cells.Count) - 1
                    If value(i) > 0 Then mHeader.Cells(i).Width = value(i)
                Next
                DrawGrid()
            End Set
        End Property

#End Region

#Region "Rows"

        ''' <summary>Adds a row named Key whose first cell shows Text, with an empty cell for each other column; returns it.</summary>
        Public Function Add(ByVal Key As String, ByVal Text As String) As clsRow
            Dim Row As New clsRow(Text, Key)
            Row.Pad(mHeader.Cells.Count)
            mItems.Add(Row)
            Return Row
        End Function

        ''' <summary>Adds a row made by the caller.</summary>
        Public Sub AddRow(ByVal Row As clsRow)
            mItems.Add(Row)
        End Sub

        ''' <summary>Removes the row at a 0-based index.</summary>
        Public Sub DeleteRow(ByVal Index As Integer)
            mItems.Remove(Index)
            RedrawBody()
        End Sub

        ''' <summary>Removes every row (the header stays); Redraw repaints at once.</summary>
        Public Sub ClearRows(ByVal Redraw As Boolean)
            mItems.Clear()
            mFocused = Nothing
            mAnchor = Nothing
            mTopIndex = 0
            If Redraw Then DrawGrid()
        End Sub

        ''' <summary>Called by Items when a row leaves the list.</summary>
        Friend Sub RowRemoved(ByVal Row As clsRow)
            If Row Is mFocused Then mFocused = Nothing
            If Row Is mAnchor Then mAnchor = Nothing
            If Row Is mDownRow Then mDownRow = Nothing
        End Sub

        ''' <summary>Makes Row the header (its cells are the columns).</summary>
        Public Sub SetHeader(ByVal Row As clsRow)
            mHeader = Row
            mSortColumn = -1
        End Sub

        ''' <summary>Makes a header of left-aligned columns with these titles.</summary>
        Public Sub SetHeader(ByVal Titles As String())
            Dim Row As New clsRow
            For Each t As String In Titles
                Row.AddCell(t)
            Next
            SetHeader(Row)
        End Sub

        ''' <summary>Deselects every row; Redraw repaints.</summary>
        Public Sub DeselectAll(ByVal Redraw As Boolean)
            For Each Row As clsRow In mItems
                Row.SetSelectedQuietly(False)
            Next
            If Redraw Then RedrawBody()
        End Sub

        ''' <summary>Deselects every row and leaves no row focused; Redraw repaints.</summary>
        Public Sub DeselectAllAndDefocus(ByVal Redraw As Boolean)
            mFocused = Nothing
            mAnchor = Nothing
            DeselectAll(Redraw)
        End Sub

        ''' <summary>The keys of the selected rows, in list order; Nothing when no row is selected.</summary>
        Public Function SelectedKeys() As String()
            Dim Keys As New List(Of String)
            For Each Row As clsRow In mItems
                If Row.Selected Then Keys.Add(Row.Key)
            Next
            If Keys.Count = 0 Then Return Nothing
            Return Keys.ToArray()
        End Function

        ''' <summary>The row drawn at a height in client coordinates; Nothing over the header or below the rows.</summary>
        Public Function GetItemAt(ByVal Y As Integer) As clsRow
            If Y < HeaderHeight() OrElse Y >= BodyBottom() Then Return Nothing
            Dim i As Integer = mTopIndex + (Y - HeaderHeight()) \ RowHeight()
            If i < 0 OrElse i >= mItems.Count Then Return Nothing
            Return mItems(i)
        End Function

        ''' <summary>The row drawn at a point in client coordinates (rows span the list's width, so Y decides); Nothing where there is none.</summary>
        Public Function GetItemAt(ByVal X As Integer, ByVal Y As Integer) As clsRow
            Return GetItemAt(Y)
        End Function

        ''' <summary>The first row in view; Nothing when the list is empty.</summary>
        Public Function TopItem() As clsRow
            If mItems.Count = 0 Then Return Nothing
            Return mItems(Math.Min(mTopIndex, mItems.Count - 1))
        End Function

        ''' <summary>Scrolls so that Row is in view.</summary>
        Public Sub EnsureVisible(ByVal Row As clsRow)
            If Row Is Nothing Then Exit Sub
            Dim i As Integer = mItems.IndexOf(Row)
            If i < 0 Then Exit Sub
            UpdateScrollBars()
            Dim Visible As Integer = Math.Max(1, VisibleRowCount())
            If i < mTopIndex Then
                SetTopIndex(i)
            ElseIf i >= mTopIndex + Visible Then
                SetTopIndex(i - Visible + 1)
            End If
        End Sub

        ''' <summary>Where the row at a 0-based index is drawn, in client coordinates.</summary>
        Friend Function RowBounds(ByVal Index As Integer) As Rectangle
            Return New Rectangle(If(mHScroll, -hsb.Value, 0), HeaderHeight() + (Index - mTopIndex) * RowHeight(), Math.Max(TotalWidth(), BodyRight()), RowHeight())
        End Function

#End Region

#Region "Drawing"

        ''' <summary>Stops repainting until EndUpdate.</summary>
        Public Sub BeginUpdate()
            mUpdating += 1
        End Sub

        ''' <summary>Ends BeginUpdate: works out the columns and scroll bars again and repaints.</summary>
        Public Sub EndUpdate()
            If mUpdating > 0 Then mUpdating -= 1
            If mUpdating = 0 Then DrawGrid()
        End Sub

        ''' <summary>Works out the column widths and scroll bars again and repaints everything.</summary>
        Public Sub DrawGrid()
            If mUpdating > 0 Then Exit Sub
            CalculateWidths()
            UpdateScrollBars()
            Invalidate()
        End Sub

        ''' <summary>Repaints the rows (after their text, colours or selection changed).</summary>
        Public Sub RedrawBody()
            If mUpdating > 0 Then Exit Sub
            If mWidths.Length <> Math.Max(1, mHeader.Cells.Count) Then CalculateWidths()
            UpdateScrollBars()
            Invalidate()
        End Sub

        Private Function RowHeight() As Integer
            Return Math.Max(Font.Height, IconSize) + 2 * Math.Max(0, RowPadding)
        End Function

        Private Function HeaderHeight() As Integer
            If mHeader.Cells.Count = 0 Then Return 0
            Return Font.Height + 2 * Math.Max(2, RowPadding)
        End Function

        Private Function BodyRight() As Integer
            Return ClientSize.Width - If(mVScroll, vsb.Width, 0)
        End Function

        Private Function BodyBottom() As Integer
            Return ClientSize.Height - If(mHScroll, hsb.Height, 0)
        End Function

        Private Function VisibleRowCount() As Integer
            Return Math.Max(0, (BodyBottom() - HeaderHeight()) \ RowHeight())
        End Function

        Private Function TotalWidth() As Integer
            Dim w As Integer = 0
            For Each x As Integer In mWidths
                w += x
            Next
            Return w
        End Function

        Private Sub CalculateWidths()
            Dim n As Integer = Math.Max(1, mHeader.Cells.Count)
            Dim W(n - 1) As Integer
            If mHeader.Cells.Count = 0 Then
                W(0) = Math.Max(20, BodyRight())
                mWidths = W
                Exit Sub
            End If
            For c As Integer = 0 To n - 1
                Dim hc As clsCell = mHeader.Cells(c)
                If AutoColumnWidths OrElse hc.Width <= 0 Then
                    Dim wMax As Integer = TextWidth(hc.Text, Font) + 2 * CellPad + 12
                    If AutoColumnWidths Then
                        For Each Row As clsRow In mItems
                            If c < Row.Cells.Count Then
                                Dim cell As clsCell = Row.Cells(c)
                                Dim cw As Integer = TextWidth(cell.Text, If(Row.RowFont, Font)) + 2 * CellPad
                                If cell.IconName <> "" Then cw += IconSize + CellPad
                                If cw > wMax Then wMax = cw
                            End If
                        Next
                    End If
                    W(c) = Math.Min(MaxAutoWidth, wMax)
                    If Not AutoColumnWidths Then hc.Width = W(c)
                Else
                    W(c) = hc.Width
                End If
            Next
            mWidths = W
        End Sub

        Private Shared Function TextWidth(ByVal Text As String, ByVal F As Font) As Integer
            If String.IsNullOrEmpty(Text) Then Return 0
            Return TextRenderer.MeasureText(Text, F, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix).Width
        End Function

        Private Sub UpdateScrollBars()
            ' Which bars are needed (each one takes room from the other direction).
            mHScroll = TotalWidth() > ClientSize.Width
            mVScroll = mItems.Count > VisibleRowCount()
            If Not mHScroll AndAlso TotalWidth() > BodyRight() Then mHScroll = True
            If mHScroll AndAlso Not mVScroll Then mVScroll = mItems.Count > VisibleRowCount()
            vsb.Visible = mVScroll
            hsb.Visible = mHScroll
            If mVScroll Then
                vsb.Minimum = 0
                vsb.Maximum = Math.Max(0, mItems.Count - 1)
                vsb.LargeChange = Math.Max(1, VisibleRowCount())
                vsb.SmallChange = 1
            End If
            SetTopIndex(mTopIndex)
            If mHScroll Then
                hsb.Minimum = 0
                hsb.Maximum = Math.Max(0, TotalWidth() - 1)
                hsb.LargeChange = Math.Max(1, BodyRight())
                hsb.SmallChange = 20
                If hsb.Value > Math.Max(0, TotalWidth() - BodyRight()) Then hsb.Value = Math.Max(0, TotalWidth() - BodyRight())
            ElseIf hsb.Value <> 0 Then
                hsb.Value = 0
            End If
        End Sub

        Private Sub SetTopIndex(ByVal Value As Integer)
            Dim MaxTop As Integer = Math.Max(0, mItems.Count - Math.Max(1, VisibleRowCount()))
            If Not mVScroll Then MaxTop = 0
            Value = Math.Max(0, Math.Min(Value, MaxTop))
            If Value <> mTopIndex Then
                mTopIndex = Value
                Invalidate()
            End If
            If mVScroll AndAlso vsb.Value <> mTopIndex Then vsb.Value = mTopIndex
        End Sub

        Private Sub ScrollChanged(ByVal sender As Object, ByVal e As EventArgs)
            If sender Is vsb Then
                mTopIndex = vsb.Value
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mUpdating = 0 Then
                If mHeader.Cells.Count = 0 Then CalculateWidths()
                UpdateScrollBars()
            End If
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            DrawGrid()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim Right As Integer = BodyRight()
            Dim Bottom As Integer = BodyBottom()
            g.SetClip(New Rectangle(0, 0, Right, Bottom))
            Using bg As New SolidBrush(BackColor)
                g.FillRectangle(bg, 0, 0, Right, Bottom)
            End Using
            If mWidths.Length = 0 Then CalculateWidths()
            Dim x0 As Integer = If(mHScroll, -hsb.Value, 0)
            Dim rh As Integer = RowHeight()
            Dim y As Integer = HeaderHeight()
            For i As Integer = mTopIndex To mItems.Count - 1
                If y >= Bottom Then Exit For
                PaintRow(g, mItems(i), x0, y, rh, Right)
                y += rh
            Next
            If mHeader.Cells.Count > 0 Then PaintHeader(g, x0, Right)
            If mVScroll AndAlso mHScroll Then
                g.ResetClip()
                g.FillRectangle(SystemBrushes.Control, Right, Bottom, ClientSize.Width - Right, ClientSize.Height - Bottom)
            End If
        End Sub

        Private Sub PaintRow(ByVal g As Graphics, ByVal Row As clsRow, ByVal x0 As Integer, ByVal y As Integer, ByVal rh As Integer, ByVal Right As Integer)
            Dim RowRect As New Rectangle(0, y, Right, rh)
            If Row.Selected Then
                Using b As New SolidBrush(HighlightBG)
                    g.FillRectangle(b, RowRect)
                End Using
            End If
            Dim F As Font = If(Row.RowFont, Font)
            Dim RowFG As Color = If(Row.FG.IsEmpty, ForeColor, Row.FG)
            Dim x As Integer = x0
            For c As Integer = 0 To mWidths.Length - 1
                Dim w As Integer = mWidths(c)
                If x + w > 0 AndAlso x < Right AndAlso c < Row.Cells.Count Then
                    Dim cell As clsCell = Row.Cells(c)
                    Dim TextRect As New Rectangle(x + CellPad, y, w - 2 * CellPad, rh)
                    If cell.IconName <> "" Then
                        Dim img As Image = IconImage(cell.IconName)
                        If img IsNot Nothing Then g.DrawImage(img, x + CellPad, y + (rh - IconSize) \ 2, IconSize, IconSize)
                        TextRect.X += IconSize + CellPad
                        TextRect.Width -= IconSize + CellPad
                    End If
                    Dim fc As Color = If(Row.Selected, HighlightFG, If(cell.FG.IsEmpty, RowFG, cell.FG))
                    TextRenderer.DrawText(g, cell.Text, F, TextRect, fc, AlignFlags(ColumnAlignment(c)))
                End If
                x += w
            Next
            If Row Is mFocused AndAlso ContainsFocus Then
                Using p As New Pen(FocusFrameColor)
                    p.DashStyle = Drawing2D.DashStyle.Dot
                    g.DrawRectangle(p, 0, y, Right - 1, rh - 1)
                End Using
            End If
        End Sub

        Private Sub PaintHeader(ByVal g As Graphics, ByVal x0 As Integer, ByVal Right As Integer)
            Dim hh As Integer = HeaderHeight()
            g.FillRectangle(SystemBrushes.Control, 0, 0, Right, hh)
            Dim x As Integer = x0
            For c As Integer = 0 To mWidths.Length - 1
                If c >= mHeader.Cells.Count Then Exit For
                Dim w As Integer = mWidths(c)
                Dim r As New Rectangle(x, 0, w, hh)
                ControlPaint.DrawBorder3D(g, r, Border3DStyle.Etched, Border3DSide.Right Or Border3DSide.Bottom)
                Dim TextRect As New Rectangle(x + CellPad, 0, w - 2 * CellPad, hh)
                If c = mSortColumn Then
                    ' A small triangle at the right shows the sort direction.
                    Dim cx As Integer = x + w - CellPad - 5
                    Dim cy As Integer = hh \ 2
                    Dim Tri As Point() = If(mSortDescending,
                        New Point() {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 2)},
                        New Point() {New Point(cx - 4, cy + 2), New Point(cx + 4, cy + 2), New Point(cx, cy - 2)})
                    g.FillPolygon(SystemBrushes.ControlDarkDark, Tri)
                    TextRect.Width -= 12
                End If
                TextRenderer.DrawText(g, mHeader.Cells(c).Text, Font, TextRect, SystemColors.ControlText, AlignFlags(ColumnAlignment(c)))
                x += w
            Next
        End Sub

        Private Function ColumnAlignment(ByVal Column As Integer) As modGridGlobals.CellAlignment
            If Column < mHeader.Cells.Count Then Return mHeader.Cells(Column).Alignment
            Return modGridGlobals.CellAlignment.LeftAdjust
        End Function

        Private Shared Function AlignFlags(ByVal Alignment As modGridGlobals.CellAlignment) As TextFormatFlags
            Dim f As TextFormatFlags = TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix
            If Alignment = modGridGlobals.CellAlignment.CenterAdjust Then f = f Or TextFormatFlags.HorizontalCenter
            Return f
        End Function

        ''' <summary>The image named Name in IconResource (a bitmap or an icon; the name's case may differ); Nothing if none.</summary>
        Private Function IconImage(ByVal Name As String) As Image
            Dim img As Image = Nothing
            If mIcons.TryGetValue(Name, img) Then Return img
            If mIconResource IsNot Nothing Then
                Dim o As Object = Nothing
                Try
                    o = mIconResource.GetObject(Name)
                    If o Is Nothing Then
                        Dim rs As ResourceSet = mIconResource.GetResourceSet(Globalization.CultureInfo.CurrentUICulture, True, True)
                        If rs IsNot Nothing Then
                            For Each de As DictionaryEntry In rs
                                If String.Equals(CStr(de.Key), Name, StringComparison.OrdinalIgnoreCase) Then
                                    o = de.Value
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Catch ex As MissingManifestResourceException
                    o = Nothing
                End Try
                If TypeOf o Is Image Then
                    img = CType(o, Image)
                ElseIf TypeOf o Is System.Drawing.Icon Then
                    img = New System.Drawing.Icon(CType(o, System.Drawing.Icon), IconSize, IconSize).ToBitmap()
                End If
            End If
            mIcons(Name) = img
            Return img
        End Function

#End Region

#Region "Mouse and keys"

        Private Sub RaiseSelectionChanged()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' A row's Selected changed by code: repaints; outside the list's own changes (BeginUpdate), a row selected while no
        ''' row has the focus becomes the focused (current) row, as a click makes it, and SelectedIndexChanged is raised, as
        ''' the callers that select the first row of a refilled list expect; selecting more rows only adds to the selection.
        ''' </summary>
        Friend Sub RowSelectionSet(ByVal Row As clsRow)
            RedrawBody()
            If mUpdating > 0 OrElse Not Row.Selected OrElse mFocused IsNot Nothing Then Exit Sub
            SetFocus(Row, True)
            RaiseSelectionChanged()
        End Sub

        ''' <summary>Index of the column whose right edge is near X in the header; -1 if none.</summary>
        Private Function HeaderEdgeAt(ByVal X As Integer) As Integer
            Dim Edge As Integer = If(mHScroll, -hsb.Value, 0)
            For c As Integer = 0 To Math.Min(mWidths.Length, mHeader.Cells.Count) - 1
                Edge += mWidths(c)
                If Math.Abs(X - Edge) <= 3 Then Return c
            Next
            Return -1
        End Function

        Private Function HeaderColumnAt(ByVal X As Integer) As Integer
            Dim Left As Integer = If(mHScroll, -hsb.Value, 0)
            For c As Integer = 0 To Math.Min(mWidths.Length, mHeader.Cells.Count) - 1
                If X >= Left AndAlso X < Left + mWidths(c) Then Return c
                Left += mWidths(c)
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If Not Focused Then Focus()
            mDownRow = Nothing
            mDownCollapse = False
            If e.Y < HeaderHeight() Then
                If e.Button = MouseButtons.Left Then
                    Dim Edge As Integer = HeaderEdgeAt(e.X)
                    If Edge >= 0 Then
                        mResizeColumn = Edge
                        mResizeStartX = e.X
                        mResizeStartWidth = mWidths(Edge)
                    End If
                End If
                MyBase.OnMouseDown(e)
                Exit Sub
            End If

            Dim Row As clsRow = GetItemAt(e.X, e.Y)
            Dim Changed As Boolean = False
            If Row Is Nothing Then
                If e.Button = MouseButtons.Left AndAlso Control.ModifierKeys = Keys.None AndAlso SelectedKeys() IsNot Nothing Then
                    DeselectAll(True)
                    Changed = True
                End If
            ElseIf e.Button = MouseButtons.Left OrElse e.Button = MouseButtons.Right Then
                Dim Multi As Boolean = AllowMultiSelect AndAlso e.Button = MouseButtons.Left
                If Multi AndAlso (Control.ModifierKeys And Keys.Shift) = Keys.Shift AndAlso mAnchor IsNot Nothing Then
                    Changed = SelectRange(mAnchor, Row)
                    Changed = SetFocus(Row, False) Or Changed
                ElseIf Multi AndAlso (Control.ModifierKeys And Keys.Control) = Keys.Control Then
                    If AllowSelectableRows Then Row.SetSelectedQuietly(Not Row.Selected)
                    Changed = True
                    SetFocus(Row, True)
                ElseIf Row.Selected Then
                    ' A press on a selected row keeps the selection, so several rows can be dragged;
                    ' a release without a drag then selects this row alone.
                    mDownCollapse = e.Button = MouseButtons.Left
                    Changed = SetFocus(Row, True)
                Else
                    Changed = SelectRange(Row, Row)
                    Changed = SetFocus(Row, True) Or Changed
                End If
                If e.Button = MouseButtons.Left Then
                    mDownRow = Row
                    mDownPoint = e.Location
                End If
                RedrawBody()
            End If
            If Changed Then RaiseSelectionChanged()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If mResizeColumn >= 0 Then
                Dim w As Integer = Math.Max(20, mResizeStartWidth + e.X - mResizeStartX)
                mHeader.Cells(mResizeColumn).Width = w
                mWidths(mResizeColumn) = w
                UpdateScrollBars()
                Invalidate()
            ElseIf e.Button = MouseButtons.None Then
                Cursor = If(e.Y < HeaderHeight() AndAlso HeaderEdgeAt(e.X) >= 0, Cursors.VSplit, Cursors.Default)
            ElseIf e.Button = MouseButtons.Left AndAlso mDownRow IsNot Nothing Then
                Dim d As Size = SystemInformation.DragSize
                If Math.Abs(e.X - mDownPoint.X) > d.Width \ 2 OrElse Math.Abs(e.Y - mDownPoint.Y) > d.Height \ 2 Then
                    mDownRow = Nothing
                    mDownCollapse = False
                    StartDrag(e.Location)
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If mResizeColumn >= 0 Then
                mResizeColumn = -1
            ElseIf e.Y < HeaderHeight() AndAlso e.Button = MouseButtons.Left AndAlso AllowUserSorting Then
                Dim c As Integer = HeaderColumnAt(e.X)
                If c >= 0 AndAlso HeaderEdgeAt(e.X) < 0 Then SortByColumn(c)
            ElseIf mDownCollapse AndAlso mDownRow IsNot Nothing Then
                If SelectRange(mDownRow, mDownRow) Then
                    RedrawBody()
                    RaiseSelectionChanged()
                End If
            End If
            mDownRow = Nothing
            mDownCollapse = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If mVScroll Then SetTopIndex(mTopIndex - e.Delta \ 40)
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse mItems.Count = 0 Then Exit Sub
            Dim i As Integer = If(mFocused Is Nothing, -1, mItems.IndexOf(mFocused))
            Dim Target As Integer
            Select Case e.KeyCode
                Case Keys.Up : Target = Math.Max(0, i - 1)
                Case Keys.Down : Target = Math.Min(mItems.Count - 1, i + 1)
                Case Keys.PageUp : Target = Math.Max(0, i - Math.Max(1, VisibleRowCount() - 1))
                Case Keys.PageDown : Target = Math.Min(mItems.Count - 1, Math.Max(0, i) + Math.Max(1, VisibleRowCount() - 1))
                Case Keys.Home : Target = 0
                Case Keys.End : Target = mItems.Count - 1
                Case Keys.A
                    If e.Control AndAlso AllowMultiSelect AndAlso AllowSelectableRows Then
                        For Each Row As clsRow In mItems
                            Row.SetSelectedQuietly(True)
                        Next
                        RedrawBody()
                        RaiseSelectionChanged()
                        e.Handled = True
                    End If
                    Exit Sub
                Case Else
                    Exit Sub
            End Select
            e.Handled = True
            Dim TargetRow As clsRow = mItems(Target)
            Dim Changed As Boolean
            If e.Shift AndAlso AllowMultiSelect AndAlso mAnchor IsNot Nothing Then
                Changed = SelectRange(mAnchor, TargetRow)
                Changed = SetFocus(TargetRow, False) Or Changed
            Else
                Changed = SelectRange(TargetRow, TargetRow)
                Changed = SetFocus(TargetRow, True) Or Changed
            End If
            EnsureVisible(TargetRow)
            RedrawBody()
            If Changed Then RaiseSelectionChanged()
        End Sub

        Private Function SetFocus(ByVal Row As clsRow, ByVal SetAnchor As Boolean) As Boolean
            Dim Changed As Boolean = Row IsNot mFocused
            mFocused = Row
            If SetAnchor Then mAnchor = Row
            Return Changed
        End Function

        ''' <summary>Selects the rows from A to B alone (one row: A and B the same); True when anything changed.</summary>
        Private Function SelectRange(ByVal A As clsRow, ByVal B As clsRow) As Boolean
            Dim ia As Integer = mItems.IndexOf(A)
            Dim ib As Integer = mItems.IndexOf(B)
            If ia < 0 Then ia = ib
            Dim lo As Integer = Math.Min(ia, ib)
            Dim hi As Integer = Math.Max(ia, ib)
            Dim Changed As Boolean = False
            Dim i As Integer = 0
            For Each r As clsRow In mItems
                Dim Want As Boolean = i >= lo AndAlso i <= hi AndAlso AllowSelectableRows
                If r.Selected <> Want Then
                    r.SetSelectedQuietly(Want)
                    Changed = True
                End If
                i += 1
            Next
            Return Changed
        End Function

        ''' <summary>Sorts the rows by a column's text (numbers by value); the same column again reverses the order.</summary>
        Private Sub SortByColumn(ByVal Column As Integer)
            If Column = mSortColumn Then
                mSortDescending = Not mSortDescending
            Else
                mSortColumn = Column
                mSortDescending = False
            End If
            Dim Rows As List(Of clsRow) = mItems.ToList()
            ' A stable sort: equal rows keep their order.
            Dim Sorted = Rows.Select(Function(r, i) New With {.Row = r, .Pos = i}).ToList()
            Sorted.Sort(Function(a, b)
                            Dim c As Integer = CompareCells(a.Row, b.Row, Column)
                            If mSortDescending Then c = -c
                            If c = 0 Then c = a.Pos.CompareTo(b.Pos)
                            Return c
                        End Function)
            mItems.Reorder(Sorted.Select(Function(s) s.Row))
            EnsureVisible(mFocused)
            RedrawBody()
        End Sub

        Private Shared Function CompareCells(ByVal a As clsRow, ByVal b As clsRow, ByVal Column As Integer) As Integer
            Dim ta As String = If(Column < a.Cells.Count, a.Cells(Column).Text, "")
            Dim tb As String = If(Column < b.Cells.Count, b.Cells(Column).Text, "")
            Return LibSpacejockWin.clsListViewSort.CompareCellText(ta, tb)
        End Function

#End Region

#Region "Drag and drop"

        ''' <summary>
        ''' Raises ItemDrag, then drags the selected rows: the data holds this list (under its type) and the selected
        ''' keys as a String array (under the text format).
        ''' </summary>
        Private Sub StartDrag(ByVal At As Point)
            Dim Keys As String() = SelectedKeys()
            If Keys Is Nothing Then Exit Sub
            Dim Data As New DataObject()
            Data.SetData(GetType(SJList).FullName, Me)
            Data.SetData(DataFormats.StringFormat, Keys)
            Dim Allowed As DragDropEffects = DragDropEffects.Copy Or DragDropEffects.Move
            Dim Screen As Point = PointToScreen(At)
            RaiseEvent ItemDrag(Me, New DragEventArgs(Data, 0, Screen.X, Screen.Y, Allowed, DragDropEffects.None))
            sDropDone = False
            sReleased = False
            mDragging = True
            Try
                DoDragDrop(Data, Allowed)
            Finally
                mDragging = False
                sDropDone = False
                sReleased = False
            End Try
        End Sub

        ' A drop is offered wherever the data allows it unless a handler of DragEnter/DragOver refuses it.
        Protected Overrides Sub OnDragEnter(ByVal e As DragEventArgs)
            If sDropDone Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Effect = DragDropEffects.None Then e.Effect = e.AllowedEffect
            MyBase.OnDragEnter(e)
        End Sub

        ' Under Mono a DragOver handler that pumps messages (DoEvents) can take the button release that
        ' ends the drag: the release then reaches the list the drag started from as a plain message, which
        ' WndProc keeps from the list (as a click it would run the list's Click handlers in the middle of the
        ' drag). The drop is then made here, after the handler, and the drag is ended from QueryContinueDrag.
        Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
            If sDropDone Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            If e.Effect = DragDropEffects.None Then e.Effect = e.AllowedEffect
            MyBase.OnDragOver(e)
            If sReleased Then
                sDropDone = True
                If e.Effect <> DragDropEffects.None Then MyBase.OnDragDrop(e)
            End If
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            If sDropDone Then Exit Sub
            MyBase.OnDragDrop(e)
        End Sub

        Protected Overrides Sub OnQueryContinueDrag(ByVal e As QueryContinueDragEventArgs)
            MyBase.OnQueryContinueDrag(e)
            If sDropDone Then e.Action = DragAction.Cancel
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            Const WM_LBUTTONUP As Integer = &H202
            If m.Msg = WM_LBUTTONUP AndAlso mDragging Then
                sReleased = True
                Exit Sub
            End If
            MyBase.WndProc(m)
        End Sub

#End Region

    End Class

End Namespace

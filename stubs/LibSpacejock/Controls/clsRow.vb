' Replacement for the maker's support library (stubs/LibSpacejock): clsRow, one row of an SJList (also its header row).
Namespace LibSpacejockControls.CustomControls

    ''' <summary>
    ''' A row of cells. Cell 0 holds the row's Text and icon; Key names the row in its list's Items.
    ''' </summary>
    Public Class clsRow

        Private ReadOnly mCells As New clsCells
        Private mSelected As Boolean
        Private mFG As Color = Color.Empty
        Private mPadding As Integer

        ''' <summary>The list the row has been added to (Nothing while it is in none).</summary>
        Friend Owner As SJList

        Public Sub New()
        End Sub

        ''' <summary>A row with one cell holding Text, named by Key.</summary>
        Public Sub New(ByVal Text As String, ByVal Key As String)
            Me.Key = Key
            AddCell(Text)
        End Sub

        ''' <summary>The row's key in its list's Items (the record ID as text).</summary>
        Public Property Key As String = ""

        ''' <summary>Same as Key.</summary>
        Public Property Name As String
            Get
                Return Key
            End Get
            Set(ByVal value As String)
                Key = value
            End Set
        End Property

        Public Property Tag As Object

        ''' <summary>The text of cell 0.</summary>
        Public Property Text As String
            Get
                If mCells.Count = 0 Then Return ""
                Return mCells(0).Text
            End Get
            Set(ByVal value As String)
                FirstCell.Text = value
            End Set
        End Property

        ''' <summary>The icon of cell 0.</summary>
        Public Property ImageKey As String
            Get
                If mCells.Count = 0 Then Return ""
                Return mCells(0).IconName
            End Get
            Set(ByVal value As String)
                FirstCell.IconName = value
            End Set
        End Property

        Private Function FirstCell() As clsCell
            If mCells.Count = 0 Then mCells.Add(New clsCell)
            Return mCells(0)
        End Function

        Public ReadOnly Property Cells As clsCells
            Get
                Return mCells
            End Get
        End Property

        ''' <summary>Same as Cells.</summary>
        Public ReadOnly Property Subitems As clsCells
            Get
                Return mCells
            End Get
        End Property

        ''' <summary>Number of cells.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return mCells.Count
            End Get
        End Property

        ''' <summary>
        ''' Adds a cell, or fills the first of the empty cells Pad added; on a header row Alignment and Width (pixels,
        ''' 0 = automatic) set the column.
        ''' </summary>
        Public Sub AddCell(ByVal Text As String, Optional ByVal Alignment As modGridGlobals.CellAlignment = modGridGlobals.CellAlignment.LeftAdjust, Optional ByVal Width As Integer = 0)
            Dim c As New clsCell
            If mPadding > 0 Then
                c = mCells(mCells.Count - mPadding)
                mPadding -= 1
            Else
                mCells.Add(c)
            End If
            c.Text = Text
            c.Alignment = Alignment
            c.Width = Width
        End Sub

        ''' <summary>Adds empty cells until the row has Count; AddCell fills them, in order.</summary>
        Friend Sub Pad(ByVal Count As Integer)
            While mCells.Count < Count
                mCells.Add(New clsCell)
                mPadding += 1
            End While
        End Sub

        ''' <summary>Text colour of the row (Color.Empty = the list's ForeColor).</summary>
        Public Property FG As Color
            Get
                Return mFG
            End Get
            Set(ByVal value As Color)
                mFG = value
            End Set
        End Property

        ''' <summary>Same as FG.</summary>
        Public Property ForeColor As Color
            Get
                Return mFG
            End Get
            Set(ByVal value As Color)
                mFG = value
            End Set
        End Property

        ''' <summary>Font of the row (Nothing = the list's Font).</summary>
        Public Property RowFont As Font

        Public Property Selected As Boolean
            Get
                Return mSelected
            End Get
            Set(ByVal value As Boolean)
                If mSelected = value Then Exit Property
                mSelected = value
                If Owner IsNot Nothing Then Owner.RowSelectionSet(Me)
            End Set
        End Property

        ''' <summary>Sets Selected without telling the owning list (for the list's own changes of the selection).</summary>
        Friend Sub SetSelectedQuietly(ByVal Value As Boolean)
            mSelected = Value
        End Sub

        ''' <summary>0-based position in the owning list's Items; -1 when in none.</summary>
        Public ReadOnly Property Index As Integer
            Get
                If Owner Is Nothing Then Return -1
                Return Owner.Items.IndexOf(Me)
            End Get
        End Property

        ''' <summary>Where the row is drawn, in the list's client coordinates.</summary>
        Public ReadOnly Property Bounds As Rectangle
            Get
                If Owner Is Nothing Then Return Rectangle.Empty
                Return Owner.RowBounds(Index)
            End Get
        End Property

    End Class

End Namespace

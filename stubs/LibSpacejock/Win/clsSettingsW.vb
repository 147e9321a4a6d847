' Replacement for the maker's support library (stubs/LibSpacejock): clsSettingsW (global cSettingsW), window places and list column widths kept in the settings.
Namespace LibSpacejockWin

    ''' <summary>
    ''' Stores and restores a window's place, size and state and a list's column widths in the program settings (the
    ''' global cSettings), under keys that start with the name the caller gives (e.g. "Editor_WinLeft", "MainScnSJ_Columns").
    ''' </summary>
    Public Class clsSettingsW

        Private ReadOnly Property Settings As LibSpacejock.clsSettings
            Get
                Return LibSpacejock.Globals.modGlobals.cSettings
            End Get
        End Property

        ''' <summary>Stores the form's normal place and size and whether it is maximised.</summary>
        Public Sub StoreWindowSettings(ByVal Name As String, ByVal Frm As Form)
            Dim r As Rectangle = If(Frm.WindowState = FormWindowState.Normal, Frm.Bounds, Frm.RestoreBounds)
            Settings.sSet(Name & "_WinLeft", r.Left)
            Settings.sSet(Name & "_WinTop", r.Top)
            Settings.sSet(Name & "_WinWidth", r.Width)
            Settings.sSet(Name & "_WinHeight", r.Height)
            Settings.sSet(Name & "_WinMax", Frm.WindowState = FormWindowState.Maximized)
        End Sub

        ''' <summary>
        ''' Puts the form where StoreWindowSettings found it (the size too when WithSize), provided that place is on a
        ''' screen; nothing changes while nothing is stored.
        ''' </summary>
        Public Sub ReadWindowSettings(ByVal Name As String, ByVal Frm As Form, ByVal WithSize As Boolean)
            Dim Width As Integer = Settings.sGet(Name & "_WinWidth", 0)
            Dim Height As Integer = Settings.sGet(Name & "_WinHeight", 0)
            If Width <= 0 OrElse Height <= 0 Then Exit Sub
            Dim r As New Rectangle(Settings.sGet(Name & "_WinLeft", Frm.Left), Settings.sGet(Name & "_WinTop", Frm.Top), Width, Height)
            If Not WithSize Then r.Size = Frm.Size
            Dim OnScreen As Boolean = False
            For Each s As Screen In Screen.AllScreens
                If s.WorkingArea.IntersectsWith(New Rectangle(r.Left, r.Top, Math.Min(r.Width, 100), Math.Min(r.Height, 40))) Then OnScreen = True
            Next
            If Not OnScreen Then Exit Sub
            Frm.StartPosition = FormStartPosition.Manual
            If Frm.WindowState <> FormWindowState.Normal Then Frm.WindowState = FormWindowState.Normal
            Frm.Bounds = r
            If Settings.sGet(Name & "_WinMax", False) Then Frm.WindowState = FormWindowState.Maximized
        End Sub

        ''' <summary>Stores the widths of the list view's columns.</summary>
        Public Sub StoreColumnSettings(ByVal Name As String, ByVal List As ListView)
            Dim Widths(List.Columns.Count - 1) As Integer
            For i As Integer = 0 To List.Columns.Count - 1
                Widths(i) = List.Columns(i).Width
            Next
            StoreWidths(Name, Widths)
        End Sub

        ''' <summary>Stores the widths of the list's columns.</summary>
        Public Sub StoreColumnSettings(ByVal Name As String, ByVal List As LibSpacejockControls.CustomControls.SJList)
            StoreWidths(Name, List.ColumnWidths)
        End Sub

        ''' <summary>Gives the list view's columns their stored widths (columns without a stored width keep theirs).</summary>
        Public Sub ReadColumnSettings(ByVal Name As String, ByVal List As ListView)
            Dim Widths As Integer() = ReadWidths(Name)
            For i As Integer = 0 To Math.Min(Widths.Length, List.Columns.Count) - 1
                If Widths(i) > 0 Then List.Columns(i).Width = Widths(i)
            Next
        End Sub

        ''' <summary>Gives the list's columns their stored widths (nothing changes while none are stored).</summary>
        Public Sub ReadColumnSettings(ByVal Name As String, ByVal List As LibSpacejockControls.CustomControls.SJList)
            Dim Widths As Integer() = ReadWidths(Name)
            If Widths.Length = 0 Then Exit Sub
            List.ColumnWidths = Widths
        End Sub

        Private Sub StoreWidths(ByVal Name As String, ByVal Widths As Integer())
            Settings.sSet(Name & "_Columns", String.Join(",", Array.ConvertAll(Widths, Function(w) w.ToString)))
        End Sub

        Private Function ReadWidths(ByVal Name As String) As Integer()
            Dim s As String = Settings.sGet(Name & "_Columns", "")
            Dim Result As New List(Of Integer)
            For Each Part As String In s.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim w As Integer
                If Integer.TryParse(Part.Trim, w) Then Result.Add(w)
            Next
            Return Result.ToArray
        End Function

    End Class

End Namespace

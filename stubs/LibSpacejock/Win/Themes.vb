' Replacement for the maker's support library (stubs/LibSpacejock): the theme classes (ColourNamesBase, ThemeItem, clsThemeNew, Themes.ColourNames).
Namespace LibSpacejockWin

    ''' <summary>Keys of the colours every theme has (a program's own list of keys inherits these).</summary>
    Public Class ColourNamesBase
        ''' <summary>Text colour of input fields and lists.</summary>
        Public Shared TextFG As String = "TextFG"
        ''' <summary>Background colour of input fields and lists.</summary>
        Public Shared FieldBG As String = "FieldBG"

        Public Sub New()
        End Sub
    End Class

    ''' <summary>One colour of a theme: its key (Name), the label shown to the user, the colour and its default.</summary>
    Public Class ThemeItem
        Public Property Name As String
        Public Property Description As String
        Public Property Color As Color
        Public Property DefaultColor As Color
        ''' <summary>True for a text (foreground) colour, False for a background colour.</summary>
        Public Property IsFG As Boolean

        ''' <summary>The label followed by the key, as lists show the item.</summary>
        Public ReadOnly Property NamePlusDesc As String
            Get
                Return Description & " (" & Name & ")"
            End Get
        End Property

        Public Sub New(ByVal Name As String, ByVal Description As String, ByVal DefaultColor As Color, ByVal IsFG As Boolean)
            Me.Name = Name
            Me.Description = Description
            Me.DefaultColor = DefaultColor
            Me.Color = DefaultColor
            Me.IsFG = IsFG
        End Sub

        Public Overrides Function ToString() As String
            Return NamePlusDesc
        End Function
    End Class

    ''' <summary>
    ''' A named set of colours (keys are case-insensitive) that can be saved to and loaded from a theme file (lines
    ''' "Key=ARGB") and applied to a form's input fields and lists. Every theme starts with the colours of ColourNamesBase;
    ''' a program adds its own with Add.
    ''' </summary>
    Public Class clsThemeNew

        Public ReadOnly Property colColours As New LibSpacejock.clsCollection(Of ThemeItem)

        Public Sub New()
            Add(ColourNamesBase.TextFG, "Text in fields and lists", SystemColors.WindowText, True)
            Add(ColourNamesBase.FieldBG, "Background of fields and lists", SystemColors.Window, False)
        End Sub

        ''' <summary>Adds a colour (set to its default); a key already present is replaced.</summary>
        Public Sub Add(ByVal Key As String, ByVal Description As String, ByVal DefaultColour As Color, ByVal IsFG As Boolean)
            If colColours.ContainsKey(Key) Then colColours.RemoveByKey(Key)
            colColours.Add(New ThemeItem(Key, Description, DefaultColour, IsFG), Key)
        End Sub

        ''' <summary>The colour with the key (Color.Empty for an unknown key; setting an unknown key does nothing).</summary>
        Public Property Colour(ByVal Key As String) As Color
            Get
                If Not colColours.ContainsKey(Key) Then Return Color.Empty
                Return colColours.ByKey(Key).Color
            End Get
            Set(ByVal value As Color)
                If colColours.ContainsKey(Key) Then colColours.ByKey(Key).Color = value
            End Set
        End Property

        ''' <summary>Sets every colour back to its default.</summary>
        Public Sub SetToDefault()
            For Each Item As ThemeItem In colColours
                Item.Color = Item.DefaultColor
            Next
        End Sub

        ''' <summary>Writes every colour to the file (one "Key=ARGB" line each).</summary>
        Public Sub SaveTheme(ByVal Filename As String)
            Dim sb As New Text.StringBuilder
            For Each Item As ThemeItem In colColours
                sb.Append(Item.Name).Append("="c).Append(Item.Color.ToArgb.ToString(Globalization.CultureInfo.InvariantCulture)).AppendLine()
            Next
            Dim Folder As String = IO.Path.GetDirectoryName(Filename)
            If Folder <> "" Then IO.Directory.CreateDirectory(Folder)
            IO.File.WriteAllText(Filename, sb.ToString, Text.Encoding.UTF8)
        End Sub

        ''' <summary>
        ''' Sets every colour to its default and then to the value the file gives for it; False (and the colours unchanged)
        ''' when the file cannot be read.
        ''' </summary>
        Public Function LoadTheme(ByVal Filename As String) As Boolean
            Dim Lines As String()
            Try
                Lines = IO.File.ReadAllLines(Filename)
            Catch
                Return False
            End Try
            SetToDefault()
            For Each Line As String In Lines
                Dim i As Integer = Line.IndexOf("="c)
                If i <= 0 Then Continue For
                Dim Key As String = Line.Substring(0, i).Trim
                Dim Argb As Integer
                If colColours.ContainsKey(Key) AndAlso Integer.TryParse(Line.Substring(i + 1).Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, Argb) Then
                    colColours.ByKey(Key).Color = Color.FromArgb(Argb)
                End If
            Next
            Return True
        End Function

        ''' <summary>Gives the form's input fields and lists (at any depth) the theme's field background and text colours.</summary>
        Public Sub SetTheme(ByVal Frm As Form)
            If Frm Is Nothing Then Exit Sub
            ApplyTo(Frm.Controls, Colour(ColourNamesBase.FieldBG), Colour(ColourNamesBase.TextFG))
        End Sub

        Private Sub ApplyTo(ByVal Controls As Control.ControlCollection, ByVal BG As Color, ByVal FG As Color)
            For Each c As Control In Controls
                If TypeOf c Is TextBoxBase OrElse TypeOf c Is ComboBox OrElse TypeOf c Is ListBox OrElse TypeOf c Is ListView OrElse TypeOf c Is TreeView OrElse TypeOf c Is NumericUpDown OrElse TypeOf c Is LibSpacejockControls.CustomControls.SJList Then
                    c.BackColor = BG
                    c.ForeColor = FG
                End If
                If c.HasChildren Then ApplyTo(c.Controls, BG, FG)
            Next
        End Sub

    End Class

End Namespace

Namespace LibSpacejockWin.Themes

    ''' <summary>Keys of the editor colours (the same keys a program's theme registers for them).</summary>
    Public Class ColourNames
        Inherits LibSpacejockWin.ColourNamesBase

        Public Shared Spelling As String = "Spelling"
        Public Shared Characters As String = "Characters"
        Public Shared Locations As String = "Locations"
        Public Shared Items As String = "Items"
        Public Shared EditorFG As String = "EditorFG"
        Public Shared EditorBG As String = "EditorBG"
    End Class

End Namespace

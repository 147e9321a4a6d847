' Replacement for the maker's support library (stubs/LibSpacejock): namespace LibSpacejock.Compat (App, CompatStd, cSubs, modCompatGlobals).
Imports VB = Microsoft.VisualBasic

Namespace LibSpacejock.Compat

    ''' <summary>Facts about the running program and system.</summary>
    Public Module App

        ''' <summary>The program's title (its assembly title, else its assembly name).</summary>
        Public Function Title() As String
            Return LibSpacejockWin.App.App.Title()
        End Function

        ''' <summary>The program's version as major.minor.build.revision.</summary>
        Public Function Version() As String
            Return LibSpacejockWin.App.App.ProgramAssembly().GetName().Version.ToString()
        End Function

        Public Function IsWindows() As Boolean
            Return Environment.OSVersion.Platform = PlatformID.Win32NT Or Environment.OSVersion.Platform = PlatformID.Win32Windows
        End Function

    End Module

    ''' <summary>
    ''' The VB string functions under their VB names and call shapes, taking this module's
    ''' CompareMethod. They do what VB's own functions of the same names do, except that a text
    ''' result is never Nothing (""); Split and Join take a Boolean that drops empty pieces,
    ''' SplitLarge splits long texts the same way.
    ''' </summary>
    Public Module CompatStd

        Public Enum CompareMethod
            Binary = 0
            Text = 1
        End Enum

        Private Function VBCompare(ByVal Compare As CompareMethod) As VB.CompareMethod
            If Compare = CompareMethod.Text Then Return VB.CompareMethod.Text
            Return VB.CompareMethod.Binary
        End Function

        Public Function Replace(ByVal Expression As String, ByVal Find As String, ByVal Replacement As String, Optional ByVal Start As Integer = 1, Optional ByVal Count As Integer = -1, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As String
            Return If(VB.Strings.Replace(Expression, Find, Replacement, Start, Count, VBCompare(Compare)), "")
        End Function

        Public Function Instr(ByVal String1 As String, ByVal String2 As String, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As Integer
            Return VB.Strings.InStr(String1, String2, VBCompare(Compare))
        End Function

        Public Function Instr(ByVal Start As Integer, ByVal String1 As String, ByVal String2 As String, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As Integer
            Return VB.Strings.InStr(Start, String1, String2, VBCompare(Compare))
        End Function

        Public Function InstrRev(ByVal StringCheck As String, ByVal StringMatch As String, Optional ByVal Start As Integer = -1, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As Integer
            Return VB.Strings.InStrRev(StringCheck, StringMatch, Start, VBCompare(Compare))
        End Function

        Public Function Mid(ByVal Str As String, ByVal Start As Integer) As String
            Return If(VB.Strings.Mid(Str, Start), "")
        End Function

        Public Function Mid(ByVal Str As String, ByVal Start As Integer, ByVal Length As Integer) As String
            Return If(VB.Strings.Mid(Str, Start, Length), "")
        End Function

        Public Function Len(ByVal Expression As String) As Integer
            Return VB.Strings.Len(Expression)
        End Function

        Public Function Trim(ByVal Str As String) As String
            Return If(VB.Strings.Trim(Str), "")
        End Function

        Public Function Space(ByVal Number As Integer) As String
            Return VB.Strings.Space(Number)
        End Function

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return VB.Strings.Format(Expression, Style)
        End Function

        Public Function Now() As Date
            Return Date.Now
        End Function

        Public Function Val(ByVal Expression As String) As Double
            Return VB.Conversion.Val(Expression)
        End Function

        Public Function IsNumeric(ByVal Expression As Object) As Boolean
            Return VB.Information.IsNumeric(Expression)
        End Function

        Public Function IsNullOrWhiteSpace(ByVal Value As String) As Boolean
            Return String.IsNullOrWhiteSpace(Value)
        End Function

        ''' <summary>Expression cut at every Delimiter; with RemoveEmpty the empty pieces are dropped.</summary>
        Public Function Split(ByVal Expression As String, ByVal Delimiter As String, Optional ByVal RemoveEmpty As Boolean = False) As String()
            If Expression Is Nothing Then Expression = ""
            If String.IsNullOrEmpty(Delimiter) Then Return New String() {Expression}
            Return Expression.Split(New String() {Delimiter}, If(RemoveEmpty, StringSplitOptions.RemoveEmptyEntries, StringSplitOptions.None))
        End Function

        ''' <summary>As Split, for texts of any length.</summary>
        Public Function SplitLarge(ByVal Expression As String, ByVal Delimiter As String, Optional ByVal RemoveEmpty As Boolean = False) As String()
            Return Split(Expression, Delimiter, RemoveEmpty)
        End Function

        ''' <summary>The pieces joined by Delimiter; with SkipEmpty the empty pieces are left out.</summary>
        Public Function Join(ByVal SourceArray As String(), ByVal Delimiter As String, Optional ByVal SkipEmpty As Boolean = False) As String
            If SourceArray Is Nothing Then Return ""
            If SkipEmpty Then Return String.Join(Delimiter, SourceArray.Where(Function(s) Not String.IsNullOrEmpty(s)))
            Return String.Join(Delimiter, SourceArray)
        End Function

    End Module

    ''' <summary>The mouse pointer and the path separator.</summary>
    Public Module cSubs

        Public Sub BusyMouse()
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Public Sub NormalMouse()
            Cursor.Current = Cursors.Default
        End Sub

        Public Function SepChar() As String
            Return IO.Path.DirectorySeparatorChar.ToString()
        End Function

    End Module

    ''' <summary>Line-end constants and the path separator.</summary>
    Public Module modCompatGlobals
        Public Const vbCrLf As String = ChrW(13) & ChrW(10)
        Public Const vbLf As String = ChrW(10)
        Public ReadOnly SEPCHAR As String = IO.Path.DirectorySeparatorChar.ToString()
    End Module

End Namespace

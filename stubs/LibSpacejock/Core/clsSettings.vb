' Replacement for the maker's support library (stubs/LibSpacejock): clsSettings, a settings file of named values and numbered sets.
Imports System.Text

Namespace LibSpacejock

    ''' <summary>
    ''' Named values kept in memory, read from and written to a text file of "Name=Value" lines
    ''' (line ends inside a value are stored as &amp;#13; and &amp;#10;). Names ignore case.
    ''' A set called S is the values S_1, S_2 ... S_n.
    ''' sGet returns the stored value converted to the type of the default, or the default
    ''' when the name is missing or does not convert.
    ''' </summary>
    Public Class clsSettings

        Private ReadOnly mValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mOrder As New List(Of String)
        Private mFile As String = ""
        Private Shared ReadOnly Inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Private Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        Public Function CurrentSettingsFile() As String
            Return mFile
        End Function

        '---------------- file ----------------

        ''' <summary>Adds the file's values to those held (a name in the file replaces the held value). False when it cannot be read.</summary>
        Public Function LoadSettings(ByVal Filename As String) As Boolean
            mFile = Filename
            Try
                If Not IO.File.Exists(Filename) Then Return False
                Dim Text As String = ""
                If Not Globals.cFile.ReadTextAuto(Filename, Text, False) Then Return False
                For Each Line As String In Text.Replace(vbCrLf, vbLf).Split(ChrW(10))
                    Dim i As Integer = Line.IndexOf("="c)
                    If i <= 0 Then Continue For
                    Dim Name As String = Line.Substring(0, i).Trim()
                    If Name = "" Or Name.StartsWith(";") Or Name.StartsWith("[") Then Continue For
                    Store(Name, Line.Substring(i + 1).Replace("&#13;", vbCr).Replace("&#10;", vbLf))
                Next
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>Writes every held value to Filename, replacing the file.</summary>
        Public Sub SaveSettings(ByVal Filename As String)
            Dim SB As New StringBuilder
            For Each Name As String In mOrder
                SB.Append(Name & "=" & mValues(Name).Replace(vbCr, "&#13;").Replace(vbLf, "&#10;") & vbCrLf)
            Next
            If Not Globals.cFile.WriteUnicodeForced(Filename, SB.ToString) Then Throw New IO.IOException("Unable to save settings to " & Filename)
            mFile = Filename
        End Sub

        '---------------- values ----------------

        Private Sub Store(ByVal Name As String, ByVal Value As String)
            If Not mValues.ContainsKey(Name) Then mOrder.Add(Name)
            mValues(Name) = Value
        End Sub

        Private Sub Remove(ByVal Name As String)
            If mValues.Remove(Name) Then mOrder.RemoveAll(Function(n) String.Equals(n, Name, StringComparison.OrdinalIgnoreCase))
        End Sub

        Private Shared Function ToText(ByVal Value As Object) As String
            If Value Is Nothing Then Return ""
            If TypeOf Value Is Boolean Then Return If(CBool(Value), "True", "False")
            If TypeOf Value Is Date Then Return CDate(Value).ToString(DateFormat, Inv)
            If TypeOf Value Is Color Then Return CType(Value, Color).ToArgb().ToString(Inv)
            If TypeOf Value Is [Enum] Then Return Convert.ToInt64(Value).ToString(Inv)
            If TypeOf Value Is IFormattable Then Return CType(Value, IFormattable).ToString(Nothing, Inv)
            Return Value.ToString()
        End Function

        ''' <summary>Converts stored text to type T; False when it does not convert.</summary>
        Private Shared Function TryConvert(Of T)(ByVal Text As String, ByRef Result As T) As Boolean
            Try
                Dim Target As Type = GetType(T)
                Dim s As String = Text.Trim()
                Dim V As Object
                If Target Is GetType(String) OrElse Target Is GetType(Object) Then
                    V = Text
                ElseIf Target Is GetType(Boolean) Then
                    If s = "1" Or s = "-1" Or s.Equals("True", StringComparison.OrdinalIgnoreCase) Then
                        V = True
                    ElseIf s = "0" Or s.Equals("False", StringComparison.OrdinalIgnoreCase) Then
                        V = False
                    Else
                        Return False
                    End If
                ElseIf Target Is GetType(Date) Then
                    Dim D As Date
                    If Not Date.TryParseExact(s, DateFormat, Inv, Globalization.DateTimeStyles.None, D) AndAlso Not Date.TryParse(s, Inv, Globalization.DateTimeStyles.None, D) Then Return False
                    V = D
                ElseIf Target Is GetType(Color) Then
                    Dim N As Integer
                    If Integer.TryParse(s, Globalization.NumberStyles.Integer, Inv, N) Then
                        V = Color.FromArgb(N)
                    Else
                        V = Color.FromName(s)
                    End If
                ElseIf Target.IsEnum Then
                    Dim N As Double
                    If Double.TryParse(s, Globalization.NumberStyles.Float, Inv, N) Then
                        V = [Enum].ToObject(Target, Convert.ToInt64(N))
                    Else
                        V = [Enum].Parse(Target, s, True)
                    End If
                Else
                    V = Convert.ChangeType(Double.Parse(s, Globalization.NumberStyles.Float, Inv), Target, Inv)
                End If
                Result = CType(V, T)
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>The stored value as the type of DefaultValue, or DefaultValue.</summary>
        Public Function sGet(Of T)(ByVal Name As String, ByVal DefaultValue As T) As T
            Dim Text As String = Nothing
            If Not mValues.TryGetValue(Name, Text) Then Return DefaultValue
            Dim Result As T = Nothing
            If TryConvert(Text, Result) Then Return Result
            Return DefaultValue
        End Function

        ''' <summary>The stored text ("" when missing).</summary>
        Public Function sGet(ByVal Name As String) As Object
            Dim Text As String = Nothing
            If mValues.TryGetValue(Name, Text) Then Return Text
            Return ""
        End Function

        Public Function RetrieveWithDefault(ByVal Name As String, ByVal DefaultValue As Object) As Object
            Dim Text As String = Nothing
            If mValues.TryGetValue(Name, Text) Then Return Text
            Return DefaultValue
        End Function

        Public Sub sSet(ByVal Name As String, ByVal Value As Object)
            Store(Name, ToText(Value))
        End Sub

        Public Sub DeleteSettingByName(ByVal Name As String)
            Remove(Name)
        End Sub

        Public Sub DeleteSettingsStartingWith(ByVal Start As String)
            For Each Name As String In mOrder.ToArray()
                If Name.StartsWith(Start, StringComparison.OrdinalIgnoreCase) Then Remove(Name)
            Next
        End Sub

        Public Sub DeleteAllSettings()
            mValues.Clear()
            mOrder.Clear()
        End Sub

        '---------------- sets ----------------

        ''' <summary>How many values the set holds (S_1 ... S_n without a gap).</summary>
        Public Function SetCount(ByVal SetName As String) As Integer
            Dim n As Integer = 0
            While mValues.ContainsKey(SetName & "_" & (n + 1))
                n += 1
            End While
            Return n
        End Function

        ''' <summary>The Index-th value of the set (1-based; "" when there is none).</summary>
        Public Function ReadFromSet(ByVal SetName As String, ByVal Index As Integer) As String
            Dim Text As String = Nothing
            If mValues.TryGetValue(SetName & "_" & Index, Text) Then Return Text
            Return ""
        End Function

        Public Sub AddToSet(ByVal SetName As String, ByVal Value As String)
            Store(SetName & "_" & (SetCount(SetName) + 1), If(Value, ""))
        End Sub

        Public Sub DeleteASet(ByVal SetName As String)
            For i As Integer = SetCount(SetName) To 1 Step -1
                Remove(SetName & "_" & i)
            Next
        End Sub

        ''' <summary>Removes every value equal to Value (ignoring case) from the set, closing the gaps.</summary>
        Public Sub DeleteFromSetByValue(ByVal SetName As String, ByVal Value As String)
            Dim Kept As New List(Of String)
            For i As Integer = 1 To SetCount(SetName)
                Dim V As String = ReadFromSet(SetName, i)
                If Not String.Equals(V, Value, StringComparison.OrdinalIgnoreCase) Then Kept.Add(V)
            Next
            DeleteASet(SetName)
            For Each V As String In Kept
                AddToSet(SetName, V)
            Next
        End Sub

    End Class

End Namespace

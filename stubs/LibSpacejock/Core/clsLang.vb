' Replacement for the maker's support library (stubs/LibSpacejock): clsLang, the language files behind the global cLang.
Imports System.IO
Imports System.Text
Imports System.Runtime.CompilerServices

Namespace LibSpacejock

    ''' <summary>
    ''' Translations read from the language files in LanguagesFolder: "&lt;Language&gt;.txt", UTF-8
    ''' lines "Key=Text" (a line end inside a text written as \n). A key is either an English
    ''' phrase, or "FormName.ControlName" for the captions of a window's controls and menu items
    ''' (the form that FormToTemplateFile writes into Template.txt).
    ''' English is built in: with it, or with no language file, every text stays as it is.
    ''' </summary>
    Public Class clsLang

        Public Const DefaultLanguage As String = "English"
        Private Const TemplateName As String = "Template"

        Private mFolder As String = ""
        Private mCurrent As String = DefaultLanguage
        Private ReadOnly mTexts As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mOriginal As New ConditionalWeakTable(Of Object, String)

        ''' <summary>Sets the program folder; the language files are in its Languages folder.</summary>
        Public Sub Init(ByVal AppPath As String)
            mFolder = Path.Combine(AppPath, "Languages")
        End Sub

        Public Property LanguagesFolder As String
            Get
                Return mFolder
            End Get
            Set(ByVal value As String)
                mFolder = value
            End Set
        End Property

        Public Property CurrentLanguage As String
            Get
                Return mCurrent
            End Get
            Set(ByVal value As String)
                SetLanguage(value)
            End Set
        End Property

        ''' <summary>English first, then the language files by name (Template.txt left out).</summary>
        Private Function Languages() As List(Of String)
            Dim L As New List(Of String)
            Try
                If mFolder <> "" AndAlso Directory.Exists(mFolder) Then
                    For Each F As String In Directory.GetFiles(mFolder, "*.txt")
                        Dim N As String = Path.GetFileNameWithoutExtension(F)
                        If Not N.Equals(TemplateName, StringComparison.OrdinalIgnoreCase) And Not N.Equals(DefaultLanguage, StringComparison.OrdinalIgnoreCase) Then L.Add(N)
                    Next
                End If
            Catch
            End Try
            L.Sort(StringComparer.OrdinalIgnoreCase)
            L.Insert(0, DefaultLanguage)
            Return L
        End Function

        Private Shared Function ReadLanguageFile(ByVal Filename As String) As List(Of KeyValuePair(Of String, String))
            Dim L As New List(Of KeyValuePair(Of String, String))
            If Not File.Exists(Filename) Then Return L
            For Each Line As String In File.ReadAllLines(Filename, Encoding.UTF8)
                Dim i As Integer = Line.IndexOf("="c)
                If i <= 0 Then Continue For
                L.Add(New KeyValuePair(Of String, String)(Line.Substring(0, i).Trim(), Line.Substring(i + 1).Replace("\n", vbCrLf)))
            Next
            Return L
        End Function

        Private Shared Function LineFor(ByVal Key As String, ByVal Text As String) As String
            Return Key & "=" & If(Text, "").Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbLf, "\n")
        End Function

        ''' <summary>
        ''' Chooses a language by name or by its position in the language menu (0 = English).
        ''' An unknown language, or one whose file cannot be read, gives English.
        ''' </summary>
        Public Sub SetLanguage(ByVal Language As Object)
            Dim Name As String = DefaultLanguage
            If TypeOf Language Is String Then
                Name = CStr(Language)
            ElseIf Language IsNot Nothing Then
                Dim L As List(Of String) = Languages()
                Dim i As Integer = CInt(Language)
                If i >= 0 And i < L.Count Then Name = L(i)
            End If
            mTexts.Clear()
            mCurrent = DefaultLanguage
            If Name = "" OrElse Name.Equals(DefaultLanguage, StringComparison.OrdinalIgnoreCase) Then Exit Sub
            Try
                Dim F As String = Path.Combine(mFolder, Name & ".txt")
                If Not File.Exists(F) Then Exit Sub
                For Each KV As KeyValuePair(Of String, String) In ReadLanguageFile(F)
                    If KV.Value <> "" Then mTexts(KV.Key) = KV.Value
                Next
                mCurrent = Name
            Catch
                mTexts.Clear()
            End Try
        End Sub

        ''' <summary>The phrase in the current language (itself when untranslated), followed by Suffix.</summary>
        Public Function GetTranslation(Optional ByVal Text As String = "", Optional ByVal Suffix As String = "") As String
            Dim T As String = Nothing
            If Text Is Nothing Then Text = ""
            If Not mTexts.TryGetValue(Text, T) Then T = Text
            Return T & Suffix
        End Function

        ''' <summary>
        ''' A message box with the prompt and title translated; "@1@", "@2@" ... in the prompt are
        ''' replaced by Sub1, Sub2 ... (or by the elements of Sub1 when it is an array).
        ''' </summary>
        Public Function TransMsgBox(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As String = "", Optional ByVal Sub1 As Object = Nothing, Optional ByVal Sub2 As Object = Nothing, Optional ByVal Sub3 As Object = Nothing, Optional ByVal Sub4 As Object = Nothing, Optional ByVal Sub5 As Object = Nothing, Optional ByVal Sub6 As Object = Nothing) As MsgBoxResult
            Dim Subs As New List(Of Object)
            If TypeOf Sub1 Is Array AndAlso Not TypeOf Sub1 Is String Then
                For Each o As Object In CType(Sub1, Array)
                    Subs.Add(o)
                Next
            Else
                Subs.AddRange({Sub1, Sub2, Sub3, Sub4, Sub5, Sub6})
            End If
            Dim Msg As String = GetTranslation(Prompt)
            For i As Integer = 0 To Subs.Count - 1
                If Subs(i) IsNot Nothing Then Msg = Msg.Replace("@" & (i + 1) & "@", CStr(Subs(i)))
            Next
            Dim T As String = If(String.IsNullOrEmpty(Title), Compat.App.Title(), GetTranslation(Title))
            Return MsgBox(Msg, Buttons, T)
        End Function

        '---------------- windows ----------------

        ''' <summary>
        ''' Calls Action for every control (at any depth) and every menu item of the form that shows a
        ''' caption: not the fields that hold the user's data, nor the status-bar labels, which the
        ''' program fills from the project.
        ''' </summary>
        Private Shared Sub ForEachTextItem(ByVal F As Form, ByVal Action As Action(Of String, Object))
            Dim Visit As Action(Of Control) = Nothing
            Dim VisitItems As Action(Of ToolStripItemCollection) = Nothing
            VisitItems = Sub(Items As ToolStripItemCollection)
                             For Each It As ToolStripItem In Items
                                 If It.Name <> "" And Not TypeOf It Is ToolStripStatusLabel Then Action(It.Name, It)
                                 If TypeOf It Is ToolStripDropDownItem Then VisitItems(CType(It, ToolStripDropDownItem).DropDownItems)
                             Next
                         End Sub
            Visit = Sub(C As Control)
                        For Each Child As Control In C.Controls
                            If Child.Name <> "" And Not (TypeOf Child Is TextBoxBase Or TypeOf Child Is ListControl Or TypeOf Child Is UpDownBase Or TypeOf Child Is DateTimePicker) Then Action(Child.Name, Child)
                            If TypeOf Child Is ToolStrip Then VisitItems(CType(Child, ToolStrip).Items)
                            Visit(Child)
                        Next
                        If C.ContextMenuStrip IsNot Nothing Then VisitItems(C.ContextMenuStrip.Items)
                    End Sub
            Visit(F)
        End Sub

        Private Shared Function GetText(ByVal Item As Object) As String
            If TypeOf Item Is Control Then Return CType(Item, Control).Text
            If TypeOf Item Is ToolStripItem Then Return CType(Item, ToolStripItem).Text
            Return ""
        End Function

        Private Shared Sub SetText(ByVal Item As Object, ByVal Text As String)
            If TypeOf Item Is Control Then CType(Item, Control).Text = Text
            If TypeOf Item Is ToolStripItem Then CType(Item, ToolStripItem).Text = Text
        End Sub

        ''' <summary>Sets one text from the language (or back to its English text).</summary>
        Private Sub Translate(ByVal Key As String, ByVal Item As Object)
            Dim Original As String = Nothing
            If Not mOriginal.TryGetValue(Item, Original) Then
                Original = GetText(Item)
                mOriginal.Add(Item, Original)
            End If
            Dim T As String = Nothing
            If mTexts.TryGetValue(Key, T) Then
                SetText(Item, T)
            ElseIf GetText(Item) <> Original Then
                SetText(Item, Original)
            End If
        End Sub

        ''' <summary>Puts the captions of the window's controls and menu items into the current language.</summary>
        Public Sub TranslateForm(ByVal F As Form)
            If F Is Nothing Then Exit Sub
            ForEachTextItem(F, Sub(Name As String, Item As Object) Translate(F.Name & "." & Name, Item))
        End Sub

        ''' <summary>
        ''' Writes the captions of the window's controls and menu items to a template file as
        ''' "Key=Text" lines: a new file with StartNewFile, else added to the end.
        ''' </summary>
        Public Sub FormToTemplateFile(ByVal F As Form, ByVal Filename As String, ByVal StartNewFile As Boolean)
            Dim SB As New StringBuilder
            ForEachTextItem(F, Sub(Name As String, Item As Object)
                                   Dim T As String = GetText(Item)
                                   If T <> "" Then SB.AppendLine(LineFor(F.Name & "." & Name, T))
                               End Sub)
            Dim Folder As String = Path.GetDirectoryName(Filename)
            If Folder <> "" AndAlso Not Directory.Exists(Folder) Then Directory.CreateDirectory(Folder)
            If StartNewFile Then
                File.WriteAllText(Filename, SB.ToString, New UTF8Encoding(False))
            Else
                File.AppendAllText(Filename, SB.ToString, New UTF8Encoding(False))
            End If
        End Sub

        ''' <summary>
        ''' Rewrites every language file in the order of Template.txt: each template key with the
        ''' file's text (or the template's English text when missing), then the file's other entries.
        ''' </summary>
        Public Sub ForceConformLanguageFiles()
            Dim Template As List(Of KeyValuePair(Of String, String)) = ReadLanguageFile(Path.Combine(mFolder, TemplateName & ".txt"))
            Dim TemplateKeys As New HashSet(Of String)(Template.Select(Function(kv) kv.Key), StringComparer.OrdinalIgnoreCase)
            For Each Lang As String In Languages()
                If Lang = DefaultLanguage Then Continue For
                Dim F As String = Path.Combine(mFolder, Lang & ".txt")
                Dim Existing As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                Dim Others As New List(Of KeyValuePair(Of String, String))
                For Each KV As KeyValuePair(Of String, String) In ReadLanguageFile(F)
                    Existing(KV.Key) = KV.Value
                    If Not TemplateKeys.Contains(KV.Key) Then Others.Add(KV)
                Next
                Dim SB As New StringBuilder
                For Each KV As KeyValuePair(Of String, String) In Template
                    Dim T As String = Nothing
                    If Not Existing.TryGetValue(KV.Key, T) OrElse T = "" Then T = KV.Value
                    SB.AppendLine(LineFor(KV.Key, T))
                Next
                For Each KV As KeyValuePair(Of String, String) In Others
                    SB.AppendLine(LineFor(KV.Key, KV.Value))
                Next
                File.WriteAllText(F, SB.ToString, New UTF8Encoding(False))
            Next
        End Sub

        ''' <summary>
        ''' Fills the menu with one item per language (Tag = its position, 0 = English), the
        ''' current language ticked.
        ''' </summary>
        Public Sub FillLanguageMenu(ByVal Menu As ToolStripMenuItem)
            Menu.DropDownItems.Clear()
            Dim L As List(Of String) = Languages()
            For i As Integer = 0 To L.Count - 1
                Dim It As New ToolStripMenuItem(L(i))
                It.Tag = i
                It.Checked = L(i).Equals(mCurrent, StringComparison.OrdinalIgnoreCase)
                Menu.DropDownItems.Add(It)
            Next
        End Sub

    End Class

End Namespace

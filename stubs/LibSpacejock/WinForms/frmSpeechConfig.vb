' Replacement for the maker's support library (stubs/LibSpacejock): frmSpeechConfig – read-aloud settings (voice,
' speed, volume) that SJSpeech.clsTalker reads.
' Part of the stand-in for an outside service (speech engine): the voices are those `espeak-ng --voices` lists.
Imports LibSpacejockWin.SJSpeech
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin

    Public Class frmSpeechConfig
        Inherits Form

        Private ReadOnly cmbVoice As New ComboBox
        Private ReadOnly numRate As New NumericUpDown
        Private ReadOnly numVolume As New NumericUpDown
        Private WithEvents cmdOK As New Button
        Private WithEvents cmdCancel As New Button

        Private Class VoiceItem
            Public Code As String
            Public Caption As String
            Public Overrides Function ToString() As String
                Return Caption
            End Function
        End Class

        Public Sub New()
            Text = "Speech Settings"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(360, 150)

            Dim lblVoice As New Label With {.Text = "Voice", .Location = New Point(10, 14), .AutoSize = True}
            cmbVoice.SetBounds(130, 10, 220, 22)
            cmbVoice.DropDownStyle = ComboBoxStyle.DropDownList
            Dim lblRate As New Label With {.Text = "Speed (words/min)", .Location = New Point(10, 46), .AutoSize = True}
            numRate.SetBounds(130, 42, 80, 22)
            numRate.Minimum = 80
            numRate.Maximum = 450
            Dim lblVolume As New Label With {.Text = "Volume (0-200)", .Location = New Point(10, 78), .AutoSize = True}
            numVolume.SetBounds(130, 74, 80, 22)
            numVolume.Minimum = 0
            numVolume.Maximum = 200
            cmdOK.Text = "OK"
            cmdOK.SetBounds(194, 116, 75, 24)
            cmdCancel.Text = "Cancel"
            cmdCancel.SetBounds(275, 116, 75, 24)
            Controls.AddRange(New Control() {lblVoice, cmbVoice, lblRate, numRate, lblVolume, numVolume, cmdOK, cmdCancel})
            AcceptButton = cmdOK
            CancelButton = cmdCancel

            FillVoices()
            Dim voice As String = CoreGlobals.cSettings.sGet(VoiceSetting, "")
            cmbVoice.SelectedIndex = 0
            For i As Integer = 0 To cmbVoice.Items.Count - 1
                If CType(cmbVoice.Items(i), VoiceItem).Code = voice Then cmbVoice.SelectedIndex = i
            Next
            numRate.Value = Clamp(numRate, Val(CoreGlobals.cSettings.sGet(RateSetting, CStr(DefaultRate))))
            numVolume.Value = Clamp(numVolume, Val(CoreGlobals.cSettings.sGet(VolumeSetting, CStr(DefaultVolume))))
        End Sub

        Private Shared Function Clamp(ByVal n As NumericUpDown, ByVal v As Double) As Decimal
            Return Math.Max(n.Minimum, Math.Min(n.Maximum, CDec(v)))
        End Function

        ''' <summary>The engine's voices: the language column of `espeak-ng --voices` is what -v takes.</summary>
        Private Sub FillVoices()
            cmbVoice.Items.Add(New VoiceItem With {.Code = "", .Caption = "(default)"})
            If EngineFile() = "" Then Exit Sub
            Try
                Dim psi As New ProcessStartInfo(EngineFile(), "--voices") With {
                    .UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardOutput = True}
                Using p As Process = Process.Start(psi)
                    Dim output As String = p.StandardOutput.ReadToEnd
                    p.WaitForExit()
                    Dim first As Boolean = True
                    For Each line As String In output.Split(New Char() {ChrW(10), ChrW(13)}, StringSplitOptions.RemoveEmptyEntries)
                        If first Then first = False : Continue For ' column headings
                        Dim cols As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        If cols.Length < 4 Then Continue For
                        cmbVoice.Items.Add(New VoiceItem With {.Code = cols(1), .Caption = cols(1) & " (" & cols(3) & ")"})
                    Next
                End Using
            Catch ex As Exception
                CoreGlobals.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            End Try
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            CoreGlobals.cSettings.sSet(VoiceSetting, CType(cmbVoice.SelectedItem, VoiceItem).Code)
            CoreGlobals.cSettings.sSet(RateSetting, CInt(numRate.Value))
            CoreGlobals.cSettings.sSet(VolumeSetting, CInt(numVolume.Value))
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class

End Namespace

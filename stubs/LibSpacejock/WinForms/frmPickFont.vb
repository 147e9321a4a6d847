' Replacement for the maker's support library (stubs/LibSpacejock): frmPickFont – font picker. It edits two
' settings, the font name and the font size, whose keys the caller names (ChangeVariableName).
Imports CoreGlobals = LibSpacejock.Globals.modGlobals

Namespace LibSpacejockWin

    Public Class frmPickFont
        Inherits Form

        Private mNameKey As String
        Private mSizeKey As String
        Private ReadOnly lstFonts As New ListBox
        Private ReadOnly numSize As New NumericUpDown
        Private ReadOnly lblSample As New Label
        Private WithEvents cmdOK As New Button
        Private WithEvents cmdCancel As New Button

        Public Sub New(ByVal NameKey As String, ByVal SizeKey As String)
            mNameKey = NameKey
            mSizeKey = SizeKey
            Name = "frmPickFont"
            Text = "Select Font"
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterParent
            ClientSize = New Size(420, 330)

            lstFonts.SetBounds(8, 8, 250, 250)
            lstFonts.IntegralHeight = False
            lstFonts.Items.AddRange((From ff In FontFamily.Families Select ff.Name Distinct Order By Name).Cast(Of Object).ToArray)
            AddHandler lstFonts.SelectedIndexChanged, AddressOf ShowSample

            Dim lblSize As New Label With {.Name = "lblSize", .Text = "Size", .Location = New Point(270, 10), .AutoSize = True}
            numSize.SetBounds(270, 30, 80, 22)
            numSize.DecimalPlaces = 1
            numSize.Minimum = 6
            numSize.Maximum = 72
            numSize.Value = 10
            AddHandler numSize.ValueChanged, AddressOf ShowSample

            lblSample.Text = "AaBbCcXxYyZz 123"
            lblSample.SetBounds(8, 264, 404, 30)
            lblSample.BorderStyle = BorderStyle.FixedSingle
            lblSample.TextAlign = ContentAlignment.MiddleCenter

            cmdOK.Name = "cmdOK"
            cmdOK.Text = "OK"
            cmdOK.SetBounds(256, 300, 75, 24)
            cmdCancel.Name = "cmdCancel"
            cmdCancel.Text = "Cancel"
            cmdCancel.SetBounds(337, 300, 75, 24)

            Controls.AddRange(New Control() {lstFonts, lblSize, numSize, lblSample, cmdOK, cmdCancel})
            AcceptButton = cmdOK
            CancelButton = cmdCancel
        End Sub

        ''' <summary>Points the dialog at another pair of settings (font name, font size).</summary>
        Public Sub ChangeVariableName(ByVal NameKey As String, ByVal SizeKey As String)
            mNameKey = NameKey
            mSizeKey = SizeKey
        End Sub

        Public Sub SetMinFont(ByVal Size As Integer)
            numSize.Minimum = Size
        End Sub

        Public Sub SetMaxFont(ByVal Size As Integer)
            numSize.Maximum = Size
        End Sub

        ' The one dialog is shown again and again for different settings, so the values are read each time it appears.
        Private Sub frmPickFont_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
            If Not Visible Then Exit Sub
            Dim fontName As String = CoreGlobals.cSettings.sGet(mNameKey, "")
            If fontName = "" Then fontName = Control.DefaultFont.Name
            Dim size As Decimal = CDec(Val(CoreGlobals.cSettings.sGet(mSizeKey, "0")))
            If size <= 0 Then size = CDec(Control.DefaultFont.Size)
            numSize.Value = Math.Max(numSize.Minimum, Math.Min(numSize.Maximum, size))
            Dim i As Integer = lstFonts.FindStringExact(fontName)
            If i >= 0 Then lstFonts.SelectedIndex = i
            ShowSample(Nothing, EventArgs.Empty)
        End Sub

        Private Sub ShowSample(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Dim fontName As String = If(lstFonts.SelectedItem Is Nothing, Control.DefaultFont.Name, CStr(lstFonts.SelectedItem))
                lblSample.Font = New Font(fontName, CSng(numSize.Value))
            Catch
                ' a family without a regular style cannot show the sample
            End Try
        End Sub

        Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
            If lstFonts.SelectedItem IsNot Nothing Then CoreGlobals.cSettings.sSet(mNameKey, CStr(lstFonts.SelectedItem))
            CoreGlobals.cSettings.sSet(mSizeKey, CSng(numSize.Value))
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class

End Namespace

' Index card layout and font settings are edited in this dialog. On load it reads the stored
' values into the controls, using defaults when none are saved. OK writes them back and hides the
' form with an OK result. Changing the across or down counts refreshes the per-page label, which
' shows their product.
Imports LibSpacejockWin.Globals

Public Class frmIndexCards

    ''' <summary>
    ''' This also runs on margin changes, although the per-page count ignores the margin.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUDDown.ValueChanged, NUDMargin.ValueChanged
        UpdateCount()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ModGlobals.cSettings.sSet("IndexCardsAcross", NUDAcross.Value)
        ModGlobals.cSettings.sSet("IndexCardsDown", NUDDown.Value)
        ModGlobals.cSettings.sSet("IndexCardsMargin", NUDMargin.Value)
        ModGlobals.cSettings.sSet("IndexCardsFont", cmbFont.Text)
        ModGlobals.cSettings.sSet("IndexCardsFontSize", Me.cmbFontSize.Text)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub NUDAcross_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUDAcross.ValueChanged
        UpdateCount()
    End Sub

    Private Sub frmIndexCards_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.Resources.yWriter7ico
        NUDAcross.Value = ModGlobals.cSettings.sGet("IndexCardsAcross", 2)
        NUDDown.Value = ModGlobals.cSettings.sGet("IndexCardsDown", 3)
        NUDMargin.Value = ModGlobals.cSettings.sGet("IndexCardsMargin", 10)
        ' The combo lists are filled before the stored font and size text is assigned.
        FillFontCombo()
        cmbFont.Text = ModGlobals.cSettings.sGet("IndexCardsFont", "Times New Roman")
        cmbFontSize.Text = ModGlobals.cSettings.sGet("IndexCardsFontSize", "10")
        UpdateCount()
        ModGlobals.cFormFont.SetFormFont(Me, ModGlobals.cUIFont.UIFont)
    End Sub

    Private Sub UpdateCount()
        ' With the defaults of 2 across and 3 down, this shows 6.
        lblPerPage.Text = CStr(NUDDown.Value * NUDAcross.Value)
    End Sub

    Private Sub FillFontCombo()
        Try
            cmbFontSize.Items.Clear()
            ' This adds the even sizes 6 through 48, 22 entries, and is rebuilt on each call.
            For i As Integer = 6 To 48 Step 2
                cmbFontSize.Items.Add(i)
            Next
            ' Font names are loaded only while the list is empty, so a reused form keeps its first
            ' list.
            If cmbFont.Items.Count = 0 Then ModGlobals.cFonts.FillCombo(cmbFont.Items)
        Catch ex As Exception
            ' Errors are logged with the current method rather than shown to the user.
            ModGlobals.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
End Class

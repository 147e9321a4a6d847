<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYWColours
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdOkay = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.lblWhat = New System.Windows.Forms.Label()
        Me.cmdSelectColour = New System.Windows.Forms.Button()
        Me.lblSample = New System.Windows.Forms.Label()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.cmdSaveAs = New System.Windows.Forms.Button()
        Me.cmdOpenFolder = New System.Windows.Forms.Button()
        Me.cmdResetColour = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.cmbThemes = New System.Windows.Forms.ComboBox()
        Me.cmdReloadFilelist = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOkay
        '
        Me.cmdOkay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOkay.Location = New System.Drawing.Point(541, 389)
        Me.cmdOkay.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdOkay.Name = "cmdOkay"
        Me.cmdOkay.Size = New System.Drawing.Size(80, 30)
        Me.cmdOkay.TabIndex = 1
        Me.cmdOkay.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.cmdOkay, "Save and close")
        Me.cmdOkay.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 21
        Me.ListBox1.Location = New System.Drawing.Point(12, 96)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(403, 277)
        Me.ListBox1.Sorted = True
        Me.ListBox1.TabIndex = 2
        '
        'lblWhat
        '
        Me.lblWhat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWhat.Location = New System.Drawing.Point(435, 161)
        Me.lblWhat.Name = "lblWhat"
        Me.lblWhat.Size = New System.Drawing.Size(186, 22)
        Me.lblWhat.TabIndex = 4
        Me.lblWhat.Text = "--"
        Me.lblWhat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSelectColour
        '
        Me.cmdSelectColour.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectColour.Location = New System.Drawing.Point(458, 212)
        Me.cmdSelectColour.Name = "cmdSelectColour"
        Me.cmdSelectColour.Size = New System.Drawing.Size(140, 30)
        Me.cmdSelectColour.TabIndex = 5
        Me.cmdSelectColour.Text = "Pick Colour"
        Me.cmdSelectColour.UseVisualStyleBackColor = True
        '
        'lblSample
        '
        Me.lblSample.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSample.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSample.Location = New System.Drawing.Point(439, 125)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(182, 23)
        Me.lblSample.TabIndex = 6
        Me.lblSample.Text = "Sample Text"
        Me.lblSample.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.Location = New System.Drawing.Point(12, 389)
        Me.cmdReset.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(133, 30)
        Me.cmdReset.TabIndex = 1
        Me.cmdReset.Text = "Reset Theme"
        Me.ToolTip1.SetToolTip(Me.cmdReset, "Reset entire theme")
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdLoad
        '
        Me.cmdLoad.Location = New System.Drawing.Point(330, 24)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(75, 27)
        Me.cmdLoad.TabIndex = 1
        Me.cmdLoad.Text = "Load"
        Me.ToolTip1.SetToolTip(Me.cmdLoad, "Load selected theme")
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.Location = New System.Drawing.Point(411, 24)
        Me.cmdSaveAs.Name = "cmdSaveAs"
        Me.cmdSaveAs.Size = New System.Drawing.Size(97, 27)
        Me.cmdSaveAs.TabIndex = 1
        Me.cmdSaveAs.Text = "Save as"
        Me.ToolTip1.SetToolTip(Me.cmdSaveAs, "Save theme as...")
        Me.cmdSaveAs.UseVisualStyleBackColor = True
        '
        'cmdOpenFolder
        '
        Me.cmdOpenFolder.Location = New System.Drawing.Point(514, 24)
        Me.cmdOpenFolder.Name = "cmdOpenFolder"
        Me.cmdOpenFolder.Size = New System.Drawing.Size(82, 27)
        Me.cmdOpenFolder.TabIndex = 1
        Me.cmdOpenFolder.Text = "Folder"
        Me.ToolTip1.SetToolTip(Me.cmdOpenFolder, "Open theme folder")
        Me.cmdOpenFolder.UseVisualStyleBackColor = True
        '
        'cmdResetColour
        '
        Me.cmdResetColour.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdResetColour.Location = New System.Drawing.Point(458, 269)
        Me.cmdResetColour.Name = "cmdResetColour"
        Me.cmdResetColour.Size = New System.Drawing.Size(140, 30)
        Me.cmdResetColour.TabIndex = 5
        Me.cmdResetColour.Text = "Reset Colour"
        Me.cmdResetColour.UseVisualStyleBackColor = True
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdApply.Location = New System.Drawing.Point(387, 389)
        Me.cmdApply.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(113, 30)
        Me.cmdApply.TabIndex = 1
        Me.cmdApply.Text = "Apply Theme"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'cmbThemes
        '
        Me.cmbThemes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThemes.FormattingEnabled = True
        Me.cmbThemes.Location = New System.Drawing.Point(109, 26)
        Me.cmbThemes.Name = "cmbThemes"
        Me.cmbThemes.Size = New System.Drawing.Size(203, 25)
        Me.cmbThemes.TabIndex = 0
        '
        'cmdReloadFilelist
        '
        Me.cmdReloadFilelist.Location = New System.Drawing.Point(8, 24)
        Me.cmdReloadFilelist.Name = "cmdReloadFilelist"
        Me.cmdReloadFilelist.Size = New System.Drawing.Size(84, 27)
        Me.cmdReloadFilelist.TabIndex = 1
        Me.cmdReloadFilelist.Text = "Refresh"
        Me.cmdReloadFilelist.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.cmdOpenFolder)
        Me.GroupBox1.Controls.Add(Me.cmdReloadFilelist)
        Me.GroupBox1.Controls.Add(Me.cmbThemes)
        Me.GroupBox1.Controls.Add(Me.cmdSaveAs)
        Me.GroupBox1.Controls.Add(Me.cmdLoad)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(609, 67)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'frmYWColours
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 432)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblSample)
        Me.Controls.Add(Me.cmdResetColour)
        Me.Controls.Add(Me.cmdSelectColour)
        Me.Controls.Add(Me.lblWhat)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdOkay)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmYWColours"
        Me.Text = "yWriter Colours"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdOkay As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lblWhat As System.Windows.Forms.Label
    Friend WithEvents cmdSelectColour As System.Windows.Forms.Button
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdResetColour As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdOpenFolder As System.Windows.Forms.Button
    Friend WithEvents cmdSaveAs As System.Windows.Forms.Button
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents cmbThemes As System.Windows.Forms.ComboBox
    Friend WithEvents cmdReloadFilelist As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class

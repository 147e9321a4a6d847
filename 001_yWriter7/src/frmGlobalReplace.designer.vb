<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGlobalReplace
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtLookfor As System.Windows.Forms.TextBox
	Public WithEvents txtReplaceWith As System.Windows.Forms.TextBox
	Public WithEvents chkCaseSensitive As System.Windows.Forms.CheckBox
	Public WithEvents chkWholeWordOnly As System.Windows.Forms.CheckBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents lblWarning As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.txtLookfor = New System.Windows.Forms.TextBox
		Me.txtReplaceWith = New System.Windows.Forms.TextBox
		Me.chkCaseSensitive = New System.Windows.Forms.CheckBox
		Me.chkWholeWordOnly = New System.Windows.Forms.CheckBox
		Me.lblWarning = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdExit = New System.Windows.Forms.Button
		Me.Label4 = New System.Windows.Forms.Label
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.Frame1.BackColor = System.Drawing.Color.Transparent
		Me.Frame1.Controls.Add(txtLookfor)
		Me.Frame1.Controls.Add(txtReplaceWith)
		Me.Frame1.Controls.Add(chkCaseSensitive)
		Me.Frame1.Controls.Add(chkWholeWordOnly)
		Me.Frame1.Controls.Add(lblWarning)
		Me.Frame1.Controls.Add(Label1)
		Me.Frame1.Controls.Add(Label2)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(41, 54)
		Me.Frame1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(622, 213)
		Me.Frame1.TabIndex = 6
		Me.Frame1.TabStop = False
		Me.txtLookfor.AcceptsReturn = True
		Me.txtLookfor.BackColor = System.Drawing.SystemColors.Window
		Me.txtLookfor.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLookfor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLookfor.Location = New System.Drawing.Point(183, 39)
		Me.txtLookfor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtLookfor.MaxLength = 0
		Me.txtLookfor.Name = "txtLookfor"
		Me.txtLookfor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLookfor.Size = New System.Drawing.Size(349, 27)
		Me.txtLookfor.TabIndex = 0
		Me.txtReplaceWith.AcceptsReturn = True
		Me.txtReplaceWith.BackColor = System.Drawing.SystemColors.Window
		Me.txtReplaceWith.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtReplaceWith.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtReplaceWith.Location = New System.Drawing.Point(183, 85)
		Me.txtReplaceWith.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.txtReplaceWith.MaxLength = 0
		Me.txtReplaceWith.Name = "txtReplaceWith"
		Me.txtReplaceWith.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtReplaceWith.Size = New System.Drawing.Size(349, 27)
		Me.txtReplaceWith.TabIndex = 1
		Me.chkCaseSensitive.BackColor = System.Drawing.SystemColors.Control
		Me.chkCaseSensitive.Checked = True
		Me.chkCaseSensitive.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkCaseSensitive.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCaseSensitive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCaseSensitive.Location = New System.Drawing.Point(183, 128)
		Me.chkCaseSensitive.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.chkCaseSensitive.Name = "chkCaseSensitive"
		Me.chkCaseSensitive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCaseSensitive.Size = New System.Drawing.Size(162, 26)
		Me.chkCaseSensitive.TabIndex = 2
		Me.chkCaseSensitive.Text = "Case Sensitive"
		Me.chkCaseSensitive.UseVisualStyleBackColor = True
		Me.chkWholeWordOnly.BackColor = System.Drawing.SystemColors.Control
		Me.chkWholeWordOnly.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWholeWordOnly.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWholeWordOnly.Location = New System.Drawing.Point(384, 128)
		Me.chkWholeWordOnly.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.chkWholeWordOnly.Name = "chkWholeWordOnly"
		Me.chkWholeWordOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWholeWordOnly.Size = New System.Drawing.Size(198, 26)
		Me.chkWholeWordOnly.TabIndex = 3
		Me.chkWholeWordOnly.Text = "Whole words only"
		Me.chkWholeWordOnly.UseVisualStyleBackColor = True
		Me.lblWarning.BackColor = System.Drawing.SystemColors.Control
		Me.lblWarning.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWarning.Font = New System.Drawing.Font("Segoe UI", 9.0!)
		Me.lblWarning.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWarning.Location = New System.Drawing.Point(19, 174)
		Me.lblWarning.Name = "lblWarning"
		Me.lblWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWarning.Size = New System.Drawing.Size(563, 27)
		Me.lblWarning.TabIndex = 9
		Me.lblWarning.Text = "EXAMPLE: Replacing Hal with Bal will also turn Half into Balf"
		Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(78, 42)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(99, 26)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Find:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(29, 88)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(148, 22)
		Me.Label2.TabIndex = 7
		Me.Label2.Text = "Replace With:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(602, 286)
		Me.cmdOK.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(94, 50)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(12, 286)
		Me.cmdExit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(94, 50)
		Me.cmdExit.TabIndex = 4
		Me.cmdExit.Text = "Exit"
		Me.cmdExit.UseVisualStyleBackColor = True
		Me.Label4.ForeColor = System.Drawing.SystemColors.MenuHighlight
		Me.Label4.Location = New System.Drawing.Point(27, 19)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(659, 31)
		Me.Label4.TabIndex = 10
		Me.Label4.Text = "I recommend you take a full backup before using this (Tools - Backup)"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(292, 286)
		Me.cmdHelp.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(94, 50)
		Me.cmdHelp.TabIndex = 4
		Me.cmdHelp.Text = "Help"
		Me.cmdHelp.UseVisualStyleBackColor = True
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(708, 349)
		Me.Controls.Add(Label4)
		Me.Controls.Add(Frame1)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(cmdHelp)
		Me.Controls.Add(cmdExit)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Segoe UI", 11.25!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmGlobalReplace"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Global Search and Replace"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents cmdHelp As System.Windows.Forms.Button
#End Region 
End Class

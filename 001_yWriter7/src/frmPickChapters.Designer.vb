<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPickChapters
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdAll As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents cmbLastChapter As System.Windows.Forms.ComboBox
	Public WithEvents cmbFirstChapter As System.Windows.Forms.ComboBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdAll = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.txtTags = New System.Windows.Forms.TextBox
        Me.chkPause = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmbLastChapter = New System.Windows.Forms.ComboBox
        Me.cmbFirstChapter = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkUnused = New System.Windows.Forms.CheckBox
        Me.lblTags = New System.Windows.Forms.Label
        Me.lblVP = New System.Windows.Forms.Label
        Me.cmbVP = New System.Windows.Forms.ComboBox
        Me.lblPrinterPrompt = New System.Windows.Forms.Label
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optAllPresets = New System.Windows.Forms.RadioButton
        Me.optPresets = New System.Windows.Forms.RadioButton
        Me.optChapters = New System.Windows.Forms.RadioButton
        Me.GroupBoxPresets = New System.Windows.Forms.GroupBox
        Me.cmdEditPresets = New System.Windows.Forms.Button
        Me.cmbPresets = New System.Windows.Forms.ComboBox
        Me.GroupBoxChapters = New System.Windows.Forms.GroupBox
        Me.fraLatex = New System.Windows.Forms.Panel
        Me.cmdEditLatex = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbLatexExporters = New System.Windows.Forms.ComboBox
        Me.chkShowMobiEpubSelect = New System.Windows.Forms.CheckBox
        Me.fraMobiEpub = New System.Windows.Forms.GroupBox
        Me.cmdEditMobiEpub = New System.Windows.Forms.Button
        Me.cmbEbookExporters = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkIncludeComments = New System.Windows.Forms.CheckBox
        Me.chkIncludeSceneSummaries = New System.Windows.Forms.CheckBox
        Me.TabControl1 = New LibSpacejockControls.clsTabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Panel1.SuspendLayout()
        Me.GroupBoxPresets.SuspendLayout()
        Me.GroupBoxChapters.SuspendLayout()
        Me.fraLatex.SuspendLayout()
        Me.fraMobiEpub.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAll
        '
        Me.cmdAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAll.AutoSize = True
        Me.cmdAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAll.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.cmdAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAll.Location = New System.Drawing.Point(496, 610)
        Me.cmdAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAll.Size = New System.Drawing.Size(105, 56)
        Me.cmdAll.TabIndex = 6
        Me.cmdAll.Text = "All"
        Me.ToolTip1.SetToolTip(Me.cmdAll, "Select all files")
        Me.cmdAll.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.AutoSize = True
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(636, 610)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(105, 56)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.cmdOk, "Use the chosen range of files")
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'txtTags
        '
        Me.txtTags.Location = New System.Drawing.Point(141, 208)
        Me.txtTags.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtTags.Name = "txtTags"
        Me.txtTags.Size = New System.Drawing.Size(400, 25)
        Me.txtTags.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtTags, "Only prints scenes with these tags. Separate with spaces.")
        Me.txtTags.Visible = False
        '
        'chkPause
        '
        Me.chkPause.AutoSize = True
        Me.chkPause.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPause.Location = New System.Drawing.Point(324, 55)
        Me.chkPause.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPause.Name = "chkPause"
        Me.chkPause.Size = New System.Drawing.Size(64, 23)
        Me.chkPause.TabIndex = 15
        Me.chkPause.Text = "Pause"
        Me.ToolTip1.SetToolTip(Me.chkPause, "Pause the batch file after processing. Helps to diagnose errors.")
        Me.chkPause.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(15, 610)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(112, 56)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmbLastChapter
        '
        Me.cmbLastChapter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLastChapter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbLastChapter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbLastChapter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLastChapter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbLastChapter.Location = New System.Drawing.Point(147, 78)
        Me.cmbLastChapter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmbLastChapter.Name = "cmbLastChapter"
        Me.cmbLastChapter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbLastChapter.Size = New System.Drawing.Size(397, 25)
        Me.cmbLastChapter.TabIndex = 1
        '
        'cmbFirstChapter
        '
        Me.cmbFirstChapter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbFirstChapter.BackColor = System.Drawing.SystemColors.Window
        Me.cmbFirstChapter.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbFirstChapter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFirstChapter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbFirstChapter.Location = New System.Drawing.Point(147, 33)
        Me.cmbFirstChapter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmbFirstChapter.Name = "cmbFirstChapter"
        Me.cmbFirstChapter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbFirstChapter.Size = New System.Drawing.Size(397, 25)
        Me.cmbFirstChapter.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Window
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(60, 81)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(61, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Last File:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Window
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(67, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(55, 19)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1st File:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUnused
        '
        Me.chkUnused.AutoSize = True
        Me.chkUnused.Location = New System.Drawing.Point(141, 54)
        Me.chkUnused.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkUnused.Name = "chkUnused"
        Me.chkUnused.Size = New System.Drawing.Size(222, 23)
        Me.chkUnused.TabIndex = 7
        Me.chkUnused.Text = "Include unused chapters/scenes"
        Me.chkUnused.UseVisualStyleBackColor = True
        '
        'lblTags
        '
        Me.lblTags.AutoSize = True
        Me.lblTags.BackColor = System.Drawing.SystemColors.Window
        Me.lblTags.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTags.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTags.Location = New System.Drawing.Point(84, 211)
        Me.lblTags.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTags.Name = "lblTags"
        Me.lblTags.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTags.Size = New System.Drawing.Size(38, 19)
        Me.lblTags.TabIndex = 3
        Me.lblTags.Text = "Tags:"
        Me.lblTags.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTags.Visible = False
        '
        'lblVP
        '
        Me.lblVP.AutoSize = True
        Me.lblVP.BackColor = System.Drawing.SystemColors.Window
        Me.lblVP.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVP.Location = New System.Drawing.Point(44, 252)
        Me.lblVP.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblVP.Name = "lblVP"
        Me.lblVP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVP.Size = New System.Drawing.Size(73, 19)
        Me.lblVP.TabIndex = 3
        Me.lblVP.Text = "Viewpoint:"
        Me.lblVP.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblVP.Visible = False
        '
        'cmbVP
        '
        Me.cmbVP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVP.FormattingEnabled = True
        Me.cmbVP.Location = New System.Drawing.Point(141, 249)
        Me.cmbVP.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmbVP.Name = "cmbVP"
        Me.cmbVP.Size = New System.Drawing.Size(400, 25)
        Me.cmbVP.TabIndex = 9
        Me.cmbVP.Visible = False
        '
        'lblPrinterPrompt
        '
        Me.lblPrinterPrompt.AutoSize = True
        Me.lblPrinterPrompt.BackColor = System.Drawing.SystemColors.Window
        Me.lblPrinterPrompt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinterPrompt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinterPrompt.Location = New System.Drawing.Point(67, 298)
        Me.lblPrinterPrompt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrinterPrompt.Name = "lblPrinterPrompt"
        Me.lblPrinterPrompt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinterPrompt.Size = New System.Drawing.Size(53, 19)
        Me.lblPrinterPrompt.TabIndex = 3
        Me.lblPrinterPrompt.Text = "Printer:"
        Me.lblPrinterPrompt.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPrinterPrompt.Visible = False
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.SystemColors.Window
        Me.lblPrinter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(139, 296)
        Me.lblPrinter.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrinter.Size = New System.Drawing.Size(402, 28)
        Me.lblPrinter.TabIndex = 3
        Me.lblPrinter.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optAllPresets)
        Me.Panel1.Controls.Add(Me.optPresets)
        Me.Panel1.Controls.Add(Me.optChapters)
        Me.Panel1.Controls.Add(Me.GroupBoxPresets)
        Me.Panel1.Controls.Add(Me.GroupBoxChapters)
        Me.Panel1.Location = New System.Drawing.Point(12, 8)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(712, 540)
        Me.Panel1.TabIndex = 12
        '
        'optAllPresets
        '
        Me.optAllPresets.AutoSize = True
        Me.optAllPresets.Location = New System.Drawing.Point(19, 447)
        Me.optAllPresets.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optAllPresets.Name = "optAllPresets"
        Me.optAllPresets.Size = New System.Drawing.Size(412, 23)
        Me.optAllPresets.TabIndex = 13
        Me.optAllPresets.Text = "All Presets (Please ensure you've set a filename for each preset)"
        Me.optAllPresets.UseVisualStyleBackColor = True
        Me.optAllPresets.Visible = False
        '
        'optPresets
        '
        Me.optPresets.AutoSize = True
        Me.optPresets.Location = New System.Drawing.Point(19, 343)
        Me.optPresets.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optPresets.Name = "optPresets"
        Me.optPresets.Size = New System.Drawing.Size(71, 23)
        Me.optPresets.TabIndex = 13
        Me.optPresets.Text = "Presets"
        Me.optPresets.UseVisualStyleBackColor = True
        '
        'optChapters
        '
        Me.optChapters.AutoSize = True
        Me.optChapters.Checked = True
        Me.optChapters.Location = New System.Drawing.Point(17, 20)
        Me.optChapters.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optChapters.Name = "optChapters"
        Me.optChapters.Size = New System.Drawing.Size(82, 23)
        Me.optChapters.TabIndex = 13
        Me.optChapters.TabStop = True
        Me.optChapters.Text = "Chapters"
        Me.optChapters.UseVisualStyleBackColor = True
        '
        'GroupBoxPresets
        '
        Me.GroupBoxPresets.Controls.Add(Me.cmdEditPresets)
        Me.GroupBoxPresets.Controls.Add(Me.cmbPresets)
        Me.GroupBoxPresets.Location = New System.Drawing.Point(132, 332)
        Me.GroupBoxPresets.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxPresets.Name = "GroupBoxPresets"
        Me.GroupBoxPresets.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxPresets.Size = New System.Drawing.Size(555, 86)
        Me.GroupBoxPresets.TabIndex = 12
        Me.GroupBoxPresets.TabStop = False
        Me.GroupBoxPresets.Text = "Select a preset"
        Me.GroupBoxPresets.Visible = False
        '
        'cmdEditPresets
        '
        Me.cmdEditPresets.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditPresets.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditPresets.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEditPresets.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEditPresets.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditPresets.Location = New System.Drawing.Point(460, 31)
        Me.cmdEditPresets.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdEditPresets.Name = "cmdEditPresets"
        Me.cmdEditPresets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEditPresets.Size = New System.Drawing.Size(85, 31)
        Me.cmdEditPresets.TabIndex = 6
        Me.cmdEditPresets.Text = "Edit"
        Me.cmdEditPresets.UseVisualStyleBackColor = True
        '
        'cmbPresets
        '
        Me.cmbPresets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPresets.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPresets.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPresets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPresets.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPresets.Location = New System.Drawing.Point(26, 31)
        Me.cmbPresets.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmbPresets.Name = "cmbPresets"
        Me.cmbPresets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPresets.Size = New System.Drawing.Size(411, 25)
        Me.cmbPresets.TabIndex = 1
        '
        'GroupBoxChapters
        '
        Me.GroupBoxChapters.Controls.Add(Me.fraLatex)
        Me.GroupBoxChapters.Controls.Add(Me.chkShowMobiEpubSelect)
        Me.GroupBoxChapters.Controls.Add(Me.Label1)
        Me.GroupBoxChapters.Controls.Add(Me.fraMobiEpub)
        Me.GroupBoxChapters.Controls.Add(Me.cmbLastChapter)
        Me.GroupBoxChapters.Controls.Add(Me.cmbFirstChapter)
        Me.GroupBoxChapters.Controls.Add(Me.Label2)
        Me.GroupBoxChapters.Location = New System.Drawing.Point(130, 20)
        Me.GroupBoxChapters.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxChapters.Name = "GroupBoxChapters"
        Me.GroupBoxChapters.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBoxChapters.Size = New System.Drawing.Size(555, 283)
        Me.GroupBoxChapters.TabIndex = 11
        Me.GroupBoxChapters.TabStop = False
        Me.GroupBoxChapters.Text = "Chapters"
        '
        'fraLatex
        '
        Me.fraLatex.Controls.Add(Me.cmdEditLatex)
        Me.fraLatex.Controls.Add(Me.Label3)
        Me.fraLatex.Controls.Add(Me.cmbLatexExporters)
        Me.fraLatex.Location = New System.Drawing.Point(14, 220)
        Me.fraLatex.Name = "fraLatex"
        Me.fraLatex.Size = New System.Drawing.Size(531, 53)
        Me.fraLatex.TabIndex = 15
        Me.fraLatex.Visible = False
        '
        'cmdEditLatex
        '
        Me.cmdEditLatex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEditLatex.Location = New System.Drawing.Point(438, 11)
        Me.cmdEditLatex.Name = "cmdEditLatex"
        Me.cmdEditLatex.Size = New System.Drawing.Size(85, 31)
        Me.cmdEditLatex.TabIndex = 8
        Me.cmdEditLatex.Text = "Edit"
        Me.cmdEditLatex.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 19)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "LaTeX profile:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbLatexExporters
        '
        Me.cmbLatexExporters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLatexExporters.FormattingEnabled = True
        Me.cmbLatexExporters.Location = New System.Drawing.Point(133, 13)
        Me.cmbLatexExporters.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLatexExporters.Name = "cmbLatexExporters"
        Me.cmbLatexExporters.Size = New System.Drawing.Size(281, 25)
        Me.cmbLatexExporters.TabIndex = 6
        '
        'chkShowMobiEpubSelect
        '
        Me.chkShowMobiEpubSelect.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShowMobiEpubSelect.Location = New System.Drawing.Point(22, 124)
        Me.chkShowMobiEpubSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.chkShowMobiEpubSelect.Name = "chkShowMobiEpubSelect"
        Me.chkShowMobiEpubSelect.Size = New System.Drawing.Size(106, 71)
        Me.chkShowMobiEpubSelect.TabIndex = 15
        Me.chkShowMobiEpubSelect.Text = "Create Ebook"
        Me.chkShowMobiEpubSelect.UseVisualStyleBackColor = True
        Me.chkShowMobiEpubSelect.Visible = False
        '
        'fraMobiEpub
        '
        Me.fraMobiEpub.Controls.Add(Me.cmdEditMobiEpub)
        Me.fraMobiEpub.Controls.Add(Me.chkPause)
        Me.fraMobiEpub.Controls.Add(Me.cmbEbookExporters)
        Me.fraMobiEpub.Location = New System.Drawing.Point(149, 116)
        Me.fraMobiEpub.Margin = New System.Windows.Forms.Padding(4)
        Me.fraMobiEpub.Name = "fraMobiEpub"
        Me.fraMobiEpub.Padding = New System.Windows.Forms.Padding(4)
        Me.fraMobiEpub.Size = New System.Drawing.Size(398, 88)
        Me.fraMobiEpub.TabIndex = 14
        Me.fraMobiEpub.TabStop = False
        Me.fraMobiEpub.Visible = False
        '
        'cmdEditMobiEpub
        '
        Me.cmdEditMobiEpub.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEditMobiEpub.Location = New System.Drawing.Point(305, 22)
        Me.cmdEditMobiEpub.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdEditMobiEpub.Name = "cmdEditMobiEpub"
        Me.cmdEditMobiEpub.Size = New System.Drawing.Size(85, 27)
        Me.cmdEditMobiEpub.TabIndex = 6
        Me.cmdEditMobiEpub.Text = "Edit"
        Me.cmdEditMobiEpub.UseVisualStyleBackColor = True
        '
        'cmbEbookExporters
        '
        Me.cmbEbookExporters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEbookExporters.FormattingEnabled = True
        Me.cmbEbookExporters.Location = New System.Drawing.Point(8, 22)
        Me.cmbEbookExporters.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbEbookExporters.Name = "cmbEbookExporters"
        Me.cmbEbookExporters.Size = New System.Drawing.Size(284, 25)
        Me.cmbEbookExporters.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIncludeComments)
        Me.GroupBox1.Controls.Add(Me.chkIncludeSceneSummaries)
        Me.GroupBox1.Controls.Add(Me.chkUnused)
        Me.GroupBox1.Controls.Add(Me.lblPrinter)
        Me.GroupBox1.Controls.Add(Me.lblPrinterPrompt)
        Me.GroupBox1.Controls.Add(Me.txtTags)
        Me.GroupBox1.Controls.Add(Me.lblVP)
        Me.GroupBox1.Controls.Add(Me.cmbVP)
        Me.GroupBox1.Controls.Add(Me.lblTags)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 30)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(598, 419)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Common to all exports"
        '
        'chkIncludeComments
        '
        Me.chkIncludeComments.AutoSize = True
        Me.chkIncludeComments.Location = New System.Drawing.Point(141, 124)
        Me.chkIncludeComments.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkIncludeComments.Name = "chkIncludeComments"
        Me.chkIncludeComments.Size = New System.Drawing.Size(331, 23)
        Me.chkIncludeComments.TabIndex = 7
        Me.chkIncludeComments.Text = "Include /* comments */ (RTF and Text export only)"
        Me.chkIncludeComments.UseVisualStyleBackColor = True
        '
        'chkIncludeSceneSummaries
        '
        Me.chkIncludeSceneSummaries.AutoSize = True
        Me.chkIncludeSceneSummaries.Location = New System.Drawing.Point(141, 89)
        Me.chkIncludeSceneSummaries.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkIncludeSceneSummaries.Name = "chkIncludeSceneSummaries"
        Me.chkIncludeSceneSummaries.Size = New System.Drawing.Size(187, 23)
        Me.chkIncludeSceneSummaries.TabIndex = 7
        Me.chkIncludeSceneSummaries.Text = "Include scene descriptions"
        Me.chkIncludeSceneSummaries.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(746, 590)
        Me.TabControl1.TabIndex = 13
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 26)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(738, 560)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Export What"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 26)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(738, 560)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Common Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'frmPickChapters
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(764, 682)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdAll)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimumSize = New System.Drawing.Size(769, 654)
        Me.Name = "frmPickChapters"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select the range of files"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBoxPresets.ResumeLayout(False)
        Me.GroupBoxChapters.ResumeLayout(False)
        Me.GroupBoxChapters.PerformLayout()
        Me.fraLatex.ResumeLayout(False)
        Me.fraLatex.PerformLayout()
        Me.fraMobiEpub.ResumeLayout(False)
        Me.fraMobiEpub.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents chkUnused As System.Windows.Forms.CheckBox
	Public WithEvents lblTags As System.Windows.Forms.Label
	Friend WithEvents txtTags As System.Windows.Forms.TextBox
	Public WithEvents lblVP As System.Windows.Forms.Label
	Friend WithEvents cmbVP As System.Windows.Forms.ComboBox
	Public WithEvents lblPrinterPrompt As System.Windows.Forms.Label
	Public WithEvents lblPrinter As System.Windows.Forms.Label
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents cmdEditPresets As System.Windows.Forms.Button
	Friend WithEvents GroupBoxPresets As System.Windows.Forms.GroupBox
    Public WithEvents cmbPresets As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBoxChapters As System.Windows.Forms.GroupBox
	Friend WithEvents optPresets As System.Windows.Forms.RadioButton
	Friend WithEvents optChapters As System.Windows.Forms.RadioButton
	Friend WithEvents optAllPresets As System.Windows.Forms.RadioButton
	Friend WithEvents chkShowMobiEpubSelect As System.Windows.Forms.CheckBox
	Friend WithEvents fraMobiEpub As System.Windows.Forms.GroupBox
	Friend WithEvents cmdEditMobiEpub As System.Windows.Forms.Button
	Friend WithEvents cmbEbookExporters As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents fraLatex As System.Windows.Forms.Panel
	Friend WithEvents cmbLatexExporters As System.Windows.Forms.ComboBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents TabControl1 As LibSpacejockControls.clsTabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkIncludeComments As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeSceneSummaries As System.Windows.Forms.CheckBox
    Friend WithEvents cmdEditLatex As System.Windows.Forms.Button
    Friend WithEvents chkPause As System.Windows.Forms.CheckBox
#End Region
End Class

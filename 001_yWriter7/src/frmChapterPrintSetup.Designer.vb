<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChapterPrintSetup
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
        Me.chkIncludeAll = New System.Windows.Forms.CheckBox()
        Me.chkSceneTitles = New System.Windows.Forms.CheckBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkIncludeAll
        '
        Me.chkIncludeAll.Location = New System.Drawing.Point(61, 49)
        Me.chkIncludeAll.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkIncludeAll.Name = "chkIncludeAll"
        Me.chkIncludeAll.Size = New System.Drawing.Size(343, 22)
        Me.chkIncludeAll.TabIndex = 0
        Me.chkIncludeAll.Text = "Print scene summaries and other details"
        Me.chkIncludeAll.UseVisualStyleBackColor = True
        '
        'chkSceneTitles
        '
        Me.chkSceneTitles.Location = New System.Drawing.Point(61, 80)
        Me.chkSceneTitles.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkSceneTitles.Name = "chkSceneTitles"
        Me.chkSceneTitles.Size = New System.Drawing.Size(343, 22)
        Me.chkSceneTitles.TabIndex = 1
        Me.chkSceneTitles.Text = "Print scene titles"
        Me.chkSceneTitles.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(463, 164)
        Me.cmdOk.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(87, 30)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(12, 164)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(87, 30)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmChapterPrintSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 207)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.chkSceneTitles)
        Me.Controls.Add(Me.chkIncludeAll)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmChapterPrintSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Chapter Printing"
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents chkIncludeAll As System.Windows.Forms.CheckBox
	Friend WithEvents chkSceneTitles As System.Windows.Forms.CheckBox
	Friend WithEvents cmdOk As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpellingMistakes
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
        Me.LstWords = New System.Windows.Forms.ListBox()
        Me.cmdScan = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.chkWithUnused = New System.Windows.Forms.CheckBox()
        Me.chkWithNonContent = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LstWords
        '
        Me.LstWords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstWords.FormattingEnabled = True
        Me.LstWords.ItemHeight = 17
        Me.LstWords.Location = New System.Drawing.Point(13, 14)
        Me.LstWords.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.LstWords.Name = "LstWords"
        Me.LstWords.Size = New System.Drawing.Size(344, 361)
        Me.LstWords.Sorted = True
        Me.LstWords.TabIndex = 0
        '
        'cmdScan
        '
        Me.cmdScan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdScan.Location = New System.Drawing.Point(254, 486)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(103, 36)
        Me.cmdScan.TabIndex = 1
        Me.cmdScan.Text = "Rescan"
        Me.cmdScan.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(13, 486)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(94, 36)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'chkWithUnused
        '
        Me.chkWithUnused.AutoSize = True
        Me.chkWithUnused.Location = New System.Drawing.Point(93, 432)
        Me.chkWithUnused.Name = "chkWithUnused"
        Me.chkWithUnused.Size = New System.Drawing.Size(167, 23)
        Me.chkWithUnused.TabIndex = 3
        Me.chkWithUnused.Text = "Include Unused scenes"
        Me.chkWithUnused.UseVisualStyleBackColor = True
        '
        'chkWithNonContent
        '
        Me.chkWithNonContent.AutoSize = True
        Me.chkWithNonContent.Location = New System.Drawing.Point(93, 403)
        Me.chkWithNonContent.Name = "chkWithNonContent"
        Me.chkWithNonContent.Size = New System.Drawing.Size(189, 23)
        Me.chkWithNonContent.TabIndex = 3
        Me.chkWithNonContent.Text = "Include Front/Back-matter"
        Me.chkWithNonContent.UseVisualStyleBackColor = True
        '
        'frmSpellingMistakes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(370, 534)
        Me.Controls.Add(Me.chkWithNonContent)
        Me.Controls.Add(Me.chkWithUnused)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdScan)
        Me.Controls.Add(Me.LstWords)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmSpellingMistakes"
        Me.Text = "Spelling Mistakes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LstWords As System.Windows.Forms.ListBox
    Friend WithEvents cmdScan As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents chkWithUnused As System.Windows.Forms.CheckBox
    Friend WithEvents chkWithNonContent As System.Windows.Forms.CheckBox
End Class

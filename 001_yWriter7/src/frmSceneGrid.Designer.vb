<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSceneGrid
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.colChapter = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colUnused = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Status = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colDay = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colHour = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMinute = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDate = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDesc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colVP = New System.Windows.Forms.DataGridViewComboBoxColumn
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView1.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colChapter, Me.colUnused, Me.Status, Me.colDay, Me.colHour, Me.colMinute, Me.colDate, Me.colTime, Me.colDesc, Me.colVP})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(984, 551)
        Me.DataGridView1.TabIndex = 0
        '
        'colChapter
        '
        Me.colChapter.HeaderText = "Chapter"
        Me.colChapter.Name = "colChapter"
        Me.colChapter.ReadOnly = True
        '
        'colUnused
        '
        Me.colUnused.HeaderText = "Unused"
        Me.colUnused.Name = "colUnused"
        Me.colUnused.Width = 40
        '
        'Status
        '
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        '
        'colDay
        '
        Me.colDay.HeaderText = "Day"
        Me.colDay.Name = "colDay"
        '
        'colHour
        '
        Me.colHour.HeaderText = "Hour"
        Me.colHour.Name = "colHour"
        '
        'colMinute
        '
        Me.colMinute.HeaderText = "Minute"
        Me.colMinute.Name = "colMinute"
        '
        'colDate
        '
        Me.colDate.HeaderText = "Date"
        Me.colDate.Name = "colDate"
        '
        'colTime
        '
        Me.colTime.HeaderText = "Time"
        Me.colTime.Name = "colTime"
        '
        'colDesc
        '
        Me.colDesc.HeaderText = "Description"
        Me.colDesc.Name = "colDesc"
        '
        'colVP
        '
        Me.colVP.HeaderText = "Viewpoint"
        Me.colVP.Name = "colVP"
        '
        'frmSceneGrid
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(984, 551)
        Me.Controls.Add(Me.DataGridView1)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.Name = "frmSceneGrid"
        Me.Text = "Scene Grid"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents colChapter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUnused As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHour As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMinute As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVP As System.Windows.Forms.DataGridViewComboBoxColumn
End Class

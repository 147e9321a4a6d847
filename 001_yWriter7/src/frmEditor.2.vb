' Declares, for one part of the editor form, public WithEvents fields for menu items, separators,
' rich and plain text boxes, picture boxes, a button and a label, so that handlers in the class
' can bind to them through Handles clauses.
Partial Friend Class frmEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-bound
    ''' handlers to it, and setting it to Nothing detaches them.
    ''' </summary>
    Public WithEvents ctxAddToDict As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ctxDictLookup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ctxThesLookup As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ctxFGColour As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents ctxBGColour As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These two are RichTextBox controls, so they can hold formatted text, unlike the plain
    ''' TextBox txtImageFile.
    ''' </summary>
    Public WithEvents txtCharNotes As System.Windows.Forms.RichTextBox
    Public WithEvents txtCharDesc As System.Windows.Forms.RichTextBox
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents txtImageFile As System.Windows.Forms.TextBox
    Public WithEvents cmdSelectImage As System.Windows.Forms.Button
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    Public WithEvents lblImageData As System.Windows.Forms.Label
End Class

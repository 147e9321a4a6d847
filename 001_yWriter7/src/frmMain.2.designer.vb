Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Designer Variables"
    Public WithEvents lblOutcome As Label
    Public WithEvents txtSceneNotes As RichTextBox
    Public WithEvents txtSceneTitle As TextBox
    Public WithEvents TimerUpdate As System.Windows.Forms.Timer
    Public WithEvents ImageList1 As ImageList
#End Region
End Class

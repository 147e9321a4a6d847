''' <summary>
''' A plain set of public flags, one per output kind plus Never, which Clear resets to False
''' together; nothing in the class reads them.
''' </summary>
Public Class clsExportWhen
    Public Never As Boolean
    Public WhenRTF As Boolean
    Public WhenRTFChapters As Boolean
    Public WhenHTML As Boolean
    Public WhenText As Boolean
    Public WhenLaTeX As Boolean

    Public Sub Clear()
        Never = False
        WhenRTF = False
        WhenRTFChapters = False
        WhenHTML = False
        WhenText = False
        WhenLaTeX = False

    End Sub
End Class

''' <summary>
''' Options holder; every flag starts False and PresetName starts empty.
''' </summary>
Public Class clsEbookExportSettings
    Public ToSingleFiles As Boolean = False
    Public BodyOnly As Boolean = False
    Public DoNotShowForm As Boolean = False
    Public UsePreset As Boolean = False
    Public PresetName As String = ""
End Class

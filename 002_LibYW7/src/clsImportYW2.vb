''' <summary>
''' Declares no members, so nothing here performs an import.
''' </summary>
Public Class clsImportYW2

End Class

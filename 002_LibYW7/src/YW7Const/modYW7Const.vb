' Constants for search misses, scene field limits, status and notice counts, and the project file
' extensions the program recognises.
Option Explicit Off
Option Strict On

Namespace YW7Const
Public Module modYW7Const

    Public Const NOT_FOUND% = -1

    Public Const MAX_FIELD_SCORE% = 10
    Public Const MAX_FIELD_COUNT% = 4
    Public Const MAXSTATUSNAMES% = 5
    Public Const MAXNOTIFY% = 4
    Public yWriterFileTypes() As String = {"yw6", "yw7", "yw5"}


End Module
End Namespace

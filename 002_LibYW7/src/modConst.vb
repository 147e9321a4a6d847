' Backup name prefixes and the default names for scene statuses and scene fields.
Option Explicit Off
Option Strict On

Public Module modConst

    Public Const FullBackupPrefix As String = "Full Backup"
    Public Const PartialBackupPrefix As String = "Partial Backup"

    ''' <summary>
    ''' Index 0 of each table is a placeholder, so StatusNames holds 5 usable names and FieldDefault
    ''' holds 4, matching the status and field counts.
    ''' </summary>
    Public StatusNames() As String = New String() {"Dummy", "Outline", "Draft", "1st Edit", "2nd Edit", "Done"}
    Public FieldDefault() As String = New String() {"Dummy", "Relevance", "Tension", "Humour", "Quality"}

End Module

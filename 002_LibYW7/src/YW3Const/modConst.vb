Option Explicit On
Option Strict On

Namespace YW3Const
Public Module modConst
    'Debugging
    Public Const NOT_FOUND As Boolean = True

    'Project
    Public Const MAX_FIELD_SCORE As Integer = 10 'Maximum value for field-sensitive scores
    ''' <summary>
    ''' Number of score fields read per scene, matching the Field1 to Field4 keys.
    ''' </summary>
    Public Const MAX_FIELD_COUNT As Integer = 4
    Public Const MAXSTATUSNAMES As Integer = 5

    'provided for backward compatibility
    Public YW3FieldDefault() As String = _
           {"Dummy", _
           "Relevance", _
           "Tension", _
           "Humour", _
           "Quality"}
End Module
End Namespace

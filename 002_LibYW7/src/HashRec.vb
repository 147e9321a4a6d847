Option Explicit Off
Option Strict On

''' <summary>
''' As a Structure it is copied on assignment, so changing a copy leaves the stored record as it
''' was.
''' </summary>
Public Structure HashRec
    Public VPID As Integer 'The ID of the character used as a viewpoint in the scene
    Public Word As String   'The word itself
    Public Count As Integer '1 - counting, 2 - counted, 0 - default
End Structure

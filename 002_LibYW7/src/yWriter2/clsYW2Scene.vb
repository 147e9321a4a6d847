' Holds one scene's text and tag values as plain public fields, filled by
' clsYW2Text.ExtractScenes; it has no behaviour of its own.
Imports LibSpacejock.Globals.modGlobals
Namespace yWriter2
''' <summary>
''' Represents a single yWriter2 scene.
''' </summary>
Public Class clsYW2Scene
    Public Col As Integer
    Public Row As Integer
    Public Actor As String
    Public Desc As String
    Public LongDesc As String
    Public Content As String
    Public Filename As String
    Public SaveToFileName As String
    ''' <summary>
    ''' For scenes built from [SCENE] blocks, Status defaults to 2 and Field1 to Field4 default to 1
    ''' when their tag is missing or zero.
    ''' </summary>
    Public Status As Integer
    Public Field1 As Integer
    Public Field2 As Integer
    Public Field3 As Integer
    Public Field4 As Integer
    Public Goal As String
    Public Conflict As String
    Public Result As String
    Public Wordcount As Integer
    Public SceneIndex As Integer
    Public StackPos As Integer

    Public Day As Integer
    Public Hour As Integer
    Public Minute As Integer
    Public LastsDays As Integer
    Public LastsHours As Integer
    Public LastsMinutes As Integer

End Class
End Namespace

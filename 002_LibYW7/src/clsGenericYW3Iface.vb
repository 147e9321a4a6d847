Option Explicit Off
Option Strict On

''' <summary>
''' Simple definitions to enable to use of generic methods in ProjectData for moving records up and down
''' the list, deleting records, etc.
''' </summary>
Public Interface clsGenericYW3Iface
    ''' <summary>
    ''' Same members as clsGenericYW4Iface, so one class can implement both.
    ''' </summary>
    Property ID() As Integer
    Property Title() As String
    Sub Clear()
End Interface

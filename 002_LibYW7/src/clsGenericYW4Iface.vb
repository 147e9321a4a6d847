' Minimal record contract: an ID, a title and a Clear reset.
Option Explicit Off
Option Strict On

Public Interface clsGenericYW4Iface
    Property ID() As Integer
    Property Title() As String
    Sub Clear()
End Interface

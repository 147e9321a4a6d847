' Notice of a change: what was done, to which record kind and ID, and whether handled.
Option Explicit Off
Option Strict On

Public Interface IProjectUpdate
    Property DidWhat() As eDidWhat
    Property ToWhat() As eRecord
    Property ID() As Integer  'Chapter/character/scene ID
    Property Handled() As Boolean
End Interface

''' <summary>
''' Describes one change to a project record as three values: what happened (DidWhat), which kind of
''' record it touched (ToWhat) and, where one applies, that record's ID, plus a Handled flag a
''' receiver can set. The base class is abstract, and each subclass does nothing but fix these
''' values in its constructor, so the class picked is the shorthand for the event. Updates that
''' cover a whole record kind, namely Closed, SavedAll and ChangedAll, leave ID at its default of 0.
''' The chapter and scene variants chain to ProjectUpdateChanged with the record kind already filled
''' in.
''' </summary>
Public MustInherit Class ProjectUpdate
    Implements LibYW7.IProjectUpdate 'The Project Update interface

    '***** The Project Update interface
    Public Property DidWhat() As eDidWhat Implements IProjectUpdate.DidWhat
    Public Property ToWhat() As eRecord Implements IProjectUpdate.ToWhat
    Public Property ID() As Integer Implements IProjectUpdate.ID
    ''' <summary>
    ''' No constructor here sets it, so every new update starts with Handled False.
    ''' </summary>
    Public Property Handled() As Boolean Implements IProjectUpdate.Handled
End Class

Public Class ProjectUpdateClosed
    Inherits ProjectUpdate

    Public Sub New(ByVal ClosedWhat As eRecord)
        Me.DidWhat = eDidWhat.Closed
        Me.ToWhat = ClosedWhat
    End Sub
End Class

Public Class ProjectUpdateCustom
    Inherits ProjectUpdate

    Public Sub New(ByVal UpdatedWhat As eRecord, ByVal UpdatedHow As eDidWhat, ByVal UpdatedID As Integer)
        Me.ID = UpdatedID
        Me.DidWhat = UpdatedHow
        Me.ToWhat = UpdatedWhat
    End Sub
End Class

Public Class ProjectUpdateChanged
    Inherits ProjectUpdate

    Public Sub New(ByVal ChangedWhat As eRecord, ByVal SavedID As Integer)
        Me.DidWhat = eDidWhat.Changed
        Me.ToWhat = ChangedWhat
        Me.ID = SavedID
    End Sub
End Class

Public Class ProjectUpdateSaved
    Inherits ProjectUpdate

    Public Sub New(ByVal SavedWhat As eRecord, ByVal SavedID As Integer)
        Me.DidWhat = eDidWhat.Saved
        Me.ToWhat = SavedWhat
        Me.ID = SavedID
    End Sub
End Class

''' <summary>
''' Uses the same DidWhat value as ProjectUpdateSaved; through the interface the two differ only in
''' ID, which stays 0 here.
''' </summary>
Public Class ProjectUpdateSavedAll
    Inherits ProjectUpdate

    Public Sub New(ByVal SavedWhat As eRecord)
        Me.DidWhat = eDidWhat.Saved
        Me.ToWhat = SavedWhat
    End Sub
End Class

Public Class ProjectUpdateAdded
    Inherits ProjectUpdate

    Public Sub New(ByVal AddedWhat As eRecord, ByVal SavedID As Integer)
        Me.DidWhat = eDidWhat.Added
        Me.ToWhat = AddedWhat
        Me.ID = SavedID
    End Sub
End Class

Public Class ProjectUpdateRemoved
    Inherits ProjectUpdate

    Public Sub New(ByVal RemovedWhat As eRecord, ByVal SavedID As Integer)
        Me.DidWhat = eDidWhat.Removed
        Me.ToWhat = RemovedWhat
        Me.ID = SavedID
    End Sub
End Class

Public Class ProjectUpdateChangedAll
    Inherits ProjectUpdate

    Public Sub New(ByVal ChangedWhat As eRecord)
        Me.ToWhat = ChangedWhat
        Me.DidWhat = eDidWhat.Changed
    End Sub
End Class

Public Class ProjectUpdateChangedChapter
    Inherits ProjectUpdateChanged

    Public Sub New(ByVal ChID As Integer)
        MyBase.New(eRecord.eChapter, ChID)
    End Sub
End Class

Public Class ProjectUpdateChangedScene
    Inherits ProjectUpdateChanged

    Public Sub New(ByVal ScID As Integer)
        MyBase.New(eRecord.eScene, ScID)
    End Sub
End Class

' Report contract: a name, a Print taking options, and progress text events.
Option Explicit Off
Option Strict On


Public Interface IReport

    Event PrintProgress(ByVal ProgressString As String)

    Property ReportName() As String
    Sub Print(ByVal cOpts As clsPickOpts)

End Interface
